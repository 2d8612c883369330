' Reads, writes and deletes one approval message made of four record sets, on MySQL, SQL Server
' Express or SQLite. Load, Save and Delete open one connection and one transaction, then hand it
' to TradeNetMessageDC, StatusMessageDC, HeaderDC and StatusHeaderDC in a fixed order before
' committing. On failure they roll back and rethrow. LoadProxy and LoadRecords run a single
' parameterised SELECT into a DataSet; they log provider errors and do not rethrow them. Save
' copies its argument into the backing fields behind the four properties, and Update chains Delete
' and then Save, each with its own transaction.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Expressions
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities

''' <summary>
''' Data access for one approval message, made of a TradeNetMessage, its status lines, a Header and
''' a StatusHeader. Every public method reads the database type from CalnoRixRegReader on each call and
''' runs one of three branches: "MySQL", "SQLEXPRESS" or "SQLite". Any other value shows a
''' configuration prompt and does no database work. Inheriting MarshalByRefObject lets instances be
''' used across application domain boundaries through a proxy.
''' </summary>
Public Class ApprovalMessageDC
    Inherits System.MarshalByRefObject
    Implements IApprovalMessage

#Region "Declarations"
    ''' <summary>
    ''' Holds the text returned by CalnoRixError.GetXMLMessage for the most recent SQL Server error
    ''' handled by this instance. Every SQL Server catch block resets it to empty before the lookup,
    ''' so a stale message from an earlier call never reaches a prompt. As an instance field it
    ''' keeps the last value after the method returns.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
	''' <summary>
	''' Validation object that GetBusinessRules delegates to. It is passed this whole instance
	''' rather than individual values.
	''' </summary>
	private mobjVal as Validation
	''' <summary>
	''' Backing field for TradeNetMessage. Save overwrites it from its argument before any database
	''' work, and Save then writes it through TradeNetMessageDC.
	''' </summary>
	Private msTradeNetMessage As structTradeNetMessage
	''' <summary>
	''' Backing array for StatusMessage, one element per status line. Save loops over it by Length,
	''' so it must not be Nothing when Save reaches that loop.
	''' </summary>
	Private msStatusMessage() As structStatusMessage
    ''' <summary>
    ''' Backing fields for Header and StatusHeader. Like the other two fields, they are replaced by
    ''' Save's argument and are never filled by the Load methods.
    ''' </summary>
    Private msHeader As structHeader
    Private msStatusHeader As structStatusHeader
#End Region

