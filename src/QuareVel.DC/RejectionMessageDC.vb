' Reads, writes and deletes a rejection message made of four parts: a trade-net message, a list of
' status messages, a header and a status header, each handled by its own data class. Each data
' method reads the configured database type and opens a MySQL, SQL Server Express or SQLite
' connection for it. The query methods fill a DataSet straight from one table. Delete, Load, Save
' and Update instead pass one transaction to the four part classes in a fixed order and commit
' once at the end. Save and Update first copy the incoming structure into the instance fields and
' then write from those fields.
Imports System
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Constants
Imports MySql.Data.MySqlClient
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports TradEConnectDC.ErrorDatabase

''' <summary>
''' Derives from MarshalByRefObject, so an instance handed across an application-domain boundary is
''' reached through a proxy rather than copied, and its fields stay with the one object. Apart from
''' the SQL Server error text, the only state kept between calls is the four staged parts. Save and
''' the Update overloads overwrite those parts on every call, before they check the database type.
''' Load and the query methods neither read nor change them, and they return fresh values instead.
''' </summary>
Public Class RejectionMessageDC
    Inherits MarshalByRefObject
    Implements IRejectionMessage

    ''' <summary>
    ''' Holds the text looked up for the latest SQL Server error number. Each SQL Server catch block
    ''' clears it and then assigns the lookup result, so the text shown always comes from the
    ''' current error. A stale message from an earlier failure cannot appear. No other provider
    ''' branch touches it.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation
    ''' <summary>
    ''' The four staged parts of one rejection message. Save and the Update overloads fill them from
    ''' the structure they are given. They then hand each part to its data class under one
    ''' transaction: trade-net message, status messages, header and status header, in that order.
    ''' </summary>
    Private msTradeNetMessage As structTradeNetMessage
    ''' <summary>
    ''' Status messages are kept as an array with one element per status row. It is Nothing until
    ''' Save, an Update overload or the StatusMessage setter assigns it. The write loops read its
    ''' Length, so its state when a write starts decides how many status rows are saved.
    ''' </summary>
    Private msStatusMessage() As structStatusMessage
    Private msHeader As structHeader
    Private msStatusHeader As structStatusHeader

    ''' <summary>
    ''' Save and the Update overloads assign this property from their argument just before writing
    ''' it, so setting it beforehand does not change what a write sends. Within this class, the only
    ''' other route by which it is read is GetBusinessRules, which receives the whole instance.
    ''' </summary>
    Property TradeNetMessage() As structTradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal Value As structTradeNetMessage)
            msTradeNetMessage = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the stored array itself, because arrays are reference types and no copy
    ''' is made. A caller that changes an element therefore changes the staged data. The setter
    ''' likewise keeps a reference to the caller's array rather than a copy.
    ''' </summary>
    Property StatusMessage() As structStatusMessage()
        Get
            Return msStatusMessage
        End Get
        Set(ByVal Value() As structStatusMessage)
            msStatusMessage = Value
        End Set
    End Property
    ''' <summary>
    ''' Written by HeaderDC.Save during Save and Update, after all status messages and before the
    ''' status header, inside the same transaction.
    ''' </summary>
    Property Header() As structHeader
        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property
    ''' <summary>
    ''' Written last in Save and Update by StatusHeaderDC.Save; the commit follows directly after
    ''' that write returns.
    ''' </summary>
    Property StatusHeader() As structStatusHeader
        Get
            Return msStatusHeader
        End Get
        Set(ByVal Value As structStatusHeader)
            msStatusHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes this whole instance, with its four staged parts as they currently stand, to the
    ''' shared Validation.GetBusinessRules and returns its BusinessErrors unchanged. It opens no
    ''' connection and does not read the database type, so its result depends only on what has been
    ''' staged or set through the properties.
    ''' </summary>
    Function GetBusinessRules() As BusinessErrors Implements IRejectionMessage.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function
    ''' <summary>
    ''' Returns the TTEC_TED_HEADER rows whose CR number and user ID both match. There is no
    ''' job-number filter, so rows for several jobs under the same CR number and user can come back
    ''' together. Each call opens and closes its own connection without a transaction. Provider
    ''' errors are logged and swallowed, leaving the caller a DataSet that may hold no table. Any
    ''' other exception from inside the Try propagates.
    ''' </summary>
    Function LoadProxy(ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet Implements IRejectionMessage.LoadProxy
        ' CalnoRixRegReader is asked for the type on every call, so this class keeps no copy of
        ' it. The Select Case below compares the answer against exactly three names.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Created before the Select so that every branch has a DataSet to return, including the
        ' unmatched one and the swallowed-error paths.
        Dim objExecutive As New DataSet
        ' The names are matched as exact strings. Under Visual Basic's default binary Option
        ' Compare, a differently cased value such as "mysql" would not match and would fall to
        ' Case Else.
        Select Case strDatabaseType
            Case "MySQL"
                ' The connection string is requested for the same type name that chose this
                ' branch, so each provider receives its own configured string.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                ' The adapter keeps a reference to mycmd as its select command. The connection,
                ' text and parameters set on that command below are therefore what Fill runs, even
                ' though they are set after the adapter is built.
                Dim mydta As New MySqlDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        ' CommandTimeout is counted in seconds. A query still running after 120
                        ' seconds fails with a provider exception and ends up in the catch blocks
                        ' below.
                        .CommandTimeout = 120
                        ' Selects every column, so the returned table's columns follow the table
                        ' definition. The ?-prefixed names mark provider parameters, so the key
                        ' values are sent separately from the SQL text and are not spliced into
                        ' it.
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' The names given here must match the ?CR_Number and ?User_ID placeholders
                        ' in the command text character for character.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds the result to objExecutive as a new table. When no header row
                    ' matches both keys, that table holds no rows, and callers must treat that as
                    ' the not-found case.
                    mydta.Fill(objExecutive)
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    ' My.User.IsInRole checks the current Windows user against the built-in
                    ' Administrators role. Only such users get the extra LogNoPrompt entry, while
                    ' LogException on the next line runs unconditionally.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
                ' ===============================================================================================
            Case "SQLEXPRESS"
                ' SQL Server Express branch. It runs the same two-key query with @-prefixed
                ' parameters and a lock hint, and turns errors into a user dialog before
                ' swallowing them.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) makes SQL Server read the header rows without shared locks.
                        ' The read is not blocked by concurrent writers, and the result can
                        ' include rows another transaction has written but not yet committed.
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_TED_HEADER WITH(NOLOCK)" & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the SQL type from the .NET value, so a String
                        ' argument is sent as nvarchar with its length taken from the value.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    dta.Fill(objExecutive)
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    ' GetXMLMessage looks up display text by provider name and by the server error
                    ' number converted to a string. The number, not the server's own message,
                    ' decides what the user sees.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    ' Trim before Len makes a whitespace-only lookup count as missing. A result of
                    ' three spaces trims to length 0, so the generic logged-error text is shown
                    ' instead of a prefix followed by blanks.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
                ' ===============================================================================================
            Case "SQLite"
                ' SQLite branch. It runs the same query as the SQL Server branch without the lock
                ' hint, which is not SQLite syntax, and uses @-prefixed parameters.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        ' The same 120-second limit is set here, so all three providers wait
                        ' equally long before a query is treated as failed.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    mydta.Fill(objExecutive)
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            ' An unrecognised database type shows a configuration prompt, opens no connection and
            ' falls through to return the empty DataSet. A caller cannot tell this case from a
            ' query that found nothing except by the prompt.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Reached on success, after a swallowed provider error and after the configuration prompt
        ' alike, so the returned DataSet is the only result a caller gets.
        Return objExecutive
    End Function
    ''' <summary>
    ''' Same as the two-key LoadProxy, but Message_Type is added to the filter, so only header rows
    ''' of that type for the CR number and user are returned. Connection handling, error handling
    ''' and the returned DataSet behave exactly as in the two-key overload.
    ''' </summary>
    Function LoadProxy(ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strMessageType As String) As DataSet Implements IRejectionMessage.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objExecutive As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        ' The third condition narrows the match. A row whose Message_Type is NULL
                        ' never compares equal to a parameter in SQL, so such rows are excluded
                        ' for any strMessageType.
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The MySQL provider binds parameters by name, so the order of these three
                        ' Add calls does not affect which value fills which placeholder.
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    mydta.Fill(objExecutive)
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
                ' ===============================================================================================
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_TED_HEADER WITH(NOLOCK)" & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' SqlClient binds @-named parameters by name, so the order of these
                        ' AddWithValue calls does not matter. Adding a fourth condition needs both
                        ' a placeholder in the text and a matching AddWithValue here.
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    dta.Fill(objExecutive)
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
                ' ===============================================================================================
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        ' The SQLite provider matches @-named parameters by name, so the three
                        ' values here line up with the placeholders regardless of the order in
                        ' which they are added.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    mydta.Fill(objExecutive)
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            ' As in every data method of this class, no connection is attempted for an unknown
            ' type. The caller receives the empty DataSet created at the top.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objExecutive
    End Function
    ''' <summary>
    ''' Removes all four parts of a rejection message identified by job number, CR number and user
    ''' ID, inside one transaction. The order is the trade-net message, the status messages, the
    ''' header and the status header. Commit runs only after all four data classes return. Any
    ''' exception rolls back, closes the connection and is rethrown, so unlike the query methods,
    ''' callers do see the failure.
    ''' </summary>
    Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) Implements IRejectionMessage.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                ' Starts as Nothing so the catch blocks can tell whether a transaction was begun.
                ' If Open fails, there is nothing to roll back and the IsNot Nothing test skips
                ' Rollback.
                Dim mytrx As MySqlTransaction = Nothing
                Dim mycmd As New MySqlCommand
                Try
                    mycnn.Open()
                    ' A transaction needs an open connection, so it is begun only after Open. The
                    ' same transaction object is handed to every part class below, tying their
                    ' deletes to this one connection.
                    mytrx = mycnn.BeginTransaction()
                    '===================================================================
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    ' The trade-net part is deleted first, with the same three keys used for the
                    ' other parts. Each data object is created for a single call and released
                    ' right after.
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    '===================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    ' Status messages go through DeleteRecords because one rejection message
                    ' carries an array of status rows for the same keys, and they are removed
                    ' together.
                    objStatusMessageDC.DeleteRecords(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    '===================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    ' The header is the third delete, run only after the trade-net and
                    ' status-message deletes have returned without an exception.
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    '===================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    ' The status header is the last delete. If any earlier step throws, this one
                    ' never runs, and Rollback undoes whatever has already executed through mytrx.
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    '===================================================================
                    mytrx.Commit()
                    ' Cleared right after Commit, so that if Close then throws, the catch blocks
                    ' see Nothing. They then do not attempt a Rollback on a transaction that has
                    ' already committed.
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    ' Rollback undoes every delete issued through mytrx so far. The IsNot Nothing
                    ' test covers failures in Open or BeginTransaction, before any transaction
                    ' exists, and failures after Commit has cleared the variable.
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
                ' ===============================================================================================
            Case "SQLEXPRESS"
                ' SQL Server Express branch. It performs the same four deletes in the same order
                ' under a SqlTransaction, with the dialog and lookup handling used elsewhere for
                ' SQL Server.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim trx As SqlTransaction = Nothing
                Dim cmd As New SqlCommand
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction()
                    '===================================================================
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    '===================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    '===================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    '===================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    '===================================================================
                    trx.Commit()
                    trx = Nothing
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Delete Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Delete Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    ' Rethrown after cleanup so the caller can react. The user has already seen a
                    ' dialog for this same error.
                    Throw sex
                Catch ex As Exception
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw ex
                End Try
                ' ===============================================================================================
            Case "SQLite"
                ' SQLite branch. It performs the same four deletes in the same order under a
                ' SQLiteTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mytrx As SQLiteTransaction = Nothing
                Dim mycmd As New SQLiteCommand
                Try
                    mycnn.Open()
                    ' BeginTransaction written without parentheses is the same call. Visual Basic
                    ' lets an empty argument list be omitted.
                    mytrx = mycnn.BeginTransaction
                    '===================================================================
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    '===================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    '===================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    '===================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    '===================================================================
                    mytrx.Commit()
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    ' The SQLite message text is shown as it is. The error is then logged, the
                    ' transaction rolled back and the exception rethrown.
                    MessageBox.Show("Rejection Message - " & sex.Message, "Delete Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
            ' With an unknown database type nothing is deleted and no exception is raised. Apart
            ' from the configuration prompt, the caller cannot tell this from a successful delete.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Follows the three-key Delete but takes a message type as well. strMessageType is passed to
    ''' the trade-net and header deletes. The status messages and the status header receive only job
    ''' number, CR number and user ID. Transaction, commit and rollback behave as in the three-key
    ''' overload.
    ''' </summary>
    Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strMessageType As String) Implements IRejectionMessage.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mytrx As MySqlTransaction = Nothing
                Dim mycmd As New MySqlCommand
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    '===================================================================
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    '===================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    '===================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    '===================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    ' The status header delete is given no message type, only the three keys, in
                    ' every branch of this overload.
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    '===================================================================
                    mytrx.Commit()
                    ' Cleared after Commit for the same reason as in the three-key Delete: a
                    ' failure in Close must not lead to a Rollback of committed deletes.
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
                ' ===============================================================================================
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim trx As SqlTransaction = Nothing
                Dim cmd As New SqlCommand
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction()
                    '===================================================================
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    '===================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    '===================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    '===================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    '===================================================================
                    trx.Commit()
                    trx = Nothing
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Delete Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Delete Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw sex
                Catch ex As Exception
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw ex
                End Try
                ' ===============================================================================================
            Case "SQLite"
                ' SQLite branch of the message-type Delete. It runs the same four steps under a
                ' SQLiteTransaction, with message type passed to the trade-net and header deletes.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mytrx As SQLiteTransaction = Nothing
                Dim mycmd As New SQLiteCommand
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction
                    '===================================================================
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    '===================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    '===================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    '===================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    '===================================================================
                    mytrx.Commit()
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Delete Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
            ' An unknown type removes nothing and raises nothing, as in the three-key Delete.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Builds one rejection message structure from its four parts for a job number, CR number and
    ''' user ID. The trade-net message, header and status header come back from their data classes
    ''' ready to assign. Status messages arrive as a DataSet and are copied field by field into a
    ''' freshly sized array. The reads run inside a transaction committed at the end. Any exception
    ''' rolls back, closes and is rethrown, so a partly built structure is never returned.
    ''' </summary>
    Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structRejectionMessage Implements IRejectionMessage.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Created before the Select so that the unknown-type branch can return it with no part
        ' loaded.
        Dim myRejectionMessage As New structRejectionMessage
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                ' Index into the status-message array. It starts at 0 and is advanced once per
                ' row, so at any moment it equals the number of rows already copied.
                Dim intRowCount As Integer = 0
                ' Stays Nothing until BeginTransaction succeeds, which is what the catch blocks
                ' test before calling Rollback.
                Dim mytrx As MySqlTransaction = Nothing
                Try
                    mycnn.Open()
                    ' A transaction is opened even though this method only reads. The same object
                    ' is handed to three of the four part loads and is committed only if every
                    ' step succeeds.
                    mytrx = mycnn.BeginTransaction()
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    ' The trade-net part is assigned straight from TradeNetMessageDC.Load.
                    ' Whatever that returns when nothing matches is what the caller finds in this
                    ' part.
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    ' Status messages come back as a DataSet from LoadRecords, queried with the
                    ' three keys. Only its first table is read below.
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' ReDim takes an upper bound, so Count - 1 gives exactly one element per row.
                    ' Three rows give ReDim(2), indices 0 to 2, and zero rows give ReDim(-1), an
                    ' array of length 0 rather than Nothing. If the DataSet has no table at all,
                    ' Tables(0) throws, and the generic catch rolls back and rethrows.
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    ' Columns are read by name. A column missing from the result makes the DataRow
                    ' indexer throw ArgumentException, which lands in the generic catch, rolls
                    ' back and is rethrown.
                    For Each drow In dset.Tables(0).Rows
                        ' Convert.ToString turns DBNull into an empty string, so a NULL in any
                        ' text column arrives as an empty string rather than failing.
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        ' Convert.ToInt32 cannot convert DBNull and throws InvalidCastException,
                        ' so a NULL Error_Sequence aborts the whole load. A decimal value is
                        ' rounded to the nearest integer with halves going to the even one, so 2.5
                        ' becomes 2 and 3.5 becomes 4.
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        ' Sequence_Number follows the same rule as Error_Sequence. A NULL throws,
                        ' so every status row needs a value in this column for Load to succeed.
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        ' Complete_Indicator is one of the two columns whose NULL is handled
                        ' explicitly. Here NULL becomes False instead of throwing.
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            ' Convert.ToBoolean accepts a stored boolean or a number, where 0
                            ' gives False and any other number, such as 1 or -1, gives True. A
                            ' text value must read "True" or "False"; text such as "1" throws
                            ' FormatException.
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        ' A NULL Time_Stamp becomes CalnoRixConstant.MinDate instead of throwing.
                        ' Callers can compare against that constant to detect a missing time.
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        ' Advanced after every row so the next row fills the next slot. With n
                        ' rows the loop ends with the counter at n, one past the last index.
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    ' The header load uses the same transaction and the three keys. Its result
                    ' fills the structure's Header part.
                    myRejectionMessage.Header = objHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    ' The status header is loaded last. Commit runs only after it returns without
                    ' an exception.
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    ' No writes were made, so committing only ends the read transaction and
                    ' releases what the provider held for these reads. The connection is closed
                    ' next.
                    mytrx.Commit()
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw ex
                End Try
                ' =====================================================================================
            Case "SQLEXPRESS"
                ' SQL Server Express branch. It performs the same four loads and the same
                ' status-row mapping under a SqlTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim trx As SqlTransaction = Nothing
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(trx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(trx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    trx.Commit()
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    dset = Nothing
                    If trx IsNot Nothing Then trx.Rollback()
                    cnn.Close()
                    Throw sex
                Catch ex As Exception
                    dset = Nothing
                    If trx IsNot Nothing Then trx.Rollback()
                    cnn.Close()
                    Throw ex
                End Try
                ' ===============================================================================================
            Case "SQLite"
                ' SQLite branch. It performs the same four loads and the same status-row mapping
                ' under a SQLiteTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim mytrx As SQLiteTransaction = Nothing

                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    mytrx.Commit()
                    mycnn.Close()
                Catch sex As SQLiteException
                    ' The SQLite message is shown as it is, then logged, and the read transaction
                    ' is rolled back before the rethrow.
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw ex
                End Try
            ' An unknown type shows the configuration prompt and returns the structure exactly as
            ' it was created at the top, with no part loaded.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return myRejectionMessage
    End Function
    ''' <summary>
    ''' Follows the three-key Load but also takes a message type. strMessageType is passed to the
    ''' trade-net and header loads, while the status messages and status header are still read with
    ''' only job number, CR number and user ID. Row mapping, NULL handling and rollback are
    ''' unchanged.
    ''' </summary>
    Function Load(ByVal strJobNumber As String, _
           ByVal strCRNumber As String, _
           ByVal strUserID As String, _
           ByVal strMessageType As String) As structRejectionMessage Implements IRejectionMessage.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim myRejectionMessage As New structRejectionMessage
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim mytrx As MySqlTransaction = Nothing
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' The same sizing rule applies: a single status row gives ReDim(0), a
                    ' one-element array filled at index 0.
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    ' No message type is passed for the status header. It is read by the three
                    ' keys, as in the three-key Load.
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    mytrx.Commit()
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw ex
                End Try
                ' =====================================================================================
            Case "SQLEXPRESS"
                ' SQL Server Express branch of the message-type Load, under a SqlTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim trx As SqlTransaction = Nothing
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    trx.Commit()
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    dset = Nothing
                    If trx IsNot Nothing Then trx.Rollback()
                    cnn.Close()
                    Throw sex
                Catch ex As Exception
                    dset = Nothing
                    If trx IsNot Nothing Then trx.Rollback()
                    cnn.Close()
                    Throw ex
                End Try
                ' ===============================================================================================
            Case "SQLite"
                ' SQLite branch of the message-type Load, under a SQLiteTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim mytrx As SQLiteTransaction = Nothing

                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    mytrx.Commit()
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return myRejectionMessage
    End Function
    ''' <summary>
    ''' Loads a rejection message in the same way as the four-argument overload, with an extra
    ''' document status argument. Header, status messages and status header are read with the same
    ''' keys as in that overload.
    ''' </summary>
    Function Load(ByVal strJobNumber As String, _
         ByVal strCRNumber As String, _
         ByVal strUserID As String, _
         ByVal strMessageType As String, _
         ByVal strDocumentStatus As String) As structRejectionMessage Implements IRejectionMessage.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim myRejectionMessage As New structRejectionMessage
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim mytrx As MySqlTransaction = Nothing
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    ' Here the document status is forwarded only to the trade-net load, together
                    ' with the message type. No other part receives it.
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' Sized from the row count as in the other Load overloads: five rows give
                    ' ReDim(4), so indices 0 to 4 receive rows one to five.
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    mytrx.Commit()
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw ex
                End Try
                ' =====================================================================================
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim trx As SqlTransaction = Nothing
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    trx.Commit()
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    dset = Nothing
                    If trx IsNot Nothing Then trx.Rollback()
                    cnn.Close()
                    Throw sex
                Catch ex As Exception
                    dset = Nothing
                    If trx IsNot Nothing Then trx.Rollback()
                    cnn.Close()
                    Throw ex
                End Try
                ' ===============================================================================================
            Case "SQLite"
                ' SQLite branch of the document-status Load, under a SQLiteTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Dim drow As DataRow
                Dim dset As New DataSet
                Dim intRowCount As Integer = 0
                Dim mytrx As SQLiteTransaction = Nothing

                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    myRejectionMessage.TradeNetMessage = objTradeNetMessageDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    dset = objStatusMessageDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ReDim myRejectionMessage.StatusMessage(dset.Tables(0).Rows.Count - 1)
                    For Each drow In dset.Tables(0).Rows
                        myRejectionMessage.StatusMessage(intRowCount).ErrorID = Convert.ToString(drow("Error_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorSequence = Convert.ToInt32(drow("Error_Sequence"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace1 = Convert.ToString(drow("Error_Trace_1"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace2 = Convert.ToString(drow("Error_Trace_2"))
                        myRejectionMessage.StatusMessage(intRowCount).ErrorTrace3 = Convert.ToString(drow("Error_Trace_3"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription1 = Convert.ToString(drow("Message_Description_1"))
                        myRejectionMessage.StatusMessage(intRowCount).MessageDescription2 = Convert.ToString(drow("Message_Description_2"))
                        myRejectionMessage.StatusMessage(intRowCount).CRNumber = Convert.ToString(drow("CR_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).JobNumber = Convert.ToString(drow("Job_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        myRejectionMessage.StatusMessage(intRowCount).TaskID = Convert.ToString(drow("Task_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).UserID = Convert.ToString(drow("User_ID"))
                        myRejectionMessage.StatusMessage(intRowCount).StatusType = Convert.ToString(drow("Status_Type"))
                        If IsDBNull(drow("Complete_Indicator")) Then
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = False
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        If IsDBNull(drow("Time_Stamp")) Then
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            myRejectionMessage.StatusMessage(intRowCount).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        intRowCount += 1
                    Next
                    'Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    myRejectionMessage.Header = objHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    myRejectionMessage.StatusHeader = objStatusHeaderDC.Load(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing

                    mytrx.Commit()
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    dset = Nothing
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mycnn.Close()
                    Throw ex
                End Try
            ' An unknown type returns the empty structure created at the top, after the
            ' configuration prompt.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return myRejectionMessage
    End Function
    ''' <summary>
    ''' Writes all four parts of the given rejection message in one transaction: the trade-net
    ''' message, each status message in array order, the header and then the status header. The
    ''' structure is first copied into the instance fields, and the writes read those fields back
    ''' through the properties. Commit runs only once all writes return, and any failure rolls back,
    ''' closes and rethrows. Nothing is deleted first.
    ''' </summary>
    Sub Save(ByVal sRejectionMessage As structRejectionMessage) Implements IRejectionMessage.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Staging happens before the Select, so the fields are overwritten even when the type is
        ' unknown and nothing is written. msStatusMessage is set directly while the other parts go
        ' through their setters, but both only store the value.
        msStatusMessage = sRejectionMessage.StatusMessage
        Header = sRejectionMessage.Header
        StatusHeader = sRejectionMessage.StatusHeader
        TradeNetMessage = sRejectionMessage.TradeNetMessage
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mytrx As MySqlTransaction = Nothing
                Dim intErrorMessage As Integer
                Dim mycmd As New MySqlCommand
                Try
                    mycnn.Open()
                    ' One transaction covers every write. A failure on the third of five status
                    ' messages therefore undoes the trade-net write and the first two status
                    ' writes too.
                    mytrx = mycnn.BeginTransaction()
                    ' =================================================================================
                    'Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    ' TradeNetMessage is read back through the property that was just set from the
                    ' argument.
                    objTradeNetMessageDC.Save(mytrx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        ' The loop runs StatusMessage.Length times with a fresh data object per
                        ' element, so an empty array writes no status rows. If the array is
                        ' Nothing, reading Length throws NullReferenceException, which the generic
                        ' catch rolls back and rethrows.
                        Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                        objStatusMessageDC.Save(mytrx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Save(mytrx, Header)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    ' The status header is the last write, and Commit follows directly after it.
                    objStatusHeaderDC.Save(mytrx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' =================================================================================
                    mytrx.Commit()
                    ' Cleared after Commit, so a failing Close cannot lead to a Rollback of work
                    ' that has already been committed.
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    ' Other exceptions, including the NullReferenceException from a Nothing status
                    ' array, roll back the same way without being logged here.
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
                ' =======================================================================
            Case "SQLEXPRESS"
                ' SQL Server Express branch of Save. It performs the same four writes in the same
                ' order under a SqlTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim trx As SqlTransaction = Nothing
                Dim intErrorMessage As Integer
                Dim cmd As New SqlCommand
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction()
                    ' =================================================================================
                    'Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Save(trx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                        ' Elements are saved in index order, 0 to Length - 1. This is the same
                        ' order in which Load fills the array from its DataSet rows.
                        objStatusMessageDC.Save(trx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Save(trx, Header)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Save(trx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' =================================================================================
                    trx.Commit()
                    trx = Nothing
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Save Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Save Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw sex
                Catch ex As Exception
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw ex
                End Try
                ' ========================================================================
            Case "SQLite"
                ' SQLite branch of Save. It performs the same four writes in the same order under
                ' a SQLiteTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mytrx As SQLiteTransaction = Nothing
                Dim intErrorMessage As Integer
                Dim mycmd As New SQLiteCommand
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' =================================================================================
                    'Trade Net Message
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Save(mytrx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                        objStatusMessageDC.Save(mytrx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' Header 
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Save(mytrx, Header)
                    objHeaderDC = Nothing
                    'Status Header
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Save(mytrx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' =================================================================================
                    mytrx.Commit()
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    ' The SQLite message is shown, logged, rolled back and rethrown, so the caller
                    ' learns that nothing was saved.
                    MessageBox.Show("Rejection Message - " & sex.Message, "Save Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
            ' With an unknown type nothing is written and no exception is raised, although the
            ' fields were already overwritten above.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Replaces a stored rejection message within one transaction. It deletes the parts matching
    ''' job number, CR number and user ID, then writes the four parts of the given structure in the
    ''' same order Save uses. The parameters choose which rows are deleted, while the rows written
    ''' are whatever the structure holds, so the two sets of keys need to agree for a true
    ''' replacement. The keys are declared ByRef but are only read.
    ''' </summary>
    Sub Update(ByVal sRejectionMessage As structRejectionMessage, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String) Implements IRejectionMessage.Update
        Dim intErrorMessage As Integer
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Staged before the type check, as in Save, so the fields hold the new values even if
        ' nothing is written.
        msStatusMessage = sRejectionMessage.StatusMessage
        Header = sRejectionMessage.Header
        StatusHeader = sRejectionMessage.StatusHeader
        TradeNetMessage = sRejectionMessage.TradeNetMessage
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mytrx As MySqlTransaction = Nothing
                Dim mycmd As New MySqlCommand
                Try
                    mycnn.Open()
                    ' The delete phase and the save phase share this transaction. A failure while
                    ' saving rolls back the deletes too, and the previously stored message stays
                    ' in place.
                    mytrx = mycnn.BeginTransaction()
                    ' =================================================================================
                    'Delete; before Update the TradeNet Message would be delete together with StatusMessage
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    ' Deleting first means the trade-net row stored for these keys is gone by the
                    ' time the new one is written.
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' =================================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    ' Header rows for the three keys are deleted next, still before any new part
                    ' is written.
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    ' This is the last delete. The save phase starts right after and reuses the
                    ' same local variables.
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    'Save
                    'Trade Net Message
                    objTradeNetMessageDC = New TradeNetMessageDC
                    ' The save phase points each local variable declared for the deletes at a new
                    ' data object. It then writes the staged trade-net part first.
                    objTradeNetMessageDC.Save(mytrx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        ' A new StatusMessageDC is created for each element. An empty array writes
                        ' none, and a Nothing array throws at Length and rolls back everything,
                        ' including the deletes.
                        objStatusMessageDC = New StatusMessageDC
                        objStatusMessageDC.Save(mytrx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' =================================================================================
                    ' Header 
                    objHeaderDC = New HeaderDC
                    objHeaderDC.Save(mytrx, Header)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    'Status Header
                    objStatusHeaderDC = New StatusHeaderDC
                    objStatusHeaderDC.Save(mytrx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' Commit covers both phases at once, so the deletes are never committed
                    ' without the saves that follow them.
                    mytrx.Commit()
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
                ' =====================================================================
            Case "SQLEXPRESS"
                ' SQL Server Express branch of Update, running the same delete-then-save sequence
                ' under a SqlTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim trx As SqlTransaction = Nothing
                Dim cmd As New SqlCommand
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction()
                    ' =================================================================================
                    'Delete; before Update the TradeNet Message would be delete together with StatusMessage
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' =================================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    'Save
                    'Trade Net Message
                    objTradeNetMessageDC = New TradeNetMessageDC
                    objTradeNetMessageDC.Save(trx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        objStatusMessageDC = New StatusMessageDC
                        objStatusMessageDC.Save(trx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' =================================================================================
                    'Header 
                    objHeaderDC = New HeaderDC
                    objHeaderDC.Save(trx, Header)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    'Status Header
                    objStatusHeaderDC = New StatusHeaderDC
                    objStatusHeaderDC.Save(trx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' =================================================================================
                    trx.Commit()
                    trx = Nothing
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Update Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Update Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw sex
                Catch ex As Exception
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw ex
                End Try
                ' ========================================================================
            Case "SQLite"
                ' SQLite branch of Update, running the same delete-then-save sequence under a
                ' SQLiteTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mytrx As SQLiteTransaction = Nothing
                Dim mycmd As New SQLiteCommand
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' =================================================================================
                    'Delete; before Update the TradeNet Message would be delete together with StatusMessage
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' =================================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    'Save
                    'Trade Net Message
                    objTradeNetMessageDC = New TradeNetMessageDC
                    objTradeNetMessageDC.Save(mytrx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        objStatusMessageDC = New StatusMessageDC
                        objStatusMessageDC.Save(mytrx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' =================================================================================
                    'Header 
                    objHeaderDC = New HeaderDC
                    objHeaderDC.Save(mytrx, Header)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    'Status Header
                    objStatusHeaderDC = New StatusHeaderDC
                    objStatusHeaderDC.Save(mytrx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' =================================================================================
                    mytrx.Commit()
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    ' The SQLite message is shown, logged and rolled back, which restores the
                    ' deleted rows, and then the exception is rethrown.
                    MessageBox.Show("Rejection Message - " & sex.Message, "Update Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
            ' An unknown type deletes and writes nothing. The fields staged above keep the new
            ' values.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' The same delete-then-save replacement as the four-argument Update, except that
    ''' strMessageType is passed to the trade-net and header deletes. Status messages and the status
    ''' header are deleted by the three keys alone. The save phase is identical, writing whatever
    ''' the structure holds.
    ''' </summary>
    Sub Update(ByVal sRejectionMessage As structRejectionMessage, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strMessageType As String) Implements IRejectionMessage.Update
        Dim intErrorMessage As Integer
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        msStatusMessage = sRejectionMessage.StatusMessage
        Header = sRejectionMessage.Header
        StatusHeader = sRejectionMessage.StatusHeader
        TradeNetMessage = sRejectionMessage.TradeNetMessage
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mytrx As MySqlTransaction = Nothing
                Dim mycmd As New MySqlCommand
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' =================================================================================
                    'Delete; before Update the TradeNet Message would be delete together with StatusMessage
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    ' The trade-net delete receives the message type along with the three keys.
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' =================================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    ' The status header delete gets only the three keys, even in this message-type
                    ' overload.
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    'Save
                    'Trade Net Message
                    objTradeNetMessageDC = New TradeNetMessageDC
                    objTradeNetMessageDC.Save(mytrx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        objStatusMessageDC = New StatusMessageDC
                        objStatusMessageDC.Save(mytrx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' =================================================================================
                    ' Header 
                    objHeaderDC = New HeaderDC
                    objHeaderDC.Save(mytrx, Header)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    'Status Header
                    objStatusHeaderDC = New StatusHeaderDC
                    objStatusHeaderDC.Save(mytrx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' A single Commit makes both the deletes and the new writes visible together.
                    mytrx.Commit()
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw myex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
                ' =====================================================================
            Case "SQLEXPRESS"
                ' SQL Server Express branch of the message-type Update, under a SqlTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim trx As SqlTransaction = Nothing
                Dim cmd As New SqlCommand
                Try
                    cnn.Open()
                    trx = cnn.BeginTransaction()
                    ' =================================================================================
                    'Delete; before Update the TradeNet Message would be delete together with StatusMessage
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' =================================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(trx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    'Save
                    'Trade Net Message
                    objTradeNetMessageDC = New TradeNetMessageDC
                    objTradeNetMessageDC.Save(trx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        objStatusMessageDC = New StatusMessageDC
                        objStatusMessageDC.Save(trx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' =================================================================================
                    'Header 
                    objHeaderDC = New HeaderDC
                    objHeaderDC.Save(trx, Header)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    'Status Header
                    objStatusHeaderDC = New StatusHeaderDC
                    objStatusHeaderDC.Save(trx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' =================================================================================
                    trx.Commit()
                    trx = Nothing
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Update Rejection Message")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Update Rejection Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw sex
                Catch ex As Exception
                    If trx IsNot Nothing Then trx.Rollback()
                    trx = Nothing
                    cnn.Close()
                    Throw ex
                End Try
                ' ========================================================================
            Case "SQLite"
                ' SQLite branch of the message-type Update, under a SQLiteTransaction.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mytrx As SQLiteTransaction = Nothing
                Dim mycmd As New SQLiteCommand
                Try
                    mycnn.Open()
                    mytrx = mycnn.BeginTransaction()
                    ' =================================================================================
                    'Delete; before Update the TradeNet Message would be delete together with StatusMessage
                    Dim objTradeNetMessageDC As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageDC = Nothing
                    ' =================================================================================
                    Dim objStatusMessageDC As IStatusMessage = New StatusMessageDC
                    objStatusMessageDC.DeleteRecords(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusMessageDC = Nothing
                    ' =================================================================================
                    Dim objHeaderDC As IHeader = New HeaderDC
                    objHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    Dim objStatusHeaderDC As IStatusHeader = New StatusHeaderDC
                    objStatusHeaderDC.Delete(mytrx, strJobNumber, strCRNumber, strUserID)
                    objStatusHeaderDC = Nothing
                    'Save
                    'Trade Net Message
                    objTradeNetMessageDC = New TradeNetMessageDC
                    objTradeNetMessageDC.Save(mytrx, TradeNetMessage)
                    objTradeNetMessageDC = Nothing
                    ' Status Message
                    For intErrorMessage = 0 To StatusMessage.Length - 1
                        objStatusMessageDC = New StatusMessageDC
                        objStatusMessageDC.Save(mytrx, StatusMessage(intErrorMessage))
                        objStatusMessageDC = Nothing
                    Next intErrorMessage
                    ' =================================================================================
                    'Header 
                    objHeaderDC = New HeaderDC
                    objHeaderDC.Save(mytrx, Header)
                    objHeaderDC = Nothing
                    ' =================================================================================
                    'Status Header
                    objStatusHeaderDC = New StatusHeaderDC
                    objStatusHeaderDC.Save(mytrx, StatusHeader)
                    objStatusHeaderDC = Nothing
                    ' =================================================================================
                    mytrx.Commit()
                    mytrx = Nothing
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Update Rejection Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw sex
                Catch ex As Exception
                    If mytrx IsNot Nothing Then mytrx.Rollback()
                    mytrx = Nothing
                    mycnn.Close()
                    Throw ex
                End Try
            ' An unknown type writes nothing here either, but the staged fields have already
            ' changed.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Returns TTEC_TED_TRADENET_MESSAGE rows for a CR number, user ID and message type, with no
    ''' job-number filter, as a DataSet. Like LoadProxy, it opens its own connection without a
    ''' transaction and swallows provider errors, so an error and an empty result look alike to the
    ''' caller.
    ''' </summary>
    Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal strMessageType As String) As DataSet Implements IRejectionMessage.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dset As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        ' Every condition is an equality, so rows whose CR_Number, User_ID or
                        ' Message_Type is NULL are never returned.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        ' NOLOCK applies to the trade-net table here, so uncommitted trade-net
                        ' rows may be listed and the read does not wait on writers.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    dta.Fill(dset)
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Records RejectionMessage")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Records RejectionMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case "SQLite"
                ' SQLite branch of the three-key LoadRecords. It runs the same query without the
                ' lock hint.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Records RejectionMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned in every case, possibly with no rows or no table when the type is unknown or a
        ' provider error was swallowed.
        Return dset
    End Function
    ''' <summary>
    ''' Adds a Message_Status equality to the three-key LoadRecords. Only trade-net rows in exactly
    ''' that status are returned, and connection and error handling are unchanged.
    ''' </summary>
    Function LoadRecords(ByVal strCRNumber As String, _
         ByVal strUserID As String, _
         ByVal strMessageType As String, _
         ByVal strMessageStatus As String) As DataSet Implements IRejectionMessage.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dset As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        ' Message_Status must equal strMessageStatus exactly, so rows with a NULL
                        ' status are never matched.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        ' SQL Server applies its own collation to these comparisons. Whether
                        ' "Open" and "open" match depends on that collation, not on this code.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    dta.Fill(dset)
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Records RejectionMessage")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Records RejectionMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Records RejectionMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dset
    End Function
    ''' <summary>
    ''' Adds Document_Status to the four-key LoadRecords. Both status arguments are strings, so a
    ''' caller that swaps strDocumentStatus and strMessageStatus still compiles but filters each
    ''' column by the other's value.
    ''' </summary>
    Function LoadRecords(ByVal strCRNumber As String, _
       ByVal strUserID As String, _
       ByVal strMessageType As String, _
       ByVal strDocumentStatus As String, _
       ByVal strMessageStatus As String) As DataSet Implements IRejectionMessage.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dset As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        ' Five equality conditions must all hold. A row is returned only if its
                        ' document status and message status both match the arguments.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Document_Status = ?Document_Status AND Message_Status = ?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Document_Status", strDocumentStatus)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        ' SQL Server branch of the five-key query, with the same lock hint as the
                        ' other trade-net reads.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    dta.Fill(dset)
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Records RejectionMessage")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Records RejectionMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Records RejectionMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dset
    End Function
    ''' <summary>
    ''' Returns trade-net rows for a CR number, user, message type and document status whose
    ''' Date_Received falls between two days, both days included. The time of day in either argument
    ''' is discarded before the query. Errors are handled as in the other LoadRecords overloads.
    ''' </summary>
    Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal strMessageType As String, _
        ByVal strDocumentStatus As String, _
        ByVal dteDateFrom As Date, _
        ByVal dteDateTo As Date) As DataSet Implements IRejectionMessage.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dset As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New MySqlConnection(strConnection)
                Dim mycmd As New MySqlCommand
                Dim mydta As New MySqlDataAdapter(mycmd)
                ' Both bounds are rebuilt from their date part. From becomes 00:00:00 on its day
                ' and To becomes 23:59:59 on its day, so a From of 14:30 and a To of 09:15 the
                ' next day cover the whole of both days. The arguments are ByVal, so the caller's
                ' values do not change.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' If To falls on an earlier day than From, no row can satisfy both comparisons.
                ' The query then returns an empty table without raising an error.
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Document_Status = ?Document_Status AND Date_Received >= ?Date_From AND Date_Received <= ?Date_To)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Document_Status", strDocumentStatus)
                        ' The normalized dates are passed as parameter values, so no date text
                        ' formatting is involved in building the command.
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch myex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myex)
                    Call LogException(myex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnn As New SqlConnection(strConnection)
                Dim cmd As New SqlCommand
                Dim dta As New SqlDataAdapter(cmd)
                ' The same normalization is repeated for SQL Server, before the Try, so it runs
                ' even if opening the connection later fails.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        ' SqlClient maps a .NET Date to SQL datetime, whose range starts well
                        ' after Date.MinValue. Passing Date.MinValue as a bound fails when the
                        ' command runs, and that failure propagates through the generic catch
                        ' instead of showing a dialog.
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    dta.Fill(dset)
                    cmd = Nothing
                    cnn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Rejection Message - Database SQL General Error.  Error has been logged.", "Load Records RejectionMessage")
                    Else
                        MessageBox.Show("Rejection Message - " & mstrErrorMessage, "Load Records RejectionMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim mycnn As New SQLiteConnection(strConnection)
                Dim mycmd As New SQLiteCommand
                Dim mydta As New SQLiteDataAdapter(mycmd)
                ' The same midnight-to-23:59:59 normalization applies to SQLite.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    mycnn.Open()
                    With mycmd
                        .Connection = mycnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    mydta.Fill(dset)
                    mycmd = Nothing
                    mycnn.Close()
                Catch sex As SQLiteException
                    MessageBox.Show("Rejection Message - " & sex.Message, "Load Records RejectionMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sex)
                    Call LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mycnn.Close()
                End Try
            ' An unknown type returns the empty DataSet, as in every other query method here.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The caller receives the filled DataSet, or an empty one after a swallowed provider error
        ' or an unknown type.
        Return dset
    End Function
End Class
