' Reads, writes and deletes an in-payment record made of five parts (in-payment, update, refund,
' amendment and header), and runs searches over the header and message tables, on whichever of
' MySQL, SQL Server Express or SQLite getDatabaseType names. Each data method reads the database
' type at the start of the call, branches on it, and opens and closes its own connection from
' getConnString within that call. The methods that work on the five parts open one transaction and
' pass it to UpdateDC, RefundDC, AmendmentDC and HeaderDC, while InPaymentDC is called with key
' values or a structure only. Save and both Update overloads first copy the incoming
' structInPaymentUpdate into the five properties and then save from those properties. Provider
' errors are logged through ErrorDatabase.LogException, with an extra log for administrators and a
' dialog on some branches. The DataSet-returning searches swallow them, and the five-part methods
' roll back and rethrow.
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

''' <summary>
''' Because the class inherits MarshalByRefObject, an instance reached from another application
''' domain is used through a proxy, so its calls run where the object was created and its property
''' values stay on that side. The five structure fields are the state the class keeps from one call
''' to the next; every connection, command and transaction lives only inside the method that made
''' it.
''' </summary>
Public Class InPaymentUpdateDC
    Inherits MarshalByRefObject
    Implements IInPaymentUpdate

    ''' <summary>
    ''' Holds the message text looked up for the most recent SQL Server error. Every SQL Server
    ''' catch block first clears this field and then refills it from the lookup before choosing
    ''' which dialog text to show, so the dialog reflects only the error being handled now.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

    ''' <summary>
    ''' These are the backing fields for the five properties. Save and both Update overloads
    ''' overwrite all five from the incoming structure before any database work, and the part
    ''' classes' Save calls read them back through the properties. A value set here beforehand is
    ''' therefore replaced by those calls.
    ''' </summary>
    Private msInPayment As structInPayment
    Private msUpdate As structUpdate
    Private msRefund As structRefund
    Private msAmendment As structAmendment
    Private msHeader As structHeader

#Region "Properties"
    ''' <summary>
    ''' A plain get and set over msInPayment with no checks. Save and both Update overloads assign
    ''' it from the incoming structure and then hand its value to InPaymentDC.Save without a
    ''' transaction argument.
    ''' </summary>
    Public Property InPayment() As structInPayment Implements IInPaymentUpdate.InPayment
        Get
            Return msInPayment
        End Get
        Set(ByVal value As structInPayment)
            msInPayment = value
        End Set
    End Property

    ''' <summary>
    ''' The property is named InPaymentUpdate, but it is filled from the Update member of
    ''' structInPaymentUpdate. Its value is what UpdateDC.Save receives, together with the open
    ''' transaction, in Save and both Update overloads.
    ''' </summary>
    Public Property InPaymentUpdate() As structUpdate Implements IInPaymentUpdate.InPaymentUpdate
        Get
            Return msUpdate
        End Get
        Set(ByVal value As structUpdate)
            msUpdate = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from sInPaymentUpdate.Refund by Save and by both Update overloads, then passed to
    ''' RefundDC.Save after the transaction argument.
    ''' </summary>
    Public Property Refund() As structRefund Implements IInPaymentUpdate.Refund
        Get
            Return msRefund
        End Get
        Set(ByVal value As structRefund)
            msRefund = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern as Refund. It is written from the incoming structure's Amendment
    ''' member, and AmendmentDC.Save reads it back inside the transaction.
    ''' </summary>
    Public Property Amendment() As structAmendment Implements IInPaymentUpdate.Amendment
        Get
            Return msAmendment
        End Get
        Set(ByVal value As structAmendment)
            msAmendment = value
        End Set
    End Property

    ''' <summary>
    ''' Written from sInPaymentUpdate.Header, then saved last of the five parts by HeaderDC.Save in
    ''' Save and in both Update overloads.
    ''' </summary>
    Public Property Header() As structHeader Implements IInPaymentUpdate.Header
        Get
            Return msHeader
        End Get
        Set(ByVal value As structHeader)
            msHeader = value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Passes this whole instance to Validation.GetBusinessRules and returns its BusinessErrors
    ''' result unchanged. Whatever the five properties hold at the moment of the call is what the
    ''' validation receives, so assign them first. This method does no database work of its own.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IInPaymentUpdate.GetBusinessRules
        'call the method to get the validation object
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)

    End Function

    ''' <summary>
    ''' Returns every column of the header rows that match both the CR number and the user ID. This
    ''' two-argument overload implements IBaseInterface.LoadProxy, not the IInPaymentUpdate member.
    ''' A provider-specific exception is logged and not rethrown, so the caller gets the DataSet as
    ''' it stood, which may have no tables if the failure came before Fill; any other exception
    ''' propagates. An unrecognised database type returns an empty DataSet with no tables, so
    ''' callers that read Tables(0) should check Tables.Count first.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        ' Read once at the start of the call. The same value chooses the branch below and is
        ' passed to getConnString, so the provider and its connection string agree within a call.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsResults As New DataSet

        ' Only the exact strings MySQL, SQLEXPRESS and SQLite lead to a query. Any other value
        ' ends in Case Else with a prompt and no database access.
        Select Case strDBType
            Case "MySQL"
                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                ' The connection, command and adapter are built before the Try. An exception
                ' thrown while constructing them is therefore not caught or logged here, and it
                ' goes straight to the caller.
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter wraps the same command object that is configured below, so setting
                ' the text, connection and parameters on myCommand is all Fill needs.
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' CommandTimeout is measured in seconds, so each query may run for up to
                        ' two minutes before the provider abandons it with an error.
                        .CommandTimeout = 120
                        ' SELECT * returns every column of TTEC_TED_HEADER, so the shape of the
                        ' result follows the table definition. A row must match both CR_Number and
                        ' User_ID to be returned.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' MySQL placeholders in this text use the ? prefix, and each name passed
                        ' to Add must match its placeholder exactly. The values travel as
                        ' parameters and are never pasted into the SQL.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill creates one table in dsResults from the result columns. That table has
                    ' zero rows when nothing matches, so "no match" and "no table" are different
                    ' outcomes for the caller.
                    myAdapter.Fill(dsResults)
                    ' Only the local reference is cleared here. The rows already copied into
                    ' dsResults do not depend on the command.
                    myCommand = Nothing

                    ' The connection is closed again in Finally. Closing an ADO.NET connection
                    ' that is already closed does nothing, so the success path runs both calls
                    ' without error.
                    myConnection.Close()
                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    ' The extra LogNoPrompt call is made only when the current Windows user is in
                    ' the built-in Administrators role. The LogException call after it logs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ' The MySQL exception stops here. No dialog is shown and nothing is rethrown,
                    ' so the method goes on to return dsResults.
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    ' An exception of any other type goes back to the caller after Finally has
                    ' closed the connection.
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            ' This is the SQL Server Express branch. It uses System.Data.SqlClient objects and
            ' @-prefixed parameters but the same filter on CR_Number and User_ID.
            Case "SQLEXPRESS"
                Dim cmdSQL As System.Data.SqlClient.SqlCommand
                Dim cnSQL As System.Data.SqlClient.SqlConnection
                Dim adSQL As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                cnSQL = New System.Data.SqlClient.SqlConnection(strConnString)
                cmdSQL = New System.Data.SqlClient.SqlCommand
                adSQL = New System.Data.SqlClient.SqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this read go ahead without waiting on locks held by
                        ' other sessions, so it can return rows that another transaction has not
                        ' yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the SQL type from the .NET value. Both values here
                        ' are Strings, which SqlClient sends as nvarchar.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    adSQL.Fill(dsResults)
                    cmdSQL = Nothing
                    cnSQL.Close()

                Catch exSQL As Data.SqlClient.SqlException
                    ' The field is cleared and then refilled from the lookup, so a message left by
                    ' an earlier failure on this instance cannot be the one displayed.
                    mstrErrorMessage = ""
                    ' The numeric SqlException.Number is converted to its decimal string form and
                    ' used as the key for the lookup under the SQLEXPRESS section.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    ' Length is measured after Trim, so a lookup that returns only spaces counts
                    ' as no match and the generic text is shown instead.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal. The call blocks on this thread until the user
                        ' closes the dialog, and only then are the log calls below made.
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        ' A message that was found is prefixed with "In Payment - " and shown
                        ' under the caption Load In Payment. Load uses the same caption.
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ' After logging, the SQL Server exception is not rethrown either, so the
                    ' method returns whatever dsResults holds.
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try


            ' This is the SQLite branch. Each object is declared As New in a single statement, and
            ' Open sits inside the Try, so a failure to open the file is handled by the catch
            ' blocks.
            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim myConnection As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim myCommand As New System.Data.SQLite.SQLiteCommand
                Dim myAdapter As New System.Data.SQLite.SQLiteDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The filter is the same as in the other branches, with no locking hint.
                        ' SQLite accepts the @-named parameters as written.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQLite As SQLite.SQLiteException
                    ' SQLite errors are shown with the provider's own message text rather than a
                    ' looked-up one. They are then logged and swallowed, as on the other branches.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                Catch ex As Exception
                    Throw ex
                Finally
                    ' Finally closes the connection whether Fill succeeded, the SQLite error was
                    ' swallowed, or another exception is on its way out.
                    myConnection.Close()
                End Try

            Case Else
                ' No query runs for an unknown database type. The user sees the prompt, and the
                ' method returns normally with an empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select

        ' The DataSet created at the top is returned on every path that does not throw, whether or
        ' not it was filled.
        Return dsResults
    End Function

    ''' <summary>
    ''' Runs the same header lookup as the two-argument LoadProxy, narrowed further by Message_Type.
    ''' This is the overload that IInPaymentUpdate declares. Error handling matches the shorter
    ''' overload: provider errors are logged and swallowed, other exceptions propagate, and an
    ''' unknown database type returns an empty DataSet.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IInPaymentUpdate.LoadProxy
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsResults As New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The text has three placeholders, each bound by one Add below. A new
                        ' filter needs both a clause here and a matching parameter, with the same
                        ' ? name.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    ' As in the two-argument overload, a MySQL failure is only logged, with no
                    ' dialog, and the method continues to its Return.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim cmdSQL As System.Data.SqlClient.SqlCommand
                Dim cnSQL As System.Data.SqlClient.SqlConnection
                Dim adSQL As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                cnSQL = New System.Data.SqlClient.SqlConnection(strConnString)
                cmdSQL = New System.Data.SqlClient.SqlCommand
                adSQL = New System.Data.SqlClient.SqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' Unlike the two-argument version, this SQL Server query carries no NOLOCK
                        ' hint, so it reads under the connection's normal locking.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    adSQL.Fill(dsResults)
                    cmdSQL = Nothing
                    cnSQL.Close()

                Catch exSQL As Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The lookup is keyed by the SQL Server error number. The dialog caption Load
                    ' In Payment is shared with the other LoadProxy overload and with Load, so the
                    ' dialog alone does not show which call failed.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try


            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim myConnection As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim myCommand As New System.Data.SQLite.SQLiteCommand
                Dim myAdapter As New System.Data.SQLite.SQLiteDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The SQLite query uses the same three equality filters, bound by name
                        ' through AddWithValue.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQLite As SQLite.SQLiteException
                    ' The provider message is shown directly and then logged. The exception is
                    ' swallowed, and the caller receives dsResults.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case Else
                ' For an unknown database type the method shows the prompt and returns an empty
                ' DataSet instead of throwing.
                MessageBox.Show("Please check configuration.")
        End Select

        ' Returned after any swallowed provider error as well as after success.
        Return dsResults
    End Function

    ''' <summary>
    ''' Deletes the five parts stored under one job number, CR number and user ID, in the order
    ''' in-payment, update, refund, amendment, header, inside one transaction opened here. Commit
    ''' runs only after the header delete returns. Any exception rolls back what the transaction
    ''' covers, closes the connection and is rethrown, so unlike the LoadProxy methods a failure
    ''' reaches the caller. An unknown database type deletes nothing and only shows a prompt.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IInPaymentUpdate.Delete
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                ' Starts as Nothing so the catch blocks can tell whether BeginTransaction was
                ' reached. If Open fails, the variable is still Nothing and Rollback is skipped.
                Dim myTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    myConnection.Open()
                    ' The transaction belongs to myConnection. ADO.NET requires a command enlisted
                    ' in a transaction to run on that transaction's connection, so the part
                    ' classes that receive it must use that connection.
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' The in-payment rows go first, and the remaining parts follow in a fixed
                    ' order. Reordering the steps changes which deletes have already run when a
                    ' later one fails.
                    dc.Delete(strJobNumber, strCRNumber, strUserID)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    ' The update, refund, amendment and header deletes receive the open
                    ' transaction. InPaymentDC has no transaction overload, so the in-payment
                    ' delete receives only the key values.
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    ' Each part object is created, used once and released, so no part instance is
                    ' shared between steps or between calls.
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header is deleted last of the five, after every other part under the
                    ' same keys has been handled.
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    ' Reached only if all five deletes returned without throwing. An exception
                    ' from any of them skips straight to the catch blocks.
                    myTransaction.Commit()
                    ' Clearing the reference after Commit means an exception from the following
                    ' Close finds it Nothing, so the catch does not try to roll back a finished
                    ' transaction.
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    ' Logging here matches the read methods: administrators get an extra log
                    ' entry, and everyone gets the LogException entry.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    ' The null check covers failures in Open or BeginTransaction, where there is
                    ' no transaction to roll back.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    ' The exception is rethrown after cleanup, so the caller learns that the
                    ' delete did not complete.
                    Throw exSQL

                Catch ex As Exception
                    ' Any exception that is not a MySQL one gets the same rollback and close
                    ' before being rethrown, but it is not logged.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            ' SQL Server Express branch of the same delete. It follows the same order, and the
            ' same four parts are given the transaction.
            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim myConnection As System.Data.SqlClient.SqlConnection
                Dim myTransaction As System.Data.SqlClient.SqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New System.Data.SqlClient.SqlConnection(strConnString)
                Dim myCommand As New System.Data.SqlClient.SqlCommand

                Try
                    myConnection.Open()
                    ' BeginTransaction without an argument leaves the isolation level to the
                    ' connection's current setting. The four parts after the in-payment delete run
                    ' under it.
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    dc.Delete(strJobNumber, strCRNumber, strUserID)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    ' The SQL Server branch looks up and shows a message under the caption Delete
                    ' In Payment before any rollback happens.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    ' Rollback runs only after the user has dismissed the dialog above, because
                    ' MessageBox.Show does not return until then.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    ' Rethrown after cleanup, so callers of Delete see the SQL Server failure even
                    ' though a dialog was already shown.
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            ' SQLite branch of the same delete. It uses the same five steps and the same
            ' order, and all parts but the in-payment one receive the transaction.
            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                ' strConnection, strTransaction and strCommand hold SQLite objects despite their
                ' str prefix. strCommand is created but is not given to any part.
                Dim strConnection As New System.Data.SQLite.SQLiteConnection(strConnString)

                Dim strTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim strCommand As New System.Data.SQLite.SQLiteCommand

                Try
                    strConnection.Open()
                    ' Nothing on this branch is committed until all five deletes have returned.
                    strTransaction = strConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    dc.Delete(strJobNumber, strCRNumber, strUserID)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    dcHeader.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    strTransaction.Commit()
                    strTransaction = Nothing
                    strCommand = Nothing
                    strConnection.Close()

                Catch exSQLite As SQLite.SQLiteException
                    ' SQLite failures show the provider message under Delete In Payment, then are
                    ' logged before the rollback.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)


                    ' The null check again covers a failure in Open or BeginTransaction, before
                    ' any transaction existed.
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw exSQLite

                Catch ex As Exception
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw ex

                End Try

            Case Else
                ' For an unrecognised type nothing is deleted, and the Sub returns normally after
                ' the prompt. A caller cannot tell from the call itself that no rows were removed.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Works like the three-key Delete, except that the message type narrows the in-payment and
    ''' header deletes. The update, refund and amendment deletes still receive only the three keys,
    ''' so their rows are selected exactly as in the shorter overload. Commit, rollback, rethrow and
    ''' the unknown-type prompt behave the same.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IInPaymentUpdate.Delete
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' The in-payment delete takes the message type as a fourth argument. It still
                    ' receives no transaction.
                    dc.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header delete takes the message type as a fifth argument, after the
                    ' transaction and the three keys.
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    ' A single commit covers all the deletes that were given the transaction, and
                    ' only after the narrowed header delete has returned.
                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    ' On a MySQL error the rollback happens after logging. The transaction
                    ' reference is then cleared and the connection closed before rethrowing.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim myConnection As System.Data.SqlClient.SqlConnection
                Dim myTransaction As System.Data.SqlClient.SqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New System.Data.SqlClient.SqlConnection(strConnString)
                Dim myCommand As New System.Data.SqlClient.SqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' As on the MySQL branch, only the in-payment and header calls receive
                    ' strMessageType.
                    dc.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The narrowed header delete again runs last, inside the SQL Server
                    ' transaction.
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    ' The SQL Server error lookup and the dialog under Delete In Payment come
                    ' before the rollback, as in the three-key overload.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim strConnection As New System.Data.SQLite.SQLiteConnection(strConnString)

                Dim strTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim strCommand As New System.Data.SQLite.SQLiteCommand

                Try
                    strConnection.Open()
                    strTransaction = strConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' On SQLite, the in-payment delete is narrowed by message type but still has
                    ' no transaction argument.
                    dc.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header is narrowed by message type and runs inside strTransaction, last
                    ' before the commit.
                    dcHeader.Delete(strTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    strTransaction.Commit()
                    strTransaction = Nothing
                    strCommand = Nothing
                    strConnection.Close()

                Catch exSQLite As SQLite.SQLiteException
                    ' The provider message is shown, the error is logged, and then the rollback
                    ' and rethrow follow.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw exSQLite

                Catch ex As Exception
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw ex

                End Try

            Case Else
                ' An unknown type deletes nothing and returns normally after the prompt.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Builds a structInPaymentUpdate by loading each of the five parts by job number, CR number
    ''' and user ID, in the order in-payment, update, refund, amendment, header. Only UpdateDC.Load
    ''' is given the transaction opened here, and it is committed once all five have returned. Any
    ''' exception is rolled back and rethrown, so a partly filled structure never reaches the
    ''' caller. An unknown database type returns a new structure whose members are left at their
    ''' defaults.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structInPaymentUpdate Implements IInPaymentUpdate.Load
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Despite its str prefix this variable is a structInPaymentUpdate. Each step below fills
        ' one member, and it is returned unchanged if no branch runs.
        Dim strInPayment As New structInPaymentUpdate
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim dsResults As DataSet

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)
                dsResults = New DataSet

                Try
                    myConnection.Open()
                    ' Only UpdateDC.Load receives this transaction. The other four loads get the
                    ' key values alone.
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' Each member is assigned from the matching part's Load result. A later
                    ' failure discards all of them, because the method then exits by throwing
                    ' instead of returning.
                    strInPayment.InPayment = dc.Load(strJobNumber, strCRNumber, strUserID)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    ' UpdateDC.Load takes the transaction as its first argument, ahead of the
                    ' three keys.
                    strInPayment.Update = dcUpdate.Load(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    strInPayment.Refund = dcRefund.Load(strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    strInPayment.Amendment = dcAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header load runs last and is not given the transaction.
                    strInPayment.Header = dcHeader.Load(strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    ' Commit ends the transaction after all five loads. The structure is returned
                    ' only after the connection has closed and the Select has finished.
                    myTransaction.Commit()
                    myConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    dsResults = Nothing
                    ' Rollback runs only when BeginTransaction was reached. The exception is then
                    ' rethrown, so the partly filled structure is never returned.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    dsResults = Nothing
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    ' Any other exception type gets the same rollback and close, without logging,
                    ' before it is rethrown.
                    Throw ex

                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim myConnection As System.Data.SqlClient.SqlConnection
                Dim myTransaction As System.Data.SqlClient.SqlTransaction = Nothing

                Dim myCommand As System.Data.SqlClient.SqlCommand
                Dim myAdapter As System.Data.SqlClient.SqlDataAdapter
                Dim dsResults As DataSet

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New System.Data.SqlClient.SqlConnection(strConnString)
                myCommand = New System.Data.SqlClient.SqlCommand
                myAdapter = New System.Data.SqlClient.SqlDataAdapter(myCommand)
                dsResults = New DataSet

                Try
                    myConnection.Open()
                    ' Opened on the SQL Server connection. UpdateDC.Load is the only call that is
                    ' handed it.
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    strInPayment.InPayment = dc.Load(strJobNumber, strCRNumber, strUserID)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    ' The update part is loaded with the transaction first in the argument list,
                    ' matching the MySQL branch.
                    strInPayment.Update = dcUpdate.Load(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    strInPayment.Refund = dcRefund.Load(strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    strInPayment.Amendment = dcAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    strInPayment.Header = dcHeader.Load(strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    myTransaction.Commit()
                    myConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    ' A SQL Server failure shows a message under Load In Payment, the same caption
                    ' LoadProxy uses, before it is logged, rolled back and rethrown.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    dsResults = Nothing
                    ' Rollback is skipped if Open or BeginTransaction failed, because the variable
                    ' is still Nothing.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    dsResults = Nothing
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim strConnection As New System.Data.SQLite.SQLiteConnection(strConnString)

                Dim strTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim strCommand As New System.Data.SQLite.SQLiteCommand
                Dim strAdapter As New System.Data.SQLite.SQLiteDataAdapter(strCommand)
                Dim strResults As New DataSet

                Try
                    strConnection.Open()
                    ' A SQLite transaction is opened even though, as on the other branches, only
                    ' the update load is given it.
                    strTransaction = strConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    strInPayment.InPayment = dc.Load(strJobNumber, strCRNumber, strUserID)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    ' The update part receives strTransaction. Refund, amendment and header are
                    ' loaded from key values only.
                    strInPayment.Update = dcUpdate.Load(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    strInPayment.Refund = dcRefund.Load(strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    strInPayment.Amendment = dcAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    strInPayment.Header = dcHeader.Load(strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    strTransaction.Commit()
                    strConnection.Close()

                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown verbatim before logging, rollback and rethrow.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                    strResults = Nothing
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strConnection.Close()
                    Throw exSQLite

                Catch ex As Exception
                    strResults = Nothing
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strConnection.Close()
                    Throw ex

                End Try

            Case Else
                ' No loads run for an unknown type. The default structure below is returned
                ' without any error being raised.
                MessageBox.Show("Please check configuration.")
        End Select


        ' Reached only on success or for an unknown database type, since every failure exits by
        ' throwing.
        Return strInPayment
    End Function

    ''' <summary>
    ''' Loads the same five parts as the three-key Load, but narrows the in-payment and header loads
    ''' by message type. The update, refund and amendment loads use the three keys as before, and
    ''' only the update load gets the transaction. Failure and unknown-type behaviour are unchanged.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structInPaymentUpdate Implements IInPaymentUpdate.Load
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim strInPayment As New structInPaymentUpdate
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim dsResults As DataSet

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)
                dsResults = New DataSet

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' The in-payment load gets the message type as a fourth argument and no
                    ' transaction.
                    strInPayment.InPayment = dc.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    ' The update load is the same call as in the three-key overload and does not
                    ' use the message type.
                    strInPayment.Update = dcUpdate.Load(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    strInPayment.Refund = dcRefund.Load(strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    strInPayment.Amendment = dcAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header load is narrowed by message type and, like the in-payment load,
                    ' runs without the transaction.
                    strInPayment.Header = dcHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    ' The commit runs once all five members are filled.
                    myTransaction.Commit()
                    myConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    dsResults = Nothing
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    dsResults = Nothing
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim myConnection As System.Data.SqlClient.SqlConnection
                Dim myTransaction As System.Data.SqlClient.SqlTransaction = Nothing

                Dim myCommand As System.Data.SqlClient.SqlCommand
                Dim myAdapter As System.Data.SqlClient.SqlDataAdapter
                Dim dsResults As DataSet

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New System.Data.SqlClient.SqlConnection(strConnString)
                myCommand = New System.Data.SqlClient.SqlCommand
                myAdapter = New System.Data.SqlClient.SqlDataAdapter(myCommand)
                dsResults = New DataSet

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' On SQL Server, as on MySQL, the in-payment and header loads alone see
                    ' strMessageType.
                    strInPayment.InPayment = dc.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    strInPayment.Update = dcUpdate.Load(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    strInPayment.Refund = dcRefund.Load(strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    strInPayment.Amendment = dcAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The narrowed header load runs last, outside the transaction argument list.
                    strInPayment.Header = dcHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    myTransaction.Commit()
                    myConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    ' The SQL Server error lookup and dialog match the three-key Load, under the
                    ' caption Load In Payment.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    dsResults = Nothing
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    dsResults = Nothing
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim strConnection As New System.Data.SQLite.SQLiteConnection(strConnString)

                Dim strTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim strCommand As New System.Data.SQLite.SQLiteCommand
                Dim strAdapter As New System.Data.SQLite.SQLiteDataAdapter(strCommand)
                Dim strResults As New DataSet

                Try
                    strConnection.Open()
                    strTransaction = strConnection.BeginTransaction

                    Dim dc As IInPayment
                    dc = New InPaymentDC
                    ' On SQLite, the in-payment load is narrowed by message type without a
                    ' transaction.
                    strInPayment.InPayment = dc.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dc = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    strInPayment.Update = dcUpdate.Load(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    strInPayment.Refund = dcRefund.Load(strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    strInPayment.Amendment = dcAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header load is narrowed by message type as the final step before the
                    ' commit.
                    strInPayment.Header = dcHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    strTransaction.Commit()
                    strConnection.Close()

                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown, then logged, then rolled back and rethrown.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                    strResults = Nothing
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strConnection.Close()
                    Throw exSQLite

                Catch ex As Exception
                    strResults = Nothing
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strConnection.Close()
                    Throw ex

                End Try

            Case Else
                ' An unknown type returns the default structure after the prompt.
                MessageBox.Show("Please check configuration.")
        End Select


        Return strInPayment
    End Function

    ''' <summary>
    ''' Writes the five parts of sInPaymentUpdate in one transaction, in the order in-payment,
    ''' update, refund, amendment, header. It first copies the structure into this instance's
    ''' properties and saves from those. There is no delete step, so what happens to existing rows
    ''' with the same keys depends on each part's Save. A failure rolls back and is rethrown, and an
    ''' unknown type writes nothing.
    ''' </summary>
    Public Sub Save(ByVal sInPaymentUpdate As structInPaymentUpdate) Implements IInPaymentUpdate.Save
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' The five properties are filled before the database type is checked. Even an unknown type
        ' or a later failure leaves this instance holding the values passed in.
        InPayment = sInPaymentUpdate.InPayment
        Refund = sInPaymentUpdate.Refund
        Amendment = sInPaymentUpdate.Amendment
        Header = sInPaymentUpdate.Header
        ' The structure member is named Update, but its value goes into the InPaymentUpdate
        ' property, which UpdateDC.Save reads below.
        InPaymentUpdate = sInPaymentUpdate.Update

        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' InPaymentDC.Save gets the structure alone, with no transaction argument. The
                    ' other four saves receive myTransaction first.
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    ' UpdateDC.Save runs second, inside the transaction, with the value copied
                    ' from sInPaymentUpdate.Update.
                    dcUpdate.Save(myTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Save(myTransaction, Refund)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(myTransaction, Amendment)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header is saved last of the five parts.
                    dcHeader.Save(myTransaction, Header)
                    dcHeader = Nothing

                    ' Commit is reached only when all five saves have returned. Any exception
                    ' jumps to the rollback below.
                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    ' Rollback is skipped only when Open or BeginTransaction failed before a
                    ' transaction existed.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    ' Rethrown after cleanup, so the caller knows the save did not complete.
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim myConnection As System.Data.SqlClient.SqlConnection
                Dim myTransaction As System.Data.SqlClient.SqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New System.Data.SqlClient.SqlConnection(strConnString)
                Dim myCommand As New System.Data.SqlClient.SqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' On SQL Server, the in-payment save again runs without the transaction,
                    ' before the four saves that receive it.
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Save(myTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Save(myTransaction, Refund)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(myTransaction, Amendment)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    dcHeader.Save(myTransaction, Header)
                    dcHeader = Nothing

                    ' A single commit covers the four saves that were given the SQL Server
                    ' transaction.
                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    ' On failure, the SQL Server lookup and a dialog captioned Save In Payment
                    ' come before logging and rollback.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Save In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Save In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim strConnection As New System.Data.SQLite.SQLiteConnection(strConnString)

                Dim strTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim strCommand As New System.Data.SQLite.SQLiteCommand

                Try
                    strConnection.Open()
                    strTransaction = strConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' On SQLite, the in-payment save is made from the InPayment property with no
                    ' transaction, as on the other branches.
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Save(strTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Save(strTransaction, Refund)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(strTransaction, Amendment)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    dcHeader.Save(strTransaction, Header)
                    dcHeader = Nothing

                    ' The SQLite commit runs after the header save.
                    strTransaction.Commit()
                    strTransaction = Nothing
                    strCommand = Nothing
                    strConnection.Close()

                Catch exSQLite As SQLite.SQLiteException
                    ' The provider message is shown under Save In Payment, then the error is
                    ' logged, rolled back and rethrown.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Save In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw exSQLite

                Catch ex As Exception
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw ex

                End Try

            Case Else
                ' For an unknown type nothing is saved. The properties still hold the copied
                ' structure.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Replaces a stored record. Inside one transaction it deletes the five parts found by the key
    ''' arguments, in the order in-payment, update, refund, amendment, header, then saves the five
    ''' parts of sInPaymentUpdate in the same order. The key parameters are declared ByRef, but this
    ''' method never assigns them; it only passes them on. Failure rolls back what the transaction
    ''' covers and is rethrown.
    ''' </summary>
    Public Sub Update(ByVal sInPaymentUpdate As structInPaymentUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IInPaymentUpdate.Update
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' Copied before the delete half, so the save half writes exactly what the caller passed,
        ' read back through the properties.
        InPayment = sInPaymentUpdate.InPayment
        Refund = sInPaymentUpdate.Refund
        Amendment = sInPaymentUpdate.Amendment
        Header = sInPaymentUpdate.Header
        InPaymentUpdate = sInPaymentUpdate.Update

        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' The delete half mirrors Delete exactly, in the same order and with all
                    ' parts but the in-payment one given the transaction.
                    dcInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    ' Each delete after the in-payment one runs under myTransaction, with the keys
                    ' passed in unchanged.
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header delete ends the delete half. Nothing has been written yet at this
                    ' point.
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing


                    ' The save half starts only after every delete has returned. New part objects
                    ' are created because the earlier references were set to Nothing.
                    dcInPayment = New InPaymentDC
                    ' Rows removed above were chosen by the key arguments, while the rows written
                    ' here come only from the structure. Whatever the structure contains decides
                    ' what is written, and the key arguments play no part in the save.
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    dcUpdate = New UpdateDC
                    ' The update part is saved inside the same transaction that covered its
                    ' delete.
                    dcUpdate.Save(myTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    dcRefund = New RefundDC
                    dcRefund.Save(myTransaction, Refund)
                    dcRefund = Nothing

                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(myTransaction, Amendment)
                    dcAmendment = Nothing

                    dcHeader = New HeaderDC
                    dcHeader.Save(myTransaction, Header)
                    dcHeader = Nothing

                    ' A single commit covers both halves. For the parts given the transaction, a
                    ' failure in any save also undoes their deletes.
                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    ' Rollback covers both the delete and the save work done through
                    ' myTransaction, and is skipped if no transaction was begun.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    ' Rethrown so the caller knows the replacement did not complete.
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim myConnection As System.Data.SqlClient.SqlConnection
                Dim myTransaction As System.Data.SqlClient.SqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New System.Data.SqlClient.SqlConnection(strConnString)
                Dim myCommand As New System.Data.SqlClient.SqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' On SQL Server, the delete half keeps the same order and arguments as on
                    ' MySQL.
                    dcInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    ' The save half begins only after all five deletes, with new part objects for
                    ' each save.
                    dcInPayment = New InPaymentDC
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    dcUpdate = New UpdateDC
                    dcUpdate.Save(myTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    dcRefund = New RefundDC
                    dcRefund.Save(myTransaction, Refund)
                    dcRefund = Nothing

                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(myTransaction, Amendment)
                    dcAmendment = Nothing

                    dcHeader = New HeaderDC
                    dcHeader.Save(myTransaction, Header)
                    dcHeader = Nothing

                    ' One commit covers the deletes and saves that were given the SQL Server
                    ' transaction.
                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    ' The SQL Server lookup and a dialog captioned Update In Payment come before
                    ' logging, rollback and rethrow.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim strConnection As New System.Data.SQLite.SQLiteConnection(strConnString)

                Dim strTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim strCommand As New System.Data.SQLite.SQLiteCommand

                Try
                    strConnection.Open()
                    strTransaction = strConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' On SQLite, the in-payment delete takes the three keys and no transaction.
                    dcInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    dcHeader.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeader = Nothing

                    ' The SQLite save half follows the deletes, in the same five-part order.
                    dcInPayment = New InPaymentDC
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    dcUpdate = New UpdateDC
                    dcUpdate.Save(strTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    dcRefund = New RefundDC
                    dcRefund.Save(strTransaction, Refund)
                    dcRefund = Nothing

                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(strTransaction, Amendment)
                    dcAmendment = Nothing

                    dcHeader = New HeaderDC
                    dcHeader.Save(strTransaction, Header)
                    dcHeader = Nothing

                    ' The SQLite commit covers both halves for the parts given strTransaction.
                    strTransaction.Commit()
                    strTransaction = Nothing
                    strCommand = Nothing
                    strConnection.Close()

                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown under Update In Payment, then logged, rolled
                    ' back and rethrown.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw exSQLite

                Catch ex As Exception
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw ex

                End Try

            Case Else
                ' An unknown type neither deletes nor saves. The properties still hold the copied
                ' structure.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Works like the four-argument Update, except that the message type narrows the in-payment and
    ''' header deletes. Update, refund and amendment are deleted by the three keys alone. The save
    ''' half is identical to the shorter overload and does not use strMessageType. All five key
    ''' arguments are ByRef, and none is assigned here.
    ''' </summary>
    Public Sub Update(ByVal sInPaymentUpdate As structInPaymentUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements IInPaymentUpdate.Update
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' As in the other overload, the structure is copied into the properties first, so the save
        ' half reads from them.
        InPayment = sInPaymentUpdate.InPayment
        Refund = sInPaymentUpdate.Refund
        Amendment = sInPaymentUpdate.Amendment
        Header = sInPaymentUpdate.Header
        InPaymentUpdate = sInPaymentUpdate.Update

        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim myCommand As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' Only the in-payment and header deletes receive the message type. The saves
                    ' that follow are identical to the shorter overload.
                    dcInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The narrowed header delete is the last delete before the save half.
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    dcInPayment = New InPaymentDC
                    ' The saves begin only after every delete, including the narrowed ones, has
                    ' returned.
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    dcUpdate = New UpdateDC
                    dcUpdate.Save(myTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    dcRefund = New RefundDC
                    dcRefund.Save(myTransaction, Refund)
                    dcRefund = Nothing

                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(myTransaction, Amendment)
                    dcAmendment = Nothing

                    dcHeader = New HeaderDC
                    dcHeader.Save(myTransaction, Header)
                    dcHeader = Nothing

                    ' A single commit covers the deletes and saves that ran under myTransaction.
                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    ' Rollback is skipped if the transaction was never begun, then the exception
                    ' is rethrown.
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            ' SQL Server Express branch of the message-type replacement. As in the MySQL branch,
            ' the in-payment and header deletes are narrowed by message type.
            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim myConnection As System.Data.SqlClient.SqlConnection
                Dim myTransaction As System.Data.SqlClient.SqlTransaction = Nothing

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New System.Data.SqlClient.SqlConnection(strConnString)
                Dim myCommand As New System.Data.SqlClient.SqlCommand

                Try
                    myConnection.Open()
                    myTransaction = myConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' The in-payment delete is narrowed by message type, without a transaction.
                    dcInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(myTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' The header delete is narrowed by message type inside the SQL Server
                    ' transaction.
                    dcHeader.Delete(myTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    dcInPayment = New InPaymentDC
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    dcUpdate = New UpdateDC
                    dcUpdate.Save(myTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    dcRefund = New RefundDC
                    dcRefund.Save(myTransaction, Refund)
                    dcRefund = Nothing

                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(myTransaction, Amendment)
                    dcAmendment = Nothing

                    dcHeader = New HeaderDC
                    dcHeader.Save(myTransaction, Header)
                    dcHeader = Nothing

                    ' Committed only after the header save has returned.
                    myTransaction.Commit()
                    myTransaction = Nothing
                    myCommand = Nothing
                    myConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    ' The SQL Server lookup and the Update In Payment dialog come before the
                    ' rollback.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw exSQL

                Catch ex As Exception
                    If myTransaction IsNot Nothing Then myTransaction.Rollback()
                    myTransaction = Nothing
                    myConnection.Close()
                    Throw ex

                End Try

            ' SQLite branch of the message-type replacement. As in the MySQL branch, the
            ' in-payment and header deletes are narrowed by message type.
            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim strConnection As New System.Data.SQLite.SQLiteConnection(strConnString)

                Dim strTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim strCommand As New System.Data.SQLite.SQLiteCommand

                Try
                    strConnection.Open()
                    strTransaction = strConnection.BeginTransaction

                    Dim dcInPayment As IInPayment
                    dcInPayment = New InPaymentDC
                    ' On SQLite, the in-payment delete takes the message type and no transaction.
                    dcInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcInPayment = Nothing

                    Dim dcUpdate As IUpdate
                    dcUpdate = New UpdateDC
                    dcUpdate.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcUpdate = Nothing

                    Dim dcRefund As IRefund
                    dcRefund = New RefundDC
                    dcRefund.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcRefund = Nothing

                    Dim dcAmendment As IAmendment
                    dcAmendment = New AmendmentDC
                    dcAmendment.Delete(strTransaction, strJobNumber, strCRNumber, strUserID)
                    dcAmendment = Nothing

                    Dim dcHeader As IHeader
                    dcHeader = New HeaderDC
                    ' On SQLite, the header delete takes strTransaction, then the three keys and
                    ' the message type.
                    dcHeader.Delete(strTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    dcInPayment = New InPaymentDC
                    dcInPayment.Save(InPayment)
                    dcInPayment = Nothing

                    dcUpdate = New UpdateDC
                    dcUpdate.Save(strTransaction, InPaymentUpdate)
                    dcUpdate = Nothing

                    dcRefund = New RefundDC
                    dcRefund.Save(strTransaction, Refund)
                    dcRefund = Nothing

                    dcAmendment = New AmendmentDC
                    dcAmendment.Save(strTransaction, Amendment)
                    dcAmendment = Nothing

                    dcHeader = New HeaderDC
                    dcHeader.Save(strTransaction, Header)
                    dcHeader = Nothing

                    ' One commit covers both halves on SQLite.
                    strTransaction.Commit()
                    strTransaction = Nothing
                    strCommand = Nothing
                    strConnection.Close()

                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown under Update In Payment, then logged, rolled
                    ' back and rethrown.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw exSQLite

                Catch ex As Exception
                    If strTransaction IsNot Nothing Then strTransaction.Rollback()
                    strTransaction = Nothing
                    strConnection.Close()
                    Throw ex

                End Try

            Case Else
                ' An unknown type changes nothing in the database and returns normally.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns every column of the message rows that match CR number, user ID and message type. It
    ''' follows the same pattern as LoadProxy: one query per call, provider errors logged and
    ''' swallowed, other exceptions rethrown, and an empty DataSet with no tables for an unknown
    ''' database type.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IInPaymentUpdate.LoadRecords
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsResults As New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This reads TTEC_TED_TRADENET_MESSAGE, not the header table that
                        ' LoadProxy reads.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        ' The three ? parameters must match the placeholder names in the text
                        ' exactly. Their values are Strings as passed in.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With

                    ' Fill adds one table to dsResults, with zero rows when nothing matches.
                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ' The MySQL failure is logged without a dialog, and the method then returns
                    ' dsResults.
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim cmdSQL As System.Data.SqlClient.SqlCommand
                Dim cnSQL As System.Data.SqlClient.SqlConnection
                Dim adSQL As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                cnSQL = New System.Data.SqlClient.SqlConnection(strConnString)
                cmdSQL = New System.Data.SqlClient.SqlCommand
                adSQL = New System.Data.SqlClient.SqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' On SQL Server the read uses WITH(NOLOCK), so it can see rows that other
                        ' transactions have not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    adSQL.Fill(dsResults)
                    cmdSQL = Nothing
                    cnSQL.Close()
                Catch exSQL As Data.SqlClient.SqlException
                    ' The SQL Server message lookup feeds a dialog captioned Load Records
                    ' InPayment. The exception is then logged and swallowed.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try


            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim myConnection As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim myCommand As New System.Data.SQLite.SQLiteCommand
                Dim myAdapter As New System.Data.SQLite.SQLiteDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The SQLite query keeps the same three filters with @ parameters.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown under Load Records InPayment, then logged and
                    ' swallowed.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case Else
                ' For an unknown type, the prompt is shown and an empty DataSet is returned.
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsResults
    End Function

    ''' <summary>
    ''' Adds a Message_Status filter to the three-argument LoadRecords. All four values are compared
    ''' for equality, and error handling is the same.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements IInPaymentUpdate.LoadRecords
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsResults As New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The statement is split across two string pieces joined with &. The first
                        ' piece ends with AND and a space, so the joined text reads as one valid
                        ' condition.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND " & _
                                        "Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        ' The status value is bound last. For named parameters the order of the
                        ' Add calls does not matter, only the names.
                        .Parameters.Add("?Message_Status", strMessageStatus)

                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim cmdSQL As System.Data.SqlClient.SqlCommand
                Dim cnSQL As System.Data.SqlClient.SqlConnection
                Dim adSQL As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                cnSQL = New System.Data.SqlClient.SqlConnection(strConnString)
                cmdSQL = New System.Data.SqlClient.SqlCommand
                adSQL = New System.Data.SqlClient.SqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' As on the other SQL Server reads of this table, NOLOCK lets the query
                        ' proceed without waiting on other sessions' locks.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                                        "Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    adSQL.Fill(dsResults)
                    cmdSQL = Nothing
                    cnSQL.Close()
                Catch exSQL As Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' Same dialog pattern as the three-argument overload, under the caption
                        ' Load Records InPayment.
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try


            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim myConnection As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim myCommand As New System.Data.SQLite.SQLiteCommand
                Dim myAdapter As New System.Data.SQLite.SQLiteDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The SQLite text joins the same way, with the trailing space before the
                        ' continuation.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND " & _
                                        "Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown verbatim, then logged and swallowed.
                    MessageBox.Show("In Payment - " & exSQLite.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Returned after success, after a swallowed provider error, or empty for an unknown type.
        Return dsResults
    End Function

    ''' <summary>
    ''' Returns message rows that have a matching update row and meet every filter given, including
    ''' a Date_Created range widened to whole days. The signature takes strUpdateIndicator before
    ''' strMessageStatus, so callers passing arguments by position must keep that order. Because
    ''' this is an inner join on CR_Number, User_ID and Job_Number, a message with no matching
    ''' update row is left out, and a message appears once for each update row that matches.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements IInPaymentUpdate.LoadRecords
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsResults As New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)

                ' Both ends are widened to whole days before the query. A from-value at 14:30
                ' becomes 00:00:00 of the same day, and a to-value at 09:15 becomes 23:59:59 of
                ' its own day, so the first and last days are included in full.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Only the columns of the message table, aliased a, are selected. The
                        ' update table, aliased b, is joined so its Update_Indicator_Code can be
                        ' filtered on.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b " & _
                                       "on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        ' The WHERE clause is built by appending to CommandText, so each appended
                        ' piece must begin where the previous one ended, including the space
                        ' between them.
                        .CommandText = .CommandText & "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type AND a.Message_Status=?Message_Status "
                        .CommandText = .CommandText & "and b.Update_Indicator_Code=?Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                        .Parameters.Add("?Update_Indicator", strUpdateIndicator)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)

                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    ' The MySQL failure is logged and swallowed, and the method returns dsResults.
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim cmdSQL As System.Data.SqlClient.SqlCommand
                Dim cnSQL As System.Data.SqlClient.SqlConnection
                Dim adSQL As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                cnSQL = New System.Data.SqlClient.SqlConnection(strConnString)
                cmdSQL = New System.Data.SqlClient.SqlCommand
                adSQL = New System.Data.SqlClient.SqlDataAdapter(cmdSQL)


                ' Each branch widens the range to whole days in the same way before building its
                ' query.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' Both tables carry WITH(NOLOCK), so neither side of the join waits on
                        ' other sessions' locks.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) " & _
                                        "on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        .CommandText = .CommandText & "and b.Update_Indicator_Code = @Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Update_Indicator", strUpdateIndicator)
                        ' The dates go through AddWithValue as DateTime values, so Date_Created is
                        ' compared against them as dates and times rather than as text.
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)

                    End With

                    adSQL.Fill(dsResults)
                    cmdSQL = Nothing
                    cnSQL.Close()
                Catch exSQL As Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The caption Load Records InPayment Update is shared with LoadAllRecords,
                        ' so the dialog alone does not show which of the two failed.
                        MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load Records InPayment Update")
                    Else
                        MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load Records InPayment Update")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try


            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim myConnection As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim myCommand As New System.Data.SQLite.SQLiteCommand
                Dim myAdapter As New System.Data.SQLite.SQLiteDataAdapter(myCommand)

                ' The day-boundary widening is repeated here before the SQLite query is built.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b " & _
                                       "on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        .CommandText = .CommandText & "and b.Update_Indicator_Code = @Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        ' Each parameter is bound by the name string given to its constructor, not
                        ' by the local variable name, so only those strings need to match the
                        ' placeholders.
                        Dim daTo As New Data.SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                        Dim IsPaid As New Data.SQLite.SQLiteParameter("@User_ID", strUserID)
                        Dim sender As New Data.SQLite.SQLiteParameter("@Message_Type", strMessageType)
                        Dim status As New Data.SQLite.SQLiteParameter("@Message_Status", strMessageStatus)
                        Dim updateind As New Data.SQLite.SQLiteParameter("@Update_Indicator", strUpdateIndicator)
                        Dim dfrom As New Data.SQLite.SQLiteParameter("@Date_From", dteDateFrom)
                        Dim dto As New Data.SQLite.SQLiteParameter("@Date_To", dteDateTo)

                        ' Added in the same order as the placeholders appear. Because the
                        ' parameters are named, only the names decide the binding.
                        .Parameters.Add(daTo)
                        .Parameters.Add(IsPaid)
                        .Parameters.Add(sender)
                        .Parameters.Add(status)
                        .Parameters.Add(updateind)
                        .Parameters.Add(dfrom)
                        .Parameters.Add(dto)

                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown under the Update caption, then logged and
                    ' swallowed.
                    MessageBox.Show("In Payment Update - " & exSQLite.Message, "Load Records InPayment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case Else
                ' An unknown type shows the prompt and returns an empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select

        ' Returned on every path that does not throw.
        Return dsResults
    End Function

    ''' <summary>
    ''' The same join as the seven-argument LoadRecords, filtered only by CR number, user ID,
    ''' message type and a whole-day Date_Created range, with no status or update-indicator filter.
    ''' Because the join is inner and b is not filtered, each message row appears once for every
    ''' update row sharing its CR_Number, User_ID and Job_Number, and messages with no update row
    ''' are left out.
    ''' </summary>
    Public Function LoadAllRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements IInPaymentUpdate.LoadAllRecords
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsResults As New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim myCommand As MySql.Data.MySqlClient.MySqlCommand
                Dim myConnection As MySql.Data.MySqlClient.MySqlConnection
                Dim myAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                myConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                myCommand = New MySql.Data.MySqlClient.MySqlCommand
                myAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(myCommand)

                ' From is moved to the start of its day and To to 23:59:59 of its day. For
                ' example, a range given as 08:00 to 17:00 on one day covers that whole day.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The join is kept even with no filter on b, so it still decides which
                        ' message rows appear and how many times.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b " & _
                                       "on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        .CommandText = .CommandText & "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type "
                        .CommandText = .CommandText & "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim cmdSQL As System.Data.SqlClient.SqlCommand
                Dim cnSQL As System.Data.SqlClient.SqlConnection
                Dim adSQL As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                cnSQL = New System.Data.SqlClient.SqlConnection(strConnString)
                cmdSQL = New System.Data.SqlClient.SqlCommand
                adSQL = New System.Data.SqlClient.SqlDataAdapter(cmdSQL)

                ' The same whole-day widening is applied before the SQL Server query.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' The second piece starts with a space, which keeps the hint and the ON
                        ' keyword separated once the two pieces are joined.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK)" & _
                                        " on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText = .CommandText & "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' Date bounds are sent as DateTime values through AddWithValue.
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With

                    adSQL.Fill(dsResults)
                    cmdSQL = Nothing
                    cnSQL.Close()
                Catch exSQL As Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The SQL Server failure is shown under the Update caption, then logged
                        ' and swallowed.
                        MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load Records InPayment Update")
                    Else
                        MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load Records InPayment Update")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try


            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim myConnection As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim myCommand As New System.Data.SQLite.SQLiteCommand
                Dim myAdapter As New System.Data.SQLite.SQLiteDataAdapter(myCommand)

                ' Whole-day widening is applied before the SQLite query.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b " & _
                                       "on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText = .CommandText & "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText = .CommandText & "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        ' Parameters are created inline and bound by the names given to their
                        ' constructors.
                        .Parameters.Add(New Data.SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New Data.SQLite.SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New Data.SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New Data.SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New Data.SQLite.SQLiteParameter("@Date_To", dteDateTo))
                    End With

                    myAdapter.Fill(dsResults)
                    myCommand = Nothing

                    myConnection.Close()
                Catch exSQLite As SQLite.SQLiteException
                    ' The SQLite message is shown verbatim, then logged and swallowed.
                    MessageBox.Show("In Payment Update - " & exSQLite.Message, "Load Records InPayment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                Catch ex As Exception
                    Throw ex
                Finally
                    myConnection.Close()
                End Try

            Case Else
                ' An unknown type shows the prompt and returns an empty DataSet with no tables.
                MessageBox.Show("Please check configuration.")
        End Select

        ' The DataSet is returned filled, empty, or without tables, depending on which path ran.
        Return dsResults
    End Function
#End Region

End Class