#Region "Properties"
    ''' <summary>
    ''' Plain accessor over msTradeNetMessage. Load returns its data in a new structApprovalMessage
    ''' and does not store it here; only Save and this setter change the field.
    ''' </summary>
    Public Property TradeNetMessage() As structTradeNetMessage Implements IApprovalMessage.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal Value As structTradeNetMessage)
            msTradeNetMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns and stores the array reference itself, since arrays are reference types. A caller
    ''' that changes an element of the returned array changes what a later Save would write.
    ''' </summary>
    Public Property StatusMessage() As structStatusMessage() Implements IApprovalMessage.StatusMessage
        Get
            Return msStatusMessage
        End Get
        Set(ByVal Value As structStatusMessage())
            msStatusMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Accessor for the header part of the message that Save passes to HeaderDC.Save.
    ''' </summary>
    Public Property Header() As structHeader Implements IApprovalMessage.Header
        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Accessor for the status header that Save passes to StatusHeaderDC.Save, the last of the four
    ''' writes.
    ''' </summary>
    Public Property StatusHeader() As structStatusHeader Implements IApprovalMessage.StatusHeader
        Get
            Return msStatusHeader
        End Get
        Set(ByVal Value As structStatusHeader)
            msStatusHeader = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Passes this instance to mobjVal.GetBusinessRules and returns the resulting BusinessErrors
    ''' unchanged. The outcome therefore depends on what the four properties hold at the moment of
    ''' the call.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IApprovalMessage.GetBusinessRules
		GetBusinessRules = mobjVal.GetBusinessRules(Me)
    End Function

#Region "Mandatory Functions"
    ''' <summary>
    ''' Returns every TTEC_TED_HEADER row for one CR number and user as a DataSet. The DataSet is
    ''' created before the branch is chosen, so callers always receive an object, never Nothing.
    ''' That object is empty when the database type is unrecognised, and is returned without an
    ''' exception when the provider raises its own error type.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        Dim strDatabase_Type As String
        ' The database type is read again on every call, so a configuration change takes effect on
        ' the next call without recreating this object. Any value other than the three exact,
        ' case-sensitive strings below falls to Case Else.
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        LoadProxy = New DataSet
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                ' Connection, command and adapter are created before the Try, so anything their
                ' constructors throw leaves the method directly and skips the logging in the catch
                ' blocks.
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter holds a reference to objCmd, so the connection, text and parameters
                ' set inside the With block are already in place when Fill runs.
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' CommandTimeout is in seconds, so the query may run for up to two minutes
                        ' before the provider raises a timeout exception.
                        .CommandTimeout = 120
                        ' MySQL Connector parameters here use the ?Name prefix, while the SQL
                        ' Server and SQLite branches use @Name. The names passed to Parameters.Add
                        ' must match the placeholders exactly.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds the result as the DataSet's first table. With no matching rows,
                    ' that table exists but has zero rows.
                    objDA.Fill(LoadProxy)
                    ' Clearing objCmd only releases this local reference. The adapter still refers
                    ' to the command until the method ends.
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    ' The extra CalnoRixExceptionEvent log runs only when the Windows user is in
                    ' the built-in Administrators role. ErrorDatabase.LogException below runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    ' Close is also called on the success path above. Calling Close on an ADO.NET
                    ' connection that is already closed does nothing, so this second call only
                    ' matters when an exception skipped the first one.
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) makes SQL Server read without taking shared locks. The
                        ' result can therefore include rows that another transaction has not yet
                        ' committed, and the read does not wait on writers.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDA.Fill(LoadProxy)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException ' SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up as text through
                    ' CalnoRixError.GetXMLMessage. A blank or whitespace-only result falls back to
                    ' the generic message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                ' SQLite uses the same @Name placeholders and AddWithValue calls as the SQL Server
                ' branch, but without the NOLOCK hint.
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDA.Fill(LoadProxy)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            ' No connection is opened here. The caller receives the empty DataSet created above
            ' after the prompt closes.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Narrows the same header query by Message_Type as well. All three parameters are compared
    ''' with plain equality, so a Nothing or empty argument matches only rows whose column holds
    ''' that value, not all rows.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IApprovalMessage.LoadProxy
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        LoadProxy = New DataSet
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The three string parts are joined into one WHERE clause. The trailing
                        ' spaces before each AND keep the joined SQL valid.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number " & _
                                                                    "AND User_ID = ?User_ID " & _
                                                                    "AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    objDA.Fill(LoadProxy)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' NOLOCK again allows uncommitted rows to be read. The Message_Type filter
                        ' is the only difference from the two-argument overload.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number " & _
                                                                                "AND User_ID = @User_ID " & _
                                                                                "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objDA.Fill(LoadProxy)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException ' SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' SQLite version of the three-filter header query, with the same @
                        ' placeholders as the SQL Server branch.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number " & _
                                                                    "AND User_ID = @User_ID " & _
                                                                    "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objDA.Fill(LoadProxy)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            ' An unrecognised database type yields the prompt and an empty DataSet, matching the
            ' other LoadProxy overload.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Deletes one message's four parts for a job, CR number and user in one transaction. The
    ''' deletes run TradeNetMessage, status lines, Header, then StatusHeader, and commit only after
    ''' all four succeed. Unlike the read methods, every failure is rolled back and rethrown, so
    ''' callers such as Update must be ready to catch.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IApprovalMessage.Delete
        Dim strDatabase_Type As String
        ' As in every method, the branch is chosen from this value alone. Case Else performs no
        ' delete and raises no exception.
        strDatabase_Type = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                ' The transaction starts as Nothing, so the catch blocks can tell whether
                ' BeginTransaction was reached before calling Rollback.
                Dim objTran As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction      'start transaction
                    ' Each part gets a fresh DC object inside a With block. The only thing shared
                    ' between the calls is objTran, which ties the deletes to one connection and
                    ' transaction.
                    With New TradeNetMessageDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusMessageDC
                        ' In this overload's MySQL and SQL Server branches, DeleteRecords receives
                        ' no transaction argument, unlike the other three calls and unlike the
                        ' SQLite branch below.
                        .DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    With New HeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusHeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    ' Nothing is committed until all four deletes have returned. An exception in
                    ' any of them skips this line and goes to the rollback in the catch blocks.
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objTran As SqlClient.SqlTransaction = Nothing
                Dim objCmd As New SqlClient.SqlCommand
                Try
                    objConn.Open()
                    ' The order matches the MySQL branch: the transaction is opened immediately
                    ' after the connection, and only then do the four DC calls begin.
                    objTran = objConn.BeginTransaction      'start transaction
                    With New TradeNetMessageDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusMessageDC
                        .DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    With New HeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusHeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException 'SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Delete Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Delete Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    ' The rollback happens only after both logs have run. The exception is then
                    ' rethrown, so callers see the original SqlException.
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objTran As SQLite.SQLiteTransaction = Nothing
                Dim objCmd As New SqlClient.SqlCommand
                Try
                    objConn.Open()
                    ' The SQLite transaction follows the same rule: the whole message is deleted,
                    ' or nothing is.
                    objTran = objConn.BeginTransaction      'start transaction
                    With New TradeNetMessageDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusMessageDC
                        ' Here DeleteRecords receives objTran, so the status-line delete takes
                        ' part in the same SQLite transaction as the other three.
                        .DeleteRecords(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New HeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusHeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Delete Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    ' The SQLite exception is rethrown after the prompt, the logging and the
                    ' rollback, just as in the other two branches.
                    Throw (SQLiteExc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            ' Returns without deleting. Update would go on to call Save, which also reaches its
            ' own Case Else, so the user sees the prompt twice.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Variant of Delete that narrows the TradeNetMessage and Header deletes by message type. The
    ''' status lines and status header are still addressed only by job, CR number and user. The
    ''' order and the rule of committing all or nothing are the same as in the three-argument
    ''' overload.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IApprovalMessage.Delete
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objTran As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction      'start transaction
                    With New TradeNetMessageDC
                        ' Message type goes to the TradeNetMessage delete. In this overload all
                        ' three branches pass objTran to every one of the four calls.
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusMessageDC
                        ' The status-line call gets the transaction but no message type, so its
                        ' key is the same as in the three-argument Delete.
                        .DeleteRecords(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New HeaderDC
                        ' The Header delete is the other call narrowed by message type.
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        ' No message type is passed for the status header.
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    ' The commit covers all four deletes. A failure in any of them leaves the
                    ' database as it was before the call.
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objTran As SqlClient.SqlTransaction = Nothing
                Dim objCmd As New SqlClient.SqlCommand
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction      'start transaction
                    With New TradeNetMessageDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusMessageDC
                        .DeleteRecords(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New HeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException 'SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Delete Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Delete Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objTran As SQLite.SQLiteTransaction = Nothing
                Dim objCmd As New SqlClient.SqlCommand
                Try
                    objConn.Open()
                    ' SQLite runs the same four calls with the same transaction and message-type
                    ' rules as the two branches above.
                    objTran = objConn.BeginTransaction      'start transaction
                    With New TradeNetMessageDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusMessageDC
                        .DeleteRecords(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New HeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        .Delete(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Delete Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLiteExc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            ' No delete happens and nothing is thrown, so Update continues into Save.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Builds one structApprovalMessage from the four sources, inside a single transaction that is
    ''' committed after the reads. The TradeNetMessage, Header and StatusHeader each come from their
    ''' DC's Load. Status lines come back as a DataSet and are copied field by field into a new
    ''' array. Database errors are rolled back and rethrown. An unrecognised database type returns a
    ''' structApprovalMessage left as New created it.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structApprovalMessage Implements IApprovalMessage.Load
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        ' The result is created before the branch so that every path, including Case Else, returns
        ' an object rather than Nothing.
        Load = New structApprovalMessage
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Try
                    objConn.Open()
                    ' The transaction is used only for reads. It is committed at the end so that
                    ' the three DC Load calls run on the same connection.
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusMessageDC
                        ' LoadRecords is called without objTran, so this read does not receive the
                        ' transaction the other three parts share. The objDS created by New in the
                        ' declaration is replaced by the returned DataSet.
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ' The upper bound is the row count minus one. For 3 rows, ReDim (2) makes
                    ' indices 0 to 2. For 0 rows, ReDim (-1) makes an empty array of Length 0,
                    ' which Save's loop then skips.
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        ' Convert.ToBoolean would throw on DBNull, so the null case is tested
                        ' first. A null therefore loads as an incomplete line.
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        ' Convert.ToString turns DBNull into an empty string, so null text columns
                        ' load as "" without a guard.
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        ' The integer columns have no null guard. A DBNull in Error_Sequence or
                        ' Sequence_Number makes Convert.ToInt32 throw InvalidCastException, which
                        ' the general Catch rolls back and rethrows.
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        ' A null Time_Stamp is replaced with CalnoRixConstant.MinDate(), so the field
                        ' always holds a Date.
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        ' Array position follows the row order of the DataSet that LoadRecords
                        ' returned; no sorting is applied here.
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        ' Header and StatusHeader are read after the status lines, on the shared
                        ' transaction.
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    ' Commit is reached only when every read and every conversion above succeeded.
                    ' Any exception skips it.
                    objTran.Commit()
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As SqlClient.SqlTransaction = Nothing

                Try
                    objConn.Open()
                    ' The SQL Server branch starts its transaction at the same point as the MySQL
                    ' branch and passes it to the same three calls.
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusMessageDC
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        ' Null handling matches the other branches: False for Complete_Indicator,
                        ' CalnoRixConstant.MinDate() for Time_Stamp, and a throw for a null integer
                        ' column.
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException 'SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As SQLite.SQLiteTransaction = Nothing

                Try
                    objConn.Open()
                    ' SQLite reads the four parts in the same order, with LoadRecords again called
                    ' without the transaction.
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusMessageDC
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ' The same sizing rule applies: rows minus one as the upper bound, and an
                    ' empty array when there are no rows.
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLiteExc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            ' No read is done. The caller receives the default structApprovalMessage, whose
            ' StatusMessage array has not been ReDim'd by this method.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Same assembly as the three-argument Load, but the message type narrows the TradeNetMessage
    ''' and Header reads. The status lines and status header are still read by job, CR number and
    ''' user only, so they are not filtered by type.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structApprovalMessage Implements IApprovalMessage.Load
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        Load = New structApprovalMessage
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        ' Message type is passed to TradeNetMessageDC.Load, which is the first of
                        ' the two reads it narrows.
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusMessageDC
                        ' The status-line query takes no message type. Every status line for the
                        ' job, CR number and user is copied into the result.
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ' An empty result gives a zero-length array. For example, 5 rows give indices
                    ' 0 to 4.
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        ' The Header read is the second place the message type is applied.
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        ' StatusHeaderDC.Load gets no message type.
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As SqlClient.SqlTransaction = Nothing
                Try
                    objConn.Open()
                    ' SQL Server uses the same transaction scope and the same two type-narrowed
                    ' calls as the MySQL branch.
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusMessageDC
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ' Array sizing and field copying match the other Load overloads, including the
                    ' guards for null values.
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException 'SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As SQLite.SQLiteTransaction = Nothing
                Try
                    objConn.Open()
                    ' SQLite applies the message type to the same two reads, TradeNetMessage and
                    ' Header.
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusMessageDC
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLiteExc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            ' Returns the default structure without touching the database.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Adds a document status to the message-type Load. Only the TradeNetMessage read receives it.
    ''' The Header read gets the message type, and the status lines and status header are read by
    ''' job, CR number and user as before.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String) As structApprovalMessage Implements IApprovalMessage.Load
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        Load = New structApprovalMessage
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        ' Document status is passed only here. The other three reads in this
                        ' overload ignore it.
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
                    End With
                    With New StatusMessageDC
                        ' Status lines are still fetched without a transaction and without any
                        ' type or status filter.
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ' Sizing follows the rows returned, for example 2 rows give ReDim (1).
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        ' Header takes the message type but not the document status, the same as
                        ' the four-argument overload.
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As SqlClient.SqlTransaction = Nothing
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        ' The SQL Server branch passes the document status the same way, to
                        ' TradeNetMessageDC only.
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
                    End With
                    With New StatusMessageDC
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException 'SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Dim objDR As DataRow
                Dim objDS As New DataSet
                Dim I As Integer
                Dim objTran As SQLite.SQLiteTransaction = Nothing
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction
                    With New TradeNetMessageDC
                        ' The SQLite branch applies the same split of filters across the four
                        ' reads.
                        Load.TradeNetMessage = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
                    End With
                    With New StatusMessageDC
                        objDS = .LoadRecords(strJobNumber, strCRNumber, strUserID)
                    End With
                    ReDim Load.StatusMessage(objDS.Tables(0).Rows.Count - 1)
                    For Each objDR In objDS.Tables(0).Rows
                        If IsDBNull(objDR("Complete_Indicator")) Then
                            Load.StatusMessage(I).CompleteIndicator = False
                        Else
                            Load.StatusMessage(I).CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                        End If
                        Load.StatusMessage(I).CRNumber = Convert.ToString(objDR("CR_Number"))
                        Load.StatusMessage(I).ErrorID = Convert.ToString(objDR("Error_ID"))
                        Load.StatusMessage(I).ErrorSequence = Convert.ToInt32(objDR("Error_Sequence"))
                        Load.StatusMessage(I).ErrorTrace1 = Convert.ToString(objDR("Error_Trace_1"))
                        Load.StatusMessage(I).ErrorTrace2 = Convert.ToString(objDR("Error_Trace_2"))
                        Load.StatusMessage(I).ErrorTrace3 = Convert.ToString(objDR("Error_Trace_3"))
                        Load.StatusMessage(I).JobNumber = Convert.ToString(objDR("Job_Number"))
                        Load.StatusMessage(I).MessageDescription1 = Convert.ToString(objDR("Message_Description_1"))
                        Load.StatusMessage(I).MessageDescription2 = Convert.ToString(objDR("Message_Description_2"))
                        Load.StatusMessage(I).SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                        Load.StatusMessage(I).StatusType = Convert.ToString(objDR("Status_Type"))
                        Load.StatusMessage(I).TaskID = Convert.ToString(objDR("Task_ID"))
                        Load.StatusMessage(I).UserID = Convert.ToString(objDR("User_ID"))
                        If IsDBNull(objDR("Time_Stamp")) Then
                            Load.StatusMessage(I).TimeStamp = CalnoRixConstant.MinDate()
                        Else
                            Load.StatusMessage(I).TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                        End If
                        I = I + 1
                    Next objDR
                    With New HeaderDC
                        Load.Header = .Load(objTran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    With New StatusHeaderDC
                        Load.StatusHeader = .Load(objTran, strJobNumber, strCRNumber, strUserID)
                    End With
                    objTran.Commit()
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (SQLiteExc)
                Catch exc As Exception
                    objDS = Nothing
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objConn.Close()
                    Throw (exc)
                End Try
            ' No read happens and the default structure is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Writes all four parts of sApprovalMessage in one transaction. It saves the TradeNetMessage,
    ''' then each status line, then the Header, then the StatusHeader, and commits only when all
    ''' writes succeed. It reads the parts back through its own properties, so the assignments below
    ''' must come first.
    ''' </summary>
    Public Sub Save(ByVal sApprovalMessage As structApprovalMessage) Implements IApprovalMessage.Save
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType

        ' The four fields are replaced before the database type is checked. After Case Else, or
        ' after a failed write, the properties still hold the new message even though nothing was
        ' saved.
        msTradeNetMessage = sApprovalMessage.TradeNetMessage
        msStatusMessage = sApprovalMessage.StatusMessage
        msHeader = sApprovalMessage.Header
        msStatusHeader = sApprovalMessage.StatusHeader

        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objTran As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim iRow As Integer
                Try
                    objConn.Open()
                    objTran = objConn.BeginTransaction      'start transaction
                    ' Save calls receive only the transaction and the data. The keys they write
                    ' under come from inside each part, not from separate arguments.
                    With New TradeNetMessageDC
                        .Save(objTran, Me.TradeNetMessage)
                    End With
                    ' The bound is Length minus one, so 4 status lines give iRow 0 to 3, and an
                    ' empty array runs no iterations. If StatusMessage is Nothing, reading Length
                    ' throws NullReferenceException, which the general Catch rolls back and
                    ' rethrows after the TradeNetMessage write.
                    For iRow = 0 To Me.StatusMessage.Length - 1
                        ' A new StatusMessageDC is created for each line; all of them share
                        ' objTran.
                        With New StatusMessageDC
                            .Save(objTran, Me.StatusMessage(iRow))

                        End With
                    Next
                    With New HeaderDC
                        .Save(objTran, Me.Header)
                    End With
                    With New StatusHeaderDC
                        .Save(objTran, Me.StatusHeader)
                    End With
                    ' Commit makes all the writes visible together. Until then, an exception
                    ' undoes the TradeNetMessage and every status line already written.
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objTran As SqlClient.SqlTransaction = Nothing
                Dim objCmd As New SqlClient.SqlCommand
                Dim iRow As Integer
                Try
                    objConn.Open()
                    ' The SQL Server branch writes the same four parts in the same order.
                    objTran = objConn.BeginTransaction      'start transaction
                    With New TradeNetMessageDC
                        .Save(objTran, Me.TradeNetMessage)
                    End With
                    ' The same loop rule applies: an empty array writes no lines, and Nothing
                    ' throws before any line is written.
                    For iRow = 0 To Me.StatusMessage.Length - 1
                        With New StatusMessageDC
                            .Save(objTran, Me.StatusMessage(iRow))

                        End With
                    Next
                    With New HeaderDC
                        .Save(objTran, Me.Header)
                    End With
                    With New StatusHeaderDC
                        .Save(objTran, Me.StatusHeader)
                    End With
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException 'SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Save Approval Message")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Save Approval Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLexc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objTran As SQLite.SQLiteTransaction = Nothing
                Dim objCmd As New SQLite.SQLiteCommand
                Dim iRow As Integer
                Try
                    objConn.Open()
                    ' The SQLite branch writes the same sequence under one transaction.
                    objTran = objConn.BeginTransaction      'start transaction
                    With New TradeNetMessageDC
                        .Save(objTran, Me.TradeNetMessage)
                    End With
                    ' The loop bounds follow StatusMessage.Length, exactly as in the other
                    ' branches.
                    For iRow = 0 To Me.StatusMessage.Length - 1
                        With New StatusMessageDC
                            .Save(objTran, Me.StatusMessage(iRow))

                        End With
                    Next
                    With New HeaderDC
                        .Save(objTran, Me.Header)
                    End With
                    With New StatusHeaderDC
                        .Save(objTran, Me.StatusHeader)
                    End With
                    objTran.Commit()
                    objTran = Nothing
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Save Approval Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (SQLiteExc)
                Catch exc As Exception
                    If objTran IsNot Nothing Then objTran.Rollback()
                    objTran = Nothing
                    objConn.Close()
                    Throw (exc)
                End Try
            ' The fields already hold the new message, but nothing is written to the database.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Replaces a stored message by deleting the rows for the given job, CR number and user, then
    ''' saving sApprovalMessage. The rows removed are chosen by the three arguments, not by anything
    ''' inside sApprovalMessage. The ByRef parameters are only passed on and are never assigned
    ''' here.
    ''' </summary>
    Public Sub Update(ByVal sApprovalMessage As structApprovalMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IApprovalMessage.Update
        ' Delete commits its own transaction before Save opens another. If Save then throws, only
        ' Save's work is rolled back and the deleted rows stay deleted. If Delete throws, Save is
        ' not reached.
        Delete(strJobNumber, strCRNumber, strUserID)
        ' Save also replaces this instance's four backing fields with sApprovalMessage.
        Save(sApprovalMessage)
    End Sub

    ''' <summary>
    ''' Message-type variant of Update. It uses the four-argument Delete, so only the
    ''' TradeNetMessage and Header deletes are narrowed by type before the Save.
    ''' </summary>
    Public Sub Update(ByVal sApprovalMessage As structApprovalMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements IApprovalMessage.Update
        ' The same two-transaction sequence applies: a failure in Save leaves this delete
        ' committed.
        Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
        Save(sApprovalMessage)
    End Sub
#End Region

#Region "Multiple Search"
    ''' <summary>
    ''' Searches TTEC_TED_TRADENET_MESSAGE, not the header table that LoadProxy reads, by CR number,
    ''' user and message type, and returns every matching row. No job number is involved, so rows
    ''' for several jobs can come back. Error handling matches LoadProxy: provider errors are logged
    ''' and the DataSet is returned as it stands.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IApprovalMessage.LoadRecords
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The three equality filters are ANDed. Placeholders use the ? prefix
                        ' required by this MySQL branch.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number " & _
                                                                           "AND User_ID = ?User_ID " & _
                                                                           "AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' The matches become the DataSet's first table. No matches give an empty table
                    ' rather than an exception.
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' NOLOCK lets this search return rows that another transaction has not yet
                        ' committed, without waiting for its locks.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE " & _
                                       "(CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException ' SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Records ApprovalMessage")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Records ApprovalMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The SQLite query text and parameters match the SQL Server branch apart
                        ' from the NOLOCK hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Records ApprovalMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            ' An unrecognised type gives the prompt and an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function
    ''' <summary>
    ''' Adds a Message_Status equality filter to the three-filter search of the trade-net message
    ''' table.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements IApprovalMessage.LoadRecords
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The fourth condition is joined with a leading space, which keeps it
                        ' separate from the ?Message_Type placeholder in the joined string.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number " & _
                                                                           "AND User_ID = ?User_ID " & _
                                                                           "AND Message_Type = ?Message_Type" & _
                                                                           " AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    ' The DataSet receives zero or more rows, all meeting the four conditions
                    ' together.
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' SQL Server reads without shared locks here as well.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE " & _
                                       "(CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type" & _
                                       " AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException ' SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Records ApprovalMessage")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Records ApprovalMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' SQLite version of the four-filter search.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID AND Message_Type = @Message_Type" & _
                                       " AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Records ApprovalMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            ' Returns an empty DataSet after the prompt.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function
    ''' <summary>
    ''' Five-filter search adding Document_Status to the four-argument version. Each condition is a
    ''' plain equality, so all five values must match a row exactly for it to be returned.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal strMessageStatus As String) As DataSet Implements IApprovalMessage.LoadRecords
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Every condition string ends in a space, so the joined SQL reads
                        ' correctly.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number " & _
                                                                           "AND User_ID = ?User_ID " & _
                                                                           "AND Message_Type = ?Message_Type " & _
                                                                           "AND Document_Status = ?Document_Status " & _
                                                                           "AND Message_Status = ?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Document_Status", strDocumentStatus)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    ' The matching rows become the first table of the returned DataSet.
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' NOLOCK applies, so uncommitted rows may appear in the result.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE " & _
                                       "(CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type" & _
                                       " AND Document_Status = @Document_Status AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException ' SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Records ApprovalMessage")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Records ApprovalMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' SQLite runs the same five-filter search without a lock hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID AND Message_Type = @Message_Type" & _
                                       " AND Document_Status = @Document_Status AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Records ApprovalMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            ' No query runs for an unrecognised type.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function
    ''' <summary>
    ''' Searches trade-net messages by CR number, user, message type and document status, with
    ''' Date_Received between two days inclusive. The time of day in both date arguments is ignored.
    ''' Both are widened to whole days before the query runs.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements IApprovalMessage.LoadRecords
        Dim strDatabase_Type As String
        strDatabase_Type = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet
        Select Case strDatabase_Type
            Case "MySQL"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim objDA As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
                ' The from-date is reset to midnight. For example, a value of 14:30 on some day
                ' becomes 00:00:00 on that day, so earlier rows from the same day are included.
                ' Dates are passed ByVal, so the caller's values are not changed.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 00, 00, 00)
                ' The to-date is moved to 23:59:59 on its own day. A to-value of 08:00 thus covers
                ' rows received up to 23:59:59 that day. When both arguments fall on the same day,
                ' the search covers that single day.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number " & _
                                                                                      "AND User_ID = ?User_ID " & _
                                                                                      "AND Message_Type = ?Message_Type " & _
                                                                                      "AND Document_Status = ?Document_Status " & _
                                                                                      "AND Date_Received >= ?Date_From AND Date_Received <= ?Date_To)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Document_Status", strDocumentStatus)
                        ' The dates are sent as parameters, not as text, so the provider handles
                        ' the conversion and no date format is built into the SQL.
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)
                ' The SQL Server branch widens the dates the same way, from midnight to 23:59:59,
                ' before opening the connection.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 00, 00, 00)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The inclusive range uses >= and <= on Date_Received, and NOLOCK lets
                        ' uncommitted rows appear.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE " & _
                                       "(CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type" & _
                                       " AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLexc As SqlClient.SqlException ' SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase_Type, SQLexc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Approval Message - Database SQL General Error.  Error has been logged.", "Load Records ApprovalMessage")
                    Else
                        MessageBox.Show("Approval Message - " & mstrErrorMessage, "Load Records ApprovalMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLexc)
                    End If
                    Call ErrorDatabase.LogException(SQLexc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String
                strConn = CalnoRixRegReader.getConnString(strDatabase_Type)
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim objDA As New SQLite.SQLiteDataAdapter(objCmd)
                ' SQLite gets the same widened from and to values as the other branches.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 00, 00, 00)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID AND Message_Type = @Message_Type" & _
                                       " AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    objDA.Fill(LoadRecords)
                    objCmd = Nothing
                    objConn.Close()
                Catch SQLiteExc As SQLite.SQLiteException
                    MessageBox.Show("Approval Message - " & SQLiteExc.Message, "Load Records ApprovalMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)
                    End If
                    Call ErrorDatabase.LogException(SQLiteExc)
                Catch exc As Exception
                    Throw (exc)
                Finally
                    objConn.Close()
                End Try
            ' The date arguments are not adjusted here. The method only prompts and returns the
            ' empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function
#End Region
End Class
