' Reads, deletes and writes one error-message record set against whichever of MySQL, SQL Server
' Express or SQLite the configuration names. A record set is a Trade-Net message, its status
' messages with their detail rows, and a header. Each public method reads the database type, then
' runs one of three near-identical branches that differ only in provider classes, placeholder
' style and error display. Load, Save, Update and Delete open one connection and transaction and
' hand the transaction to TradeNetMessageDC, StatusMessageDC and HeaderDC in a fixed order.
' LoadProxy and LoadRecords query a single table straight into a DataSet. Save and Update also
' copy their argument into the three properties that GetBusinessRules passes on for validation.
Imports Business.Rules.Base

Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

''' <summary>
''' Because the class inherits MarshalByRefObject, an instance handed across an application-domain
''' boundary reaches the other side as a proxy. Every call then runs on the original object and
''' shares its instance fields, including the three properties and the last SQL Server error text.
''' Each public method builds its own connection, command and transaction locally, so no database
''' object outlives a single call.
''' </summary>
Public Class ErrorMessageDC
    Inherits System.MarshalByRefObject
    Implements IErrorMessage

#Region " Variables "
    ''' <summary>
    ''' Holds the text looked up for the most recent SQL Server error number in a SQL Express catch
    ''' block. Each of those blocks clears it before the lookup, so if the lookup itself throws, the
    ''' field is left empty rather than holding the previous error's text. Within these methods it
    ''' is read only to build the message box text.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    Dim mobjBusErr As Errors.BusinessErrors
    Dim mobjVal As Validate.Validation
#End Region

#Region " Properties "
    ''' <summary>
    ''' Backing store for TradeNetMessage. Save and both Update overloads assign it from their
    ''' argument before any connection is opened. It therefore keeps the new value even when the
    ''' database work later fails and is rolled back.
    ''' </summary>
    Private msTradeNetMessage As structTradeNetMessage
    Public Property TradeNetMessage() As structTradeNetMessage Implements IErrorMessage.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal Value As structTradeNetMessage)
            msTradeNetMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Status messages that the save loops walk from index 0 to Length - 1. It holds whatever array
    ''' the caller's structure carried, and that array can be Nothing. In that case the loops' read
    ''' of StatusMessage.Length throws a NullReferenceException, which the general catch turns into
    ''' a rollback and rethrow.
    ''' </summary>
    Private msStatusMessage() As structStatusMessage
    Public Property StatusMessage() As structStatusMessage() Implements IErrorMessage.StatusMessage
        Get
            Return msStatusMessage
        End Get
        Set(ByVal Value() As structStatusMessage)
            msStatusMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Header written last by Save and Update, after the Trade-Net message and every status
    ''' message. Save and Update set this field directly and TradeNetMessage through its property.
    ''' Both routes only store the value, so the effect is the same.
    ''' </summary>
    Private msHeader As structHeader
    Public Property Header() As structHeader Implements IErrorMessage.Header
        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property

#End Region

#Region " Business Ineterface "

    ''' <summary>
    ''' Passes this live instance to the shared Validate.Validation.GetBusinessRules and returns its
    ''' BusinessErrors unchanged. No database connection is opened here. Whatever the three
    ''' properties hold at call time is what the validation receives. Set them first, directly or
    ''' through Save or Update, and note that a failed Save still leaves its values in place.
    ''' </summary>
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements IErrorMessage.GetBusinessRules
        'Begin call to business layer
        Return Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region " Load Functions "

    ''' <summary>
    ''' Load the records requested based on the search criteria.
    ''' </summary>
    ''' <param name="strCRNumber">Customs Reference Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <returns>Dataset containing all messages in grid format</returns>
    ''' <remarks></remarks>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        ' The database type is read at the start of every method. Exactly one of the three
        ' branches below runs when it equals "MySQL", "SQLEXPRESS" or "SQLite". Any other value
        ' falls to the final Else, so the same configuration value decides the provider for every
        ' method in this class.
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Created before the branch so every path that does not throw returns a non-null DataSet.
        ' That includes the unrecognised-type path and the paths where a provider exception is
        ' logged and swallowed. On those paths it has no tables, so callers should check
        ' Tables.Count before reading Tables(0).
        Dim dsReturn As New DataSet

        ''MySQL Database
        If strConnType = "MySQL" Then

            ' The connection string comes from the same configuration reader, keyed by the
            ' database type just read. A new connection is built for this call only and is never
            ' shared with other methods or kept on the instance.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            ' The adapter is bound to the command before the command has any text or connection.
            ' Fill reads both only when it executes, so filling them in inside the With block
            ' below is enough.
            Dim daMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMessage)

            Try
                ' The connection is opened explicitly, so Fill leaves it open afterwards, because
                ' an ADO.NET data adapter closes only connections it opened itself. That is why
                ' Close is called after Fill and again in Finally.
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    ' Gives the query up to 120 seconds. A timeout surfaces as a MySqlException
                    ' and takes the first catch below, which logs it without rethrowing.
                    .CommandTimeout = 120

                    ' MySQL Connector uses ?name placeholders, and both values are bound as
                    ' parameters rather than concatenated into the text. Both conditions must
                    ' hold, so a header row with the right customs reference but another User_ID
                    ' is not returned.
                    .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_HEADER " & _
                                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                ' Fill adds a table to the empty DataSet even when no row matches. An unknown
                ' reference therefore yields Tables(0) with zero rows, while a failed Open or
                ' query leaves the DataSet with no table at all.
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    ' This extra log entry is written only when My.User reports that the current
                    ' Windows user is in the built-in Administrators role. The database log call
                    ' that follows runs for every user.
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                ' In this branch the MySqlException is logged but not rethrown. Execution goes
                ' through Finally and returns dsReturn, which has no tables if Open or Fill
                ' failed. A caller sees no exception and must check the DataSet itself.
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                ' Exceptions that are not MySqlException, such as one raised while building the
                ' command, propagate to the caller. Finally still closes the connection first.
                Throw ex
            Finally
                ' Runs on every path out of the Try. Closing a connection that the Try already
                ' closed does nothing, so the two Close calls never conflict.
                cnMessage.Close()
            End Try

            'SQL Express Database
        ElseIf strConnType = "SQLEXPRESS" Then
            ' SQL Server Express branch with the same flow on System.Data.SqlClient. It differs in
            ' the table hint, the @name placeholders and a user-facing message shown before
            ' logging.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim daMessage As New SqlClient.SqlDataAdapter(cmdMessage)
            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' WITH(NOLOCK) reads without taking shared locks. The query neither waits for
                    ' nor blocks writers, and it can return rows from transactions not yet
                    ' committed, such as a Save still running on another connection.
                    .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                    ' AddWithValue infers the SQL type from the .NET value, so these strings are
                    ' sent as nvarchar. A Nothing argument leaves the parameter without a value,
                    ' so SQL Server reports it as not supplied. That error comes back as a
                    ' SqlException and is shown and logged, not rethrown.
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' Looks up user-facing text for the SQL Server error number, converted with CStr
                ' to a string key, under the SQLEXPRESS entry of the error catalogue that
                ' GetXMLMessage reads.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                ' The trimmed length decides which box to show. An empty lookup, or one made only
                ' of spaces that trims to length 0, falls back to the generic text; any other text
                ' is shown after the "Error Message - " prefix.
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Load Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Load Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                ' As in the MySQL branch, the SqlException is logged and then swallowed. The only
                ' difference is that the user has already seen a message box, so the caller again
                ' receives a DataSet that may have no tables.
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try


        ElseIf strConnType = "SQLite" Then
            ' SQLite branch through System.Data.SQLite. There is no locking hint and no lookup by
            ' error number: the catch shows the provider's own Message text directly.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim daMessage As New SQLite.SQLiteDataAdapter(cmdMessage)
            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_HEADER " & _
                                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                ' Fill behaves here as in the other branches: a table with zero rows when nothing
                ' matches, and no table when the query fails before returning a result.
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Load Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

        Else
            ' Reached when the configured type is none of the three recognised names, for example
            ' a misspelt value. No connection is attempted, the user is asked to check the
            ' configuration, and dsReturn is returned with no tables.
            MessageBox.Show("Please check configuration.")
        End If

        ' The single Return sits after all branches, so each non-throwing path hands back the same
        ' DataSet created at the top.
        Return dsReturn
    End Function

    ''' <summary>
    ''' Same header query as the two-argument LoadProxy with an extra equality filter on
    ''' Message_Type. This overload implements IErrorMessage.LoadProxy and the other implements
    ''' IBaseInterface.LoadProxy, so the argument count the caller uses selects the filter. A row
    ''' whose Message_Type is NULL never equals a parameter and is never returned.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IErrorMessage.LoadProxy
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet

        'MySQL Database
        If strConnType = "MySQL" Then

            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim daMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMessage)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' All three conditions must match, so with a given reference and user, rows of
                    ' other message types are excluded.
                    .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_HEADER " & _
                                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                End With
                ' On a MySqlException the catch below logs and swallows it, as in the two-argument
                ' overload. On success, Fill leaves one table with the matching header rows.
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                ' The exception is not rethrown here. Finally closes the connection and the method
                ' returns whatever dsReturn holds, possibly no tables.
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

            'SQL Express Database
        ElseIf strConnType = "SQLEXPRESS" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim daMessage As New SqlClient.SqlDataAdapter(cmdMessage)
            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' Same statement as the SQLite branch apart from the NOLOCK hint, so these
                    ' reads can also see uncommitted header rows.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' The lookup and message box match the two-argument overload. Only the caption,
                ' shared with Load, differs from the Delete and Save captions, which lets a user
                ' tell which operation failed.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Load Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Load Error Message")

                End If
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try


        ElseIf strConnType = "SQLite" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim daMessage As New SQLite.SQLiteDataAdapter(cmdMessage)
            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' Three bound parameters using the @ prefix that System.Data.SQLite accepts.
                    ' SQLite compares these text values exactly, with no trimming.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Load Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

        Else
            ' Same fallback as the other methods: no query runs and an empty DataSet is returned.
            MessageBox.Show("Please check configuration.")
        End If

        Return dsReturn
    End Function

    ''' <summary>
    ''' Removes one record set for a job, customs reference and user in three steps: the Trade-Net
    ''' message, all status messages, then the header. The transaction commits only after all three
    ''' calls return. Nothing is returned. Unlike LoadProxy, every caught failure is rolled back,
    ''' the connection closed and the exception rethrown, so a caller always learns of a failure.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IErrorMessage.Delete
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            ' Starts as Nothing so the catch blocks can tell whether BeginTransaction ever ran. If
            ' Open fails there is no transaction, and the If guard skips Rollback instead of
            ' calling it on Nothing.
            Dim tnMessage As MySql.Data.MySqlClient.MySqlTransaction = Nothing
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim msMessage As IStatusMessage
            Dim hdMessage As IHeader
            Dim tnMessageMessage As ITradeNetMessage
            Try
                cnMessage.Open()
                ' The transaction belongs to this connection. The per-table classes take part in
                ' it only when the transaction object is passed to them.
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                ' TradeNetMessageDC receives the transaction, so this delete runs on this
                ' connection and is undone by Rollback if a later step throws.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                tnMessageMessage = Nothing

                msMessage = New StatusMessageDC
                ' Removes every status message for the three keys. No message type narrows it, so
                ' all status messages of the key go.
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                hdMessage = New HeaderDC
                ' The header goes last. If this call throws, the catch rolls back the Trade-Net
                ' delete made through the transaction above.
                hdMessage.Delete(strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                ' Commit must come before Close, because closing a connection with a pending
                ' transaction makes these providers roll it back. The local references are then
                ' cleared.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As MySql.Data.MySqlClient.MySqlException

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' Rollback runs only when a transaction was started. The connection is closed and
                ' the same MySqlException is rethrown, so the caller must handle it. This branch
                ' shows no message box, unlike the SQL Server and SQLite branches.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                ' Exceptions that are not MySqlException, such as one from the per-table classes,
                ' take the same rollback, close and rethrow path without being logged.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            ' Same three deletes and single transaction on SqlClient. Before logging, the catch
            ' shows a message box whose text is looked up by SQL Server error number.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim tnMessage As SqlClient.SqlTransaction = Nothing
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim msMessage As IStatusMessage
            Dim hdMessage As IHeader
            Dim tnMessageMessage As ITradeNetMessage
            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                ' The transaction passed here is a SqlTransaction. TradeNetMessageDC receives it
                ' through ITradeNetMessage, which accepts each branch's transaction type.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                tnMessageMessage = Nothing

                msMessage = New StatusMessageDC
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                hdMessage = New HeaderDC
                hdMessage.Delete(strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' The same lookup-then-fallback rule as in LoadProxy, shown under the "Delete
                ' Error Message" caption. Logging, rollback and rethrow follow, so the user sees
                ' the box and the caller still gets the exception.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Delete Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Delete Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' The If guard matters when Open or BeginTransaction itself threw: tnMessage is
                ' still Nothing then, and only the connection is closed.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQLite
        ElseIf strConnType = "SQLite" Then
            ' SQLite branch. All three deletes receive the transaction object here, through the
            ' DeleteRecords and Delete overloads that accept it.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim tnMessage As SQLite.SQLiteTransaction = Nothing
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim msMessage As IStatusMessage
            Dim hdMessage As IHeader
            Dim tnMessageMessage As ITradeNetMessage
            Try

                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                tnMessageMessage = Nothing

                msMessage = New StatusMessageDC
                ' Passing the SQLite transaction means this status-message delete commits or rolls
                ' back together with the Trade-Net delete before it and the header delete after
                ' it.
                msMessage.DeleteRecords(tnMessage, strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                hdMessage = New HeaderDC
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                ' A single commit makes all three SQLite deletes take effect together. Any earlier
                ' throw reaches the catch, which rolls all of them back.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Delete Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' The SQLiteException has already been shown with its own text and logged.
                ' Rollback runs only if a transaction exists, and the exception is rethrown to the
                ' caller.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try
        Else
            ' Unrecognised database type: the user is told to check the configuration and nothing
            ' is deleted.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Variant of Delete that narrows the Trade-Net and header deletes by message type. The
    ''' status-message delete still uses only job, reference and user, so it removes status messages
    ''' of every message type for that key. The step order, transaction handling and error handling
    ''' match the three-argument Delete.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IErrorMessage.Delete
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim tnMessage As MySql.Data.MySqlClient.MySqlTransaction = Nothing
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim msMessage As IStatusMessage
            Dim hdMessage As IHeader
            Dim tnMessageMessage As ITradeNetMessage
            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                ' The Trade-Net delete uses the overload with strMessageType, so only the
                ' Trade-Net message of that type for the key is removed, on the shared
                ' transaction.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessageMessage = Nothing

                msMessage = New StatusMessageDC
                ' No message type is passed, so this removes the status messages of the key
                ' regardless of type.
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                hdMessage = New HeaderDC
                ' Header removal is narrowed by message type, matching the Trade-Net delete above.
                hdMessage.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                ' After rollback and close, the original MySqlException propagates to the caller.
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim tnMessage As SqlClient.SqlTransaction = Nothing
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim msMessage As IStatusMessage
            Dim hdMessage As IHeader
            Dim tnMessageMessage As ITradeNetMessage
            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                ' Same type-narrowed Trade-Net delete on SqlClient with the shared SqlTransaction.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessageMessage = Nothing

                msMessage = New StatusMessageDC
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                hdMessage = New HeaderDC
                hdMessage.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Delete Error Message")
                Else
                    ' Shows the catalogue text for the SQL Server error number when the lookup
                    ' returns any text other than spaces, otherwise the generic message.
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Delete Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQLite
        ElseIf strConnType = "SQLite" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim tnMessage As SQLite.SQLiteTransaction = Nothing
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim msMessage As IStatusMessage
            Dim hdMessage As IHeader
            Dim tnMessageMessage As ITradeNetMessage
            Try

                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                ' SQLite branch: the type-narrowed Trade-Net delete and the two calls below all
                ' receive the SQLite transaction.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessageMessage = Nothing

                msMessage = New StatusMessageDC
                ' Even here the status-message delete takes only the three keys besides the
                ' transaction, so it still ignores the message type.
                msMessage.DeleteRecords(tnMessage, strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                hdMessage = New HeaderDC
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                ' One commit for all three SQLite deletes.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Delete Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try
        Else
            ' Unrecognised database type: nothing is deleted and only the configuration prompt is
            ' shown.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Builds one structErrorMessage in four stages: the Trade-Net message, the status-message
    ''' rows, each status message's detail rows fetched by its sequence number, and the header. The
    ''' transaction is committed after the header read and the structure returned. On any caught
    ''' failure the transaction is rolled back and the exception rethrown, so a partly filled
    ''' structure never reaches the caller. For an unrecognised database type the structure is
    ''' returned unfilled.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structErrorMessage Implements IErrorMessage.Load
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Declared without New and filled member by member. On the unrecognised-type path it is
        ' returned exactly as declared, with no arrays allocated.
        Dim sErrorMessage As structErrorMessage


        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim daMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMessage)

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim msdMessage As IStatusMessageDetail
            Dim tnMessage As ITradeNetMessage

            Dim dsStatusMessage As New DataSet
            Dim dsStatusMessageDetail As New DataSet
            Dim drStatusMessage As DataRow
            Dim drStatusMessageDetail As DataRow
            ' intStatusMessage indexes the outer status-message array and intStatusMessageDetail
            ' the inner detail array. Both live outside the loops, so the inner counter has to be
            ' reset after each status message.
            Dim intStatusMessage As Integer = 0
            Dim intStatusMessageDetail As Integer = 0
            ' Starts as Nothing so the catch blocks roll back only a transaction that was actually
            ' begun.
            Dim tnMessageMessage As MySql.Data.MySqlClient.MySqlTransaction = Nothing

            Try
                cnMessage.Open()
                ' The transaction is begun before any read, so a failed read rolls it back.
                tnMessageMessage = cnMessage.BeginTransaction()

                'Load Trade_Net_Message
                tnMessage = New TradeNetMessageDC
                ' The transaction object is passed to this Trade-Net load, and the loaded value is
                ' stored straight into the structure.
                sErrorMessage.TradeNetMessage = tnMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID)
                tnMessage = Nothing

                'Load Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                ' Tables(0) of the returned DataSet is indexed below without a check. A DataSet
                ' with no tables would throw when indexed, and the general catch would roll back
                ' and rethrow the whole load.
                dsStatusMessage = msMessage.LoadRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Total number of rows in the dataset (zero based)
                ReDim sErrorMessage.StatusMessage(dsStatusMessage.Tables(0).Rows.Count - 1)

                ' The ReDim above sizes the array by its upper bound. Three rows give ReDim (2),
                ' indices 0 to 2, and zero rows give ReDim (-1), an empty array of Length 0 that
                ' this loop skips. Row k is written to element k, and intStatusMessage ends equal
                ' to the row count.
                For Each drStatusMessage In dsStatusMessage.Tables(0).Rows
                    'Populate Properties for each row
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorID = Convert.ToString(drStatusMessage("Error_ID"))
                    ' Convert.ToString turns a DBNull column into an empty string, so these text
                    ' fields never fail on nulls. ErrorID is read as text here, while detail rows
                    ' read their Error_ID as an integer.
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace1 = Convert.ToString(drStatusMessage("Error_Trace_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace2 = Convert.ToString(drStatusMessage("Error_Trace_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace3 = Convert.ToString(drStatusMessage("Error_Trace_3"))
                    ' Convert.ToInt32 has no DBNull case. A null Error_Sequence or Sequence_Number
                    ' throws InvalidCastException, and that aborts and rolls back the entire load,
                    ' not just this row.
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorSequence = Convert.ToInt32(drStatusMessage("Error_Sequence"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription1 = Convert.ToString(drStatusMessage("Message_Description_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription2 = Convert.ToString(drStatusMessage("Message_Description_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).StatusType = Convert.ToString(drStatusMessage("Status_Type"))
                    sErrorMessage.StatusMessage(intStatusMessage).CRNumber = Convert.ToString(drStatusMessage("CR_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).JobNumber = Convert.ToString(drStatusMessage("Job_Number"))
                    ' This SequenceNumber is also the key for the detail query below, so it must
                    ' convert successfully before the details can be fetched.
                    sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber = Convert.ToInt32(drStatusMessage("Sequence_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).TaskID = Convert.ToString(drStatusMessage("Task_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).UserID = Convert.ToString(drStatusMessage("User_ID"))
                    ' DBNull is tested first because Convert.ToBoolean(DBNull.Value) throws, so a
                    ' null reads as False. A numeric value converts as non-zero True, for example
                    ' 1 gives True and 0 gives False.
                    If IsDBNull(drStatusMessage("Complete_Indicator")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = False
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = Convert.ToBoolean(drStatusMessage("Complete_Indicator"))
                    End If
                    ' A null Time_Stamp loads as CalnoRixConstant.MinDate, so a missing time shows
                    ' up as that value and not as an error.
                    If IsDBNull(drStatusMessage("Time_Stamp")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = Convert.ToDateTime(drStatusMessage("Time_Stamp"))
                    End If

                    ' A new StatusMessageDetailDC is created for each status message, so a key
                    ' with 3 status rows runs 3 detail queries in addition to the one status
                    ' query.
                    msdMessage = New StatusMessageDetailDC
                    ' The sequence number passed is the one stored in the structure just above,
                    ' which ties each detail array to its own status message.
                    dsStatusMessageDetail = msdMessage.LoadRecords(strJobNumber, strCRNumber, strUserID, sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber)
                    msdMessage = Nothing

                    'Total number of rows in the dataset (zero based)
                    ReDim sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(dsStatusMessageDetail.Tables(0).Rows.Count - 1)
                    ' Each status message gets its own detail array, sized the same way as the
                    ' outer one. No detail rows give ReDim (-1), an empty array whose Length is 0,
                    ' and this loop does not run.
                    For Each drStatusMessageDetail In dsStatusMessageDetail.Tables(0).Rows
                        ' The MySQL branches fill the null-checked detail fields first and the
                        ' plain fields after them, while the other branches do the reverse. Each
                        ' assignment targets a different member, so the order does not change the
                        ' result.
                        If IsDBNull(drStatusMessageDetail("Complete_Indicator")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(drStatusMessageDetail("Complete_Indicator"))
                        End If
                        If IsDBNull(drStatusMessageDetail("Time_Stamp")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(drStatusMessageDetail("Time_Stamp"))
                        End If
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(drStatusMessageDetail("CR_Number"))
                        ' The detail ErrorID is an integer. Non-numeric Error_ID text throws
                        ' FormatException and a null throws InvalidCastException, and either one
                        ' aborts the whole load.
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(drStatusMessageDetail("Error_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(drStatusMessageDetail("Error_Trace"))

                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(drStatusMessageDetail("Job_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(drStatusMessageDetail("Sequence_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(drStatusMessageDetail("Task_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(drStatusMessageDetail("User_ID"))
                        intStatusMessageDetail = intStatusMessageDetail + 1
                    Next
                    ' Needed because intStatusMessageDetail lives outside the outer loop. If the
                    ' first status message has 2 details, the counter ends at 2. Without this
                    ' reset, the next status message's first detail would be written at index 2,
                    ' out of range when its array has fewer than 3 elements.
                    intStatusMessageDetail = 0

                    ' Moves to the next outer element. Because this follows the detail loop, the
                    ' details are already filled when the next status row starts.
                    intStatusMessage = intStatusMessage + 1
                Next

                hdMessage = New HeaderDC
                ' The header is read last, with the transaction, so it is the final step that can
                ' still cause a rollback before Commit.
                sErrorMessage.Header = hdMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                ' Nothing in this method writes, so Commit and Rollback differ only in how the
                ' transaction ends. It must end before Close.
                tnMessageMessage.Commit()
                cnMessage.Close()


            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' The DataSet reference is dropped, the transaction rolled back if begun, and the
                ' connection closed before the MySqlException is rethrown. sErrorMessage is not
                ' returned on this path.
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw ex
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            ' Same four-stage load on SqlClient. A SqlException first shows the message looked up
            ' by error number, then is logged, rolled back and rethrown, unlike LoadProxy, which
            ' swallows it.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim daMessage As New SqlClient.SqlDataAdapter(cmdMessage)

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim msdMessage As IStatusMessageDetail
            Dim tnMessage As ITradeNetMessage

            Dim dsStatusMessage As New DataSet
            Dim dsStatusMessageDetail As New DataSet
            Dim drStatusMessage As DataRow
            Dim drStatusMessageDetail As DataRow
            Dim intStatusMessage As Integer = 0
            Dim intStatusMessageDetail As Integer = 0
            Dim tnMessageMessage As SqlClient.SqlTransaction = Nothing

            Try
                cnMessage.Open()
                ' SqlTransaction passed to the Trade-Net and header loads below, as in the MySQL
                ' branch.
                tnMessageMessage = cnMessage.BeginTransaction()

                'Load Trade_Net_Message
                tnMessage = New TradeNetMessageDC
                sErrorMessage.TradeNetMessage = tnMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID)
                tnMessage = Nothing

                'Load Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                dsStatusMessage = msMessage.LoadRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Total number of rows in the dataset (zero based)
                ReDim sErrorMessage.StatusMessage(dsStatusMessage.Tables(0).Rows.Count - 1)

                ' Outer loop identical to the MySQL branch. The array sizing, the null handling
                ' and the abort on unconvertible integers all work the same way.
                For Each drStatusMessage In dsStatusMessage.Tables(0).Rows
                    'Populate Properties for each row
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorID = Convert.ToString(drStatusMessage("Error_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace1 = Convert.ToString(drStatusMessage("Error_Trace_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace2 = Convert.ToString(drStatusMessage("Error_Trace_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace3 = Convert.ToString(drStatusMessage("Error_Trace_3"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorSequence = Convert.ToInt32(drStatusMessage("Error_Sequence"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription1 = Convert.ToString(drStatusMessage("Message_Description_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription2 = Convert.ToString(drStatusMessage("Message_Description_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).StatusType = Convert.ToString(drStatusMessage("Status_Type"))
                    sErrorMessage.StatusMessage(intStatusMessage).CRNumber = Convert.ToString(drStatusMessage("CR_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).JobNumber = Convert.ToString(drStatusMessage("Job_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber = Convert.ToInt32(drStatusMessage("Sequence_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).TaskID = Convert.ToString(drStatusMessage("Task_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).UserID = Convert.ToString(drStatusMessage("User_ID"))
                    If IsDBNull(drStatusMessage("Complete_Indicator")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = False
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = Convert.ToBoolean(drStatusMessage("Complete_Indicator"))
                    End If
                    If IsDBNull(drStatusMessage("Time_Stamp")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = Convert.ToDateTime(drStatusMessage("Time_Stamp"))
                    End If

                    msdMessage = New StatusMessageDetailDC
                    ' Detail rows for this status message, keyed by job, reference, user and the
                    ' sequence number just stored.
                    dsStatusMessageDetail = msdMessage.LoadRecords(strJobNumber, strCRNumber, strUserID, sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber)
                    msdMessage = Nothing

                    'Total number of rows in the dataset (zero based)
                    ReDim sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(dsStatusMessageDetail.Tables(0).Rows.Count - 1)
                    ' This branch fills the plain detail fields first and the null-checked
                    ' Complete_Indicator and Time_Stamp last; the result is the same as in the
                    ' MySQL branch.
                    For Each drStatusMessageDetail In dsStatusMessageDetail.Tables(0).Rows
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(drStatusMessageDetail("CR_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(drStatusMessageDetail("Error_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(drStatusMessageDetail("Error_Trace"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(drStatusMessageDetail("Job_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(drStatusMessageDetail("Sequence_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(drStatusMessageDetail("Task_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(drStatusMessageDetail("User_ID"))
                        If IsDBNull(drStatusMessageDetail("Complete_Indicator")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(drStatusMessageDetail("Complete_Indicator"))
                        End If
                        If IsDBNull(drStatusMessageDetail("Time_Stamp")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(drStatusMessageDetail("Time_Stamp"))
                        End If
                        intStatusMessageDetail = intStatusMessageDetail + 1
                    Next
                    ' Same reset as in the MySQL branch. Keep it wherever the inner loop is
                    ' changed, or later status messages index past their detail arrays.
                    intStatusMessageDetail = 0

                    intStatusMessage = intStatusMessage + 1
                Next

                hdMessage = New HeaderDC
                sErrorMessage.Header = hdMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                ' Ends the read transaction before Close.
                tnMessageMessage.Commit()
                cnMessage.Close()

            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' Catalogue lookup by SQL Server error number. A result that is empty or only
                ' spaces falls back to the generic text under the "Load Error Message" caption.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Load Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Load Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' Same cleanup as the MySQL branch, followed by rethrowing the SqlException.
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw ex
            End Try

            ''SQLite
        ElseIf strConnType = "SQLite" Then
            ' SQLite version of the four-stage load. A SQLiteException shows the provider's own
            ' message text instead of a catalogue lookup, then is logged, rolled back and
            ' rethrown.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim daMessage As New SQLite.SQLiteDataAdapter(cmdMessage)

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim msdMessage As IStatusMessageDetail
            Dim tnMessage As ITradeNetMessage

            Dim dsStatusMessage As New DataSet
            Dim dsStatusMessageDetail As New DataSet
            Dim drStatusMessage As DataRow
            Dim drStatusMessageDetail As DataRow
            Dim intStatusMessage As Integer = 0
            Dim intStatusMessageDetail As Integer = 0
            Dim tnMessageMessage As SQLite.SQLiteTransaction = Nothing

            Try

                cnMessage.Open()
                ' The SQLite transaction is passed to the Trade-Net and header loads, exactly as
                ' in the other two branches.
                tnMessageMessage = cnMessage.BeginTransaction()

                'Load Trade_Net_Message
                tnMessage = New TradeNetMessageDC
                sErrorMessage.TradeNetMessage = tnMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID)
                tnMessage = Nothing

                'Load Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                dsStatusMessage = msMessage.LoadRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Total number of rows in the dataset (zero based)
                ReDim sErrorMessage.StatusMessage(dsStatusMessage.Tables(0).Rows.Count - 1)

                For Each drStatusMessage In dsStatusMessage.Tables(0).Rows
                    'Populate Properties for each row
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorID = Convert.ToString(drStatusMessage("Error_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace1 = Convert.ToString(drStatusMessage("Error_Trace_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace2 = Convert.ToString(drStatusMessage("Error_Trace_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace3 = Convert.ToString(drStatusMessage("Error_Trace_3"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorSequence = Convert.ToInt32(drStatusMessage("Error_Sequence"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription1 = Convert.ToString(drStatusMessage("Message_Description_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription2 = Convert.ToString(drStatusMessage("Message_Description_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).StatusType = Convert.ToString(drStatusMessage("Status_Type"))
                    sErrorMessage.StatusMessage(intStatusMessage).CRNumber = Convert.ToString(drStatusMessage("CR_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).JobNumber = Convert.ToString(drStatusMessage("Job_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber = Convert.ToInt32(drStatusMessage("Sequence_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).TaskID = Convert.ToString(drStatusMessage("Task_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).UserID = Convert.ToString(drStatusMessage("User_ID"))
                    If IsDBNull(drStatusMessage("Complete_Indicator")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = False
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = Convert.ToBoolean(drStatusMessage("Complete_Indicator"))
                    End If
                    If IsDBNull(drStatusMessage("Time_Stamp")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = Convert.ToDateTime(drStatusMessage("Time_Stamp"))
                    End If

                    msdMessage = New StatusMessageDetailDC

                    ' One detail query per status message, keyed by the SequenceNumber stored just
                    ' before.
                    dsStatusMessageDetail = msdMessage.LoadRecords(strJobNumber, strCRNumber, strUserID, sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber)

                    msdMessage = Nothing

                    'Total number of rows in the dataset (zero based)
                    ReDim sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(dsStatusMessageDetail.Tables(0).Rows.Count - 1)
                    For Each drStatusMessageDetail In dsStatusMessageDetail.Tables(0).Rows
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(drStatusMessageDetail("CR_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(drStatusMessageDetail("Error_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(drStatusMessageDetail("Error_Trace"))

                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(drStatusMessageDetail("Job_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(drStatusMessageDetail("Sequence_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(drStatusMessageDetail("Task_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(drStatusMessageDetail("User_ID"))
                        If IsDBNull(drStatusMessageDetail("Complete_Indicator")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(drStatusMessageDetail("Complete_Indicator"))
                        End If
                        If IsDBNull(drStatusMessageDetail("Time_Stamp")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(drStatusMessageDetail("Time_Stamp"))
                        End If
                        intStatusMessageDetail = intStatusMessageDetail + 1
                    Next
                    ' Inner counter reset before the next status message, for the same reason as
                    ' in the MySQL branch.
                    intStatusMessageDetail = 0

                    intStatusMessage = intStatusMessage + 1
                Next

                hdMessage = New HeaderDC
                sErrorMessage.Header = hdMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                ' Commit ends the SQLite read transaction before the connection is closed.
                tnMessageMessage.Commit()
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Load Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                dsStatusMessage = Nothing
                ' Rollback only when a transaction exists, then close and rethrow.
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw ex
            End Try

        Else
            ' Unrecognised database type: no query runs and the structure is returned unfilled.
            MessageBox.Show("Please check configuration.")
        End If
        ' On the unrecognised-type path the members keep their default values, including the two
        ' unallocated arrays. Callers should not assume StatusMessage is non-Nothing.
        Return sErrorMessage

    End Function

    ''' <summary>
    ''' Same as the three-argument Load, except that the Trade-Net and header reads also filter on
    ''' message type. Status messages and their details are still loaded by job, reference and user
    ''' only, so they are the same for every message type of a key.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structErrorMessage Implements IErrorMessage.Load
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim sErrorMessage As structErrorMessage


        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim daMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMessage)

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim msdMessage As IStatusMessageDetail
            Dim tnMessage As ITradeNetMessage

            Dim dsStatusMessage As New DataSet
            Dim dsStatusMessageDetail As New DataSet
            Dim drStatusMessage As DataRow
            Dim drStatusMessageDetail As DataRow
            Dim intStatusMessage As Integer = 0
            Dim intStatusMessageDetail As Integer = 0
            Dim tnMessageMessage As MySql.Data.MySqlClient.MySqlTransaction = Nothing

            Try
                cnMessage.Open()
                tnMessageMessage = cnMessage.BeginTransaction()

                'Load Trade_Net_Message
                tnMessage = New TradeNetMessageDC
                ' Passes strMessageType so that only the Trade-Net message of that type is loaded.
                sErrorMessage.TradeNetMessage = tnMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessage = Nothing

                'Load Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                ' Status rows are not narrowed by strMessageType, so the status messages of the
                ' key come back whatever the message type.
                dsStatusMessage = msMessage.LoadRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Total number of rows in the dataset (zero based)
                ReDim sErrorMessage.StatusMessage(dsStatusMessage.Tables(0).Rows.Count - 1)

                ' Filling is identical to the three-argument Load. A zero-row result gives an
                ' empty array, and a null integer column aborts and rolls back the whole load.
                For Each drStatusMessage In dsStatusMessage.Tables(0).Rows
                    'Populate Properties for each row
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorID = Convert.ToString(drStatusMessage("Error_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace1 = Convert.ToString(drStatusMessage("Error_Trace_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace2 = Convert.ToString(drStatusMessage("Error_Trace_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace3 = Convert.ToString(drStatusMessage("Error_Trace_3"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorSequence = Convert.ToInt32(drStatusMessage("Error_Sequence"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription1 = Convert.ToString(drStatusMessage("Message_Description_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription2 = Convert.ToString(drStatusMessage("Message_Description_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).StatusType = Convert.ToString(drStatusMessage("Status_Type"))
                    sErrorMessage.StatusMessage(intStatusMessage).CRNumber = Convert.ToString(drStatusMessage("CR_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).JobNumber = Convert.ToString(drStatusMessage("Job_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber = Convert.ToInt32(drStatusMessage("Sequence_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).TaskID = Convert.ToString(drStatusMessage("Task_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).UserID = Convert.ToString(drStatusMessage("User_ID"))
                    If IsDBNull(drStatusMessage("Complete_Indicator")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = False
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = Convert.ToBoolean(drStatusMessage("Complete_Indicator"))
                    End If
                    If IsDBNull(drStatusMessage("Time_Stamp")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = Convert.ToDateTime(drStatusMessage("Time_Stamp"))
                    End If

                    msdMessage = New StatusMessageDetailDC
                    ' Detail rows are keyed by sequence number only, with no message type
                    ' involved.
                    dsStatusMessageDetail = msdMessage.LoadRecords(strJobNumber, strCRNumber, strUserID, sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber)
                    msdMessage = Nothing

                    'Total number of rows in the dataset (zero based)
                    ReDim sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(dsStatusMessageDetail.Tables(0).Rows.Count - 1)
                    For Each drStatusMessageDetail In dsStatusMessageDetail.Tables(0).Rows
                        If IsDBNull(drStatusMessageDetail("Complete_Indicator")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(drStatusMessageDetail("Complete_Indicator"))
                        End If
                        If IsDBNull(drStatusMessageDetail("Time_Stamp")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(drStatusMessageDetail("Time_Stamp"))
                        End If
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(drStatusMessageDetail("CR_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(drStatusMessageDetail("Error_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(drStatusMessageDetail("Error_Trace"))

                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(drStatusMessageDetail("Job_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(drStatusMessageDetail("Sequence_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(drStatusMessageDetail("Task_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(drStatusMessageDetail("User_ID"))
                        intStatusMessageDetail = intStatusMessageDetail + 1
                    Next
                    ' Resets the inner index before the next status message, so each detail array
                    ' is written from index 0.
                    intStatusMessageDetail = 0

                    intStatusMessage = intStatusMessage + 1
                Next

                hdMessage = New HeaderDC
                ' Header read narrowed by message type, last before Commit.
                sErrorMessage.Header = hdMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                tnMessageMessage.Commit()
                cnMessage.Close()


            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                ' The MySqlException reaches the caller after rollback and close, so no partial
                ' structure is returned.
                Throw exSQL
            Catch ex As Exception
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw ex
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            ' SqlClient branch of the type-filtered load, with the same stages and error handling
            ' as the three-argument SQL Express branch.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim daMessage As New SqlClient.SqlDataAdapter(cmdMessage)

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim msdMessage As IStatusMessageDetail
            Dim tnMessage As ITradeNetMessage

            Dim dsStatusMessage As New DataSet
            Dim dsStatusMessageDetail As New DataSet
            Dim drStatusMessage As DataRow
            Dim drStatusMessageDetail As DataRow
            Dim intStatusMessage As Integer = 0
            Dim intStatusMessageDetail As Integer = 0
            Dim tnMessageMessage As SqlClient.SqlTransaction = Nothing

            Try
                cnMessage.Open()
                tnMessageMessage = cnMessage.BeginTransaction()

                'Load Trade_Net_Message
                tnMessage = New TradeNetMessageDC
                ' Trade-Net load narrowed by strMessageType on the SqlTransaction.
                sErrorMessage.TradeNetMessage = tnMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessage = Nothing

                'Load Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                dsStatusMessage = msMessage.LoadRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Total number of rows in the dataset (zero based)
                ReDim sErrorMessage.StatusMessage(dsStatusMessage.Tables(0).Rows.Count - 1)

                For Each drStatusMessage In dsStatusMessage.Tables(0).Rows
                    'Populate Properties for each row
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorID = Convert.ToString(drStatusMessage("Error_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace1 = Convert.ToString(drStatusMessage("Error_Trace_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace2 = Convert.ToString(drStatusMessage("Error_Trace_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace3 = Convert.ToString(drStatusMessage("Error_Trace_3"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorSequence = Convert.ToInt32(drStatusMessage("Error_Sequence"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription1 = Convert.ToString(drStatusMessage("Message_Description_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription2 = Convert.ToString(drStatusMessage("Message_Description_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).StatusType = Convert.ToString(drStatusMessage("Status_Type"))
                    sErrorMessage.StatusMessage(intStatusMessage).CRNumber = Convert.ToString(drStatusMessage("CR_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).JobNumber = Convert.ToString(drStatusMessage("Job_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber = Convert.ToInt32(drStatusMessage("Sequence_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).TaskID = Convert.ToString(drStatusMessage("Task_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).UserID = Convert.ToString(drStatusMessage("User_ID"))
                    If IsDBNull(drStatusMessage("Complete_Indicator")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = False
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = Convert.ToBoolean(drStatusMessage("Complete_Indicator"))
                    End If
                    If IsDBNull(drStatusMessage("Time_Stamp")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = Convert.ToDateTime(drStatusMessage("Time_Stamp"))
                    End If

                    msdMessage = New StatusMessageDetailDC
                    dsStatusMessageDetail = msdMessage.LoadRecords(strJobNumber, strCRNumber, strUserID, sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber)
                    msdMessage = Nothing

                    'Total number of rows in the dataset (zero based)
                    ReDim sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(dsStatusMessageDetail.Tables(0).Rows.Count - 1)
                    ' Detail fields are filled plain first and null-checked last, as in the other
                    ' SQL Express branch.
                    For Each drStatusMessageDetail In dsStatusMessageDetail.Tables(0).Rows
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(drStatusMessageDetail("CR_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(drStatusMessageDetail("Error_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(drStatusMessageDetail("Error_Trace"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(drStatusMessageDetail("Job_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(drStatusMessageDetail("Sequence_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(drStatusMessageDetail("Task_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(drStatusMessageDetail("User_ID"))
                        If IsDBNull(drStatusMessageDetail("Complete_Indicator")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(drStatusMessageDetail("Complete_Indicator"))
                        End If
                        If IsDBNull(drStatusMessageDetail("Time_Stamp")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(drStatusMessageDetail("Time_Stamp"))
                        End If
                        intStatusMessageDetail = intStatusMessageDetail + 1
                    Next
                    intStatusMessageDetail = 0

                    intStatusMessage = intStatusMessage + 1
                Next

                hdMessage = New HeaderDC
                ' Type-narrowed header read, the final step before Commit.
                sErrorMessage.Header = hdMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                tnMessageMessage.Commit()
                cnMessage.Close()

            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' Catalogue lookup by error number, shown under the "Load Error Message" caption
                ' with the generic fallback for an empty result.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Load Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Load Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw ex
            End Try

            ''SQLite
        ElseIf strConnType = "SQLite" Then
            ' SQLite branch of the type-filtered load. Its SQLiteException handling shows the
            ' provider's own message.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim daMessage As New SQLite.SQLiteDataAdapter(cmdMessage)

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim msdMessage As IStatusMessageDetail
            Dim tnMessage As ITradeNetMessage

            Dim dsStatusMessage As New DataSet
            Dim dsStatusMessageDetail As New DataSet
            Dim drStatusMessage As DataRow
            Dim drStatusMessageDetail As DataRow
            Dim intStatusMessage As Integer = 0
            Dim intStatusMessageDetail As Integer = 0
            Dim tnMessageMessage As SQLite.SQLiteTransaction = Nothing

            Try

                cnMessage.Open()
                tnMessageMessage = cnMessage.BeginTransaction()

                'Load Trade_Net_Message
                tnMessage = New TradeNetMessageDC
                ' Trade-Net load narrowed by message type, using the SQLite transaction.
                sErrorMessage.TradeNetMessage = tnMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessage = Nothing

                'Load Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                dsStatusMessage = msMessage.LoadRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Total number of rows in the dataset (zero based)
                ReDim sErrorMessage.StatusMessage(dsStatusMessage.Tables(0).Rows.Count - 1)

                For Each drStatusMessage In dsStatusMessage.Tables(0).Rows
                    'Populate Properties for each row
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorID = Convert.ToString(drStatusMessage("Error_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace1 = Convert.ToString(drStatusMessage("Error_Trace_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace2 = Convert.ToString(drStatusMessage("Error_Trace_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorTrace3 = Convert.ToString(drStatusMessage("Error_Trace_3"))
                    sErrorMessage.StatusMessage(intStatusMessage).ErrorSequence = Convert.ToInt32(drStatusMessage("Error_Sequence"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription1 = Convert.ToString(drStatusMessage("Message_Description_1"))
                    sErrorMessage.StatusMessage(intStatusMessage).MessageDescription2 = Convert.ToString(drStatusMessage("Message_Description_2"))
                    sErrorMessage.StatusMessage(intStatusMessage).StatusType = Convert.ToString(drStatusMessage("Status_Type"))
                    sErrorMessage.StatusMessage(intStatusMessage).CRNumber = Convert.ToString(drStatusMessage("CR_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).JobNumber = Convert.ToString(drStatusMessage("Job_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber = Convert.ToInt32(drStatusMessage("Sequence_Number"))
                    sErrorMessage.StatusMessage(intStatusMessage).TaskID = Convert.ToString(drStatusMessage("Task_ID"))
                    sErrorMessage.StatusMessage(intStatusMessage).UserID = Convert.ToString(drStatusMessage("User_ID"))
                    If IsDBNull(drStatusMessage("Complete_Indicator")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = False
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).CompleteIndicator = Convert.ToBoolean(drStatusMessage("Complete_Indicator"))
                    End If
                    If IsDBNull(drStatusMessage("Time_Stamp")) Then
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        sErrorMessage.StatusMessage(intStatusMessage).TimeStamp = Convert.ToDateTime(drStatusMessage("Time_Stamp"))
                    End If

                    msdMessage = New StatusMessageDetailDC

                    ' Detail query keyed by the stored SequenceNumber, once per status message.
                    dsStatusMessageDetail = msdMessage.LoadRecords(strJobNumber, strCRNumber, strUserID, sErrorMessage.StatusMessage(intStatusMessage).SequenceNumber)

                    msdMessage = Nothing

                    'Total number of rows in the dataset (zero based)
                    ReDim sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(dsStatusMessageDetail.Tables(0).Rows.Count - 1)
                    For Each drStatusMessageDetail In dsStatusMessageDetail.Tables(0).Rows
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(drStatusMessageDetail("CR_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(drStatusMessageDetail("Error_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(drStatusMessageDetail("Error_Trace"))

                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(drStatusMessageDetail("Job_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(drStatusMessageDetail("Sequence_Number"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(drStatusMessageDetail("Task_ID"))
                        sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(drStatusMessageDetail("User_ID"))
                        If IsDBNull(drStatusMessageDetail("Complete_Indicator")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(drStatusMessageDetail("Complete_Indicator"))
                        End If
                        If IsDBNull(drStatusMessageDetail("Time_Stamp")) Then
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            sErrorMessage.StatusMessage(intStatusMessage).StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(drStatusMessageDetail("Time_Stamp"))
                        End If
                        intStatusMessageDetail = intStatusMessageDetail + 1
                    Next
                    intStatusMessageDetail = 0

                    intStatusMessage = intStatusMessage + 1
                Next

                hdMessage = New HeaderDC
                ' Type-narrowed header read, followed by Commit.
                sErrorMessage.Header = hdMessage.Load(tnMessageMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                tnMessageMessage.Commit()
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Load Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                dsStatusMessage = Nothing
                If tnMessageMessage IsNot Nothing Then tnMessageMessage.Rollback()
                cnMessage.Close()
                Throw ex
            End Try

        Else
            ' Unrecognised database type: the configuration prompt is shown and the structure
            ' returned unfilled.
            MessageBox.Show("Please check configuration.")
        End If
        ' Same default-valued structure on the unrecognised-type path as the three-argument Load.
        Return sErrorMessage

    End Function

#End Region

#Region " Save Functions "

    ''' <summary>
    ''' Writes a complete record set from the structure in one transaction: the Trade-Net message,
    ''' then each status message in array order, then the header. It first copies the three parts
    ''' into this object's properties, and the writes read them back from there. Save deletes
    ''' nothing first; replacing an existing record set is what Update does.
    ''' </summary>
    Public Sub Save(ByVal sErrorMessage As structErrorMessage) Implements IErrorMessage.Save
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' These copies happen before any connection is opened. The properties therefore keep the
        ' new values even if the save fails and rolls back, and a later GetBusinessRules call sees
        ' them.
        msStatusMessage = sErrorMessage.StatusMessage
        msHeader = sErrorMessage.Header
        ' Assigned through the property while the other two use their fields. The setter only
        ' stores the value, so both routes have the same effect.
        TradeNetMessage = sErrorMessage.TradeNetMessage

        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim tnMessage As MySql.Data.MySqlClient.MySqlTransaction = Nothing
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim intCounter As Integer 'This increments the number of status messages in the array
            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage
            Try
                cnMessage.Open()
                ' One transaction covers every write below, so nothing from this call is committed
                ' unless all of them succeed.
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                ' The Trade-Net message is written first on the shared transaction, so a failure
                ' in a later status message or in the header undoes it.
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                ' An empty array runs 0 To -1, that is not at all, so only the Trade-Net message
                ' and the header are saved. A Nothing array makes Length throw a
                ' NullReferenceException, and the whole save is rolled back and rethrown.
                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    ' Every element is saved on the same transaction. With 3 elements, a failure
                    ' on the third rolls back the first two and the Trade-Net write.
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                hdMessage = New HeaderDC
                ' The header is written last, after every status message.
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' Commit makes all writes visible at once, and it must come before Close.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' Rollback when a transaction was begun, then close and rethrow. The properties
                ' set at the top still hold the rejected values.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try
            ''SQlExpress
        ElseIf strConnType = "SQLEXPRESS" Then
            ' Same order and single transaction on SqlClient. Its catch adds the message box with
            ' text looked up by error number.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim tnMessage As SqlClient.SqlTransaction = Nothing
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim intCounter As Integer 'This increments the number of status messages in the array
            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage
            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                ' Same loop rule as the MySQL branch: an empty array skips it, and a Nothing array
                ' throws and rolls back.
                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                hdMessage = New HeaderDC
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' Catalogue lookup by SQL Server error number, shown under the "Save Error
                ' Message" caption, or the generic text when the lookup yields nothing but spaces.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Save Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Save Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQLite
        ElseIf strConnType = "SQLite" Then
            ' SQLite branch. Unlike the SQLite branch of Update, Save keeps every write in one
            ' SQLite transaction, so a failure leaves nothing from this call committed.
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim tnMessage As SQLite.SQLiteTransaction = Nothing
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim intCounter As Integer 'This increments the number of status messages in the array

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage

            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                hdMessage = New HeaderDC
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' Single commit for the Trade-Net message, all status messages and the header.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Save Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try
        Else

            ' Unrecognised database type: nothing is written, but the properties were already
            ' overwritten at the top of the method.
            MessageBox.Show("Please check configuration.")

        End If

    End Sub

    ''' <summary>
    ''' Replaces a stored record set. It deletes the Trade-Net message, status messages and header
    ''' for the passed keys, then saves those parts from sErrorMessage. The deletes use the
    ''' parameters and the saves use the structure, so mismatched keys remove one record set and
    ''' write another. The key parameters are ByRef but are only read, so the caller's variables
    ''' never change. MySQL and SQL Server share one transaction across all six steps; SQLite
    ''' commits each step separately.
    ''' </summary>
    Public Sub Update(ByVal sErrorMessage As structErrorMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IErrorMessage.Update
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' As in Save, the properties take the new values before any connection opens and keep them
        ' even if the update fails.
        TradeNetMessage = sErrorMessage.TradeNetMessage
        msStatusMessage = sErrorMessage.StatusMessage
        msHeader = sErrorMessage.Header

        ''MySQL
        If strConnType = "MySQL" Then
            Dim intCounter As Integer

            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim tnMessage As MySql.Data.MySqlClient.MySqlTransaction = Nothing
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage

            Try
                cnMessage.Open()
                ' One transaction spans the three deletes and the three saves in this branch.
                tnMessage = cnMessage.BeginTransaction()

                'Delete records for Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                ' Removes the Trade-Net message for the passed keys on the shared transaction.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                tnMessageMessage = Nothing

                'Delete Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                ' Removes every status message of the key, whatever its message type.
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Delete Header based on Job_Number, CR_Number, and User_ID
                hdMessage = New HeaderDC
                ' The header delete receives the transaction. A failed save later rolls back the
                ' work done through this transaction, including this delete and the Trade-Net
                ' delete.
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                'Save Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                ' The saves read the properties filled from sErrorMessage at the top, not the key
                ' parameters.
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                ' Same loop rule as Save: an empty array saves no status messages, and a Nothing
                ' array throws and rolls back.
                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                'Save Header
                hdMessage = New HeaderDC
                ' Header written last, mirroring Save.
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' Committing here makes the delete-then-save replacement visible as a single
                ' change for the work done on this transaction.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' On a MySqlException the rollback covers the work done through this transaction,
                ' then the connection is closed and the exception rethrown.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            ' SqlClient branch with the same six steps in one transaction and the looked-up
            ' message box in its catch.
            Dim intCounter As Integer

            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim tnMessage As SqlClient.SqlTransaction = Nothing
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage

            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete records for Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                tnMessageMessage = Nothing

                'Delete Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Delete Header based on Job_Number, CR_Number, and User_ID
                hdMessage = New HeaderDC
                ' Header delete on the SqlTransaction, the last of the three deletes before the
                ' saves begin.
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                'Save Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                ' Status messages are saved in array order on the shared transaction.
                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                'Save Header
                hdMessage = New HeaderDC
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' Commit ends the single SQL Server transaction for all six steps.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As SqlClient.SqlException

                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' Catalogue lookup by error number under the "Update Error Message" caption, or
                ' the generic text for an empty lookup.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Update Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Update Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQLite
        ElseIf strConnType = "SQLite" Then
            ' In this branch each of the six steps runs in its own transaction: it commits, closes
            ' and reopens the connection before beginning the next. A failure rolls back only the
            ' step in progress and earlier steps stay committed. If the status-message save fails,
            ' the old record set is already deleted and the new Trade-Net message already stored.
            Dim intCounter As Integer

            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim tnMessage As SQLite.SQLiteTransaction = Nothing
            Dim cmdMessage As New SQLite.SQLiteCommand

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage

            Try

                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete records for Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                tnMessageMessage = Nothing

                ' Commit, Close and Open in this order: the transaction must end before Close, and
                ' the next BeginTransaction needs an open connection. The same connection object
                ' is reused for every step.
                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                ' Removes every status message for the keys, whatever their message type, in the
                ' second step.
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete Header based on Job_Number, CR_Number, and User_ID
                hdMessage = New HeaderDC
                ' Header delete on its own transaction, the last of the three delete steps.
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID)
                hdMessage = Nothing

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Save Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                ' The first save step. From here on the old record set has already been committed
                ' as deleted.
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                ' All status messages share this one transaction, so a failure among them rolls
                ' back only this step's saves.
                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Save Header
                hdMessage = New HeaderDC
                ' The header save is the last step and has its own transaction.
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' Final commit. Every step has now been committed separately.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException

                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Update Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' Rollback undoes only the work done on the transaction that was open when the
                ' failure happened, never an earlier committed step.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try
        Else
            ' Unrecognised database type: nothing is deleted or saved, though the properties were
            ' already overwritten.
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Same delete-then-save replacement as the four-key Update, with the Trade-Net and header
    ''' deletes narrowed by message type. The status-message delete still covers every message type
    ''' of the key. The saves write whatever the structure holds, without filtering by
    ''' strMessageType, and the key parameters are only read.
    ''' </summary>
    Public Sub Update(ByVal sErrorMessage As structErrorMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements IErrorMessage.Update
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        TradeNetMessage = sErrorMessage.TradeNetMessage
        msStatusMessage = sErrorMessage.StatusMessage
        msHeader = sErrorMessage.Header

        ''MySQL
        If strConnType = "MySQL" Then
            Dim intCounter As Integer

            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim tnMessage As MySql.Data.MySqlClient.MySqlTransaction = Nothing
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage

            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete records for Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                ' Type-narrowed Trade-Net delete on the shared transaction.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessageMessage = Nothing

                'Delete Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                ' No message type here, so status messages of every type for the key are removed.
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Delete Header based on Job_Number, CR_Number, and User_ID
                hdMessage = New HeaderDC
                ' Header delete narrowed by message type on the shared transaction.
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                'Save Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                ' Status messages from the structure are saved in array order, with the same empty
                ' and Nothing rules as Save.
                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                'Header
                hdMessage = New HeaderDC
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' Commit ends the single MySQL transaction for the whole replacement.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()
            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            Dim intCounter As Integer

            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim tnMessage As SqlClient.SqlTransaction = Nothing
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage

            Try
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete records for Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                ' SqlClient version of the type-narrowed Trade-Net delete.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessageMessage = Nothing

                'Delete Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                'Delete Header based on Job_Number, CR_Number, and User_ID
                hdMessage = New HeaderDC
                ' Type-narrowed header delete on the SqlTransaction.
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                'Save Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                'Save Header
                hdMessage = New HeaderDC
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' One commit for all six SQL Server steps.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SqlClient.SqlException

                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                ' Catalogue lookup by error number under the "Update Error Message" caption.
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Update Error Message")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Update Error Message")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try

            ''SQLite
        ElseIf strConnType = "SQLite" Then
            ' As in the other SQLite Update, each step commits, closes and reopens before the
            ' next, so only the failing step is rolled back.
            Dim intCounter As Integer

            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim tnMessage As SQLite.SQLiteTransaction = Nothing
            Dim cmdMessage As New SQLite.SQLiteCommand

            Dim hdMessage As IHeader
            Dim msMessage As IStatusMessage
            Dim tnMessageMessage As ITradeNetMessage

            Try

                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete records for Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                ' First SQLite step: the type-narrowed Trade-Net delete, committed on its own
                ' right after.
                tnMessageMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                tnMessageMessage = Nothing

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete Status_Message based on Job_Number, CR_Number, and User_ID
                msMessage = New StatusMessageDC
                msMessage.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                msMessage = Nothing

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Delete Header based on Job_Number, CR_Number, and User_ID
                hdMessage = New HeaderDC
                ' Type-narrowed header delete in its own transaction.
                hdMessage.Delete(tnMessage, strJobNumber, strCRNumber, strUserID, strMessageType)
                hdMessage = Nothing

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()
                'Save Trade_Net_Message
                tnMessageMessage = New TradeNetMessageDC
                ' The Trade-Net save starts only after the three deletes have been committed.
                tnMessageMessage.Save(tnMessage, TradeNetMessage)
                tnMessageMessage = Nothing

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                ' All status-message saves share this step's transaction.
                For intCounter = 0 To StatusMessage.Length - 1
                    msMessage = New StatusMessageDC
                    msMessage.Save(tnMessage, StatusMessage(intCounter))
                    msMessage = Nothing
                Next

                tnMessage.Commit()
                cnMessage.Close()
                cnMessage.Open()
                tnMessage = cnMessage.BeginTransaction()

                'Save Header
                hdMessage = New HeaderDC
                hdMessage.Save(tnMessage, Header)
                hdMessage = Nothing

                ' Final commit, for the header save.
                tnMessage.Commit()
                tnMessage = Nothing
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException

                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Update Error Message")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)

                ' Only the open step's transaction is rolled back, then the connection is closed
                ' and the exception rethrown.
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw exSQL
            Catch ex As Exception
                If tnMessage IsNot Nothing Then tnMessage.Rollback()
                tnMessage = Nothing
                cnMessage.Close()
                Throw ex
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

#End Region

#Region " LoadRecords Functions "

    ''' <summary>
    ''' Load the records requested based on the search criteria.
    ''' </summary>
    ''' <param name="strCRNumber">Customs Reference Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="strMessageType">Message Type</param>
    ''' <returns>Dataset containing all messages in grid format</returns>
    ''' <remarks></remarks>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IErrorMessage.LoadRecords
        ' Returns Trade-Net message rows, not the header rows that LoadProxy reads, for a
        ' reference, user and message type. Error handling matches LoadProxy: provider errors are
        ' shown where applicable, logged and swallowed, so the DataSet may come back without
        ' tables. Other exceptions are rethrown after Finally closes the connection.
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet

        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim daMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMessage)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' Reads TTEC_TED_TRADENET_MESSAGE with all three equality conditions, using
                    ' MySQL ?name placeholders.
                    .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                ' The MySqlException is swallowed after logging, so the caller gets dsReturn as
                ' Fill left it.
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim daMessage As New SqlClient.SqlDataAdapter(cmdMessage)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' The NOLOCK hint lets this read see Trade-Net rows from uncommitted
                    ' transactions.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' The caption differs from the Load captions, so the user can tell this query
                    ' failed.
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Load Records ErrorMessage")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Load Records ErrorMessage")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

        ElseIf strConnType = "SQLite" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim daMessage As New SQLite.SQLiteDataAdapter(cmdMessage)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' SQLite text matches the SQL Server statement without the hint.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Load Records ErrorMessage")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try
        Else
            ' Unrecognised database type: an empty DataSet is returned.
            MessageBox.Show("Please check configuration.")
        End If

        Return dsReturn
    End Function

    ''' <summary>
    ''' Load the records requested based on the search criteria.
    ''' </summary>
    ''' <param name="strCRNumber">Customs Reference Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="strMessageType">Message Type</param>
    ''' <param name="strMessageStatus">Message Status</param>
    ''' <returns>Dataset containing all messages in grid format</returns>
    ''' <remarks></remarks>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements IErrorMessage.LoadRecords
        ' Adds an equality filter on Message_Status to the three-argument LoadRecords, so all four
        ' values must match exactly and a NULL Message_Status never matches.
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet

        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim daMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMessage)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' MySQL accepts ?Message_Status directly after the equals sign, with no space.
                    .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                    .Parameters.Add("?Message_Status", strMessageStatus)

                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                ' Logged and swallowed, as in the other MySQL queries.
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

            ''SQL Express
        ElseIf strConnType = "SQLEXPRESS" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim daMessage As New SqlClient.SqlDataAdapter(cmdMessage)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' Four bound parameters with the NOLOCK hint, as in the other SQL Server
                    ' queries.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Load Records ErrorMessage")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Load Records ErrorMessage")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

        ElseIf strConnType = "SQLite" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim daMessage As New SQLite.SQLiteDataAdapter(cmdMessage)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' SQLite version of the four-condition query.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Load Records ErrorMessage")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try
        Else
            ' Unrecognised database type: no query, empty DataSet.
            MessageBox.Show("Please check configuration.")
        End If

        Return dsReturn
    End Function

    ''' <summary>
    ''' Load the records requested based on the search criteria.
    ''' </summary>
    ''' <param name="strCRNumber">Customs Reference Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="strMessageType">Message Type</param>
    ''' <param name="dteDateFrom">From Date</param>
    ''' <param name="dteDateTo">To Date</param>
    ''' <returns>Dataset containing all messages in grid format</returns>
    ''' <remarks></remarks>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements IErrorMessage.LoadRecords
        ' Filters Trade-Net messages by a Date_Received range widened to whole days, so the time
        ' of day in both arguments is ignored. The arguments are ByVal, so normalising them leaves
        ' the caller's values unchanged. A From day later than the To day gives an empty range and
        ' zero rows, not an error.
        Dim strConnType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet

        ''MySQL
        If strConnType = "MySQL" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New MySql.Data.MySqlClient.MySqlConnection(strConn)
            Dim cmdMessage As New MySql.Data.MySqlClient.MySqlCommand
            Dim daMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMessage)

            ' A From of day D at 14:30 becomes D 00:00:00, and a To of day E at 09:05 becomes E
            ' 23:59:59. The query then covers all of D through E, so a row received at E 18:00 is
            ' included.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' Both bounds are inclusive, using >= and <=.
                    .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Date_Received >= ?Date_From AND Date_Received <= ?Date_To)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                    ' The normalised DateTime values are bound as parameters and are not formatted
                    ' into the SQL text.
                    .Parameters.Add("?Date_From", dteDateFrom)
                    .Parameters.Add("?Date_To", dteDateTo)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As MySql.Data.MySqlClient.MySqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

            ''SQLExpress
        ElseIf strConnType = "SQLEXPRESS" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SqlClient.SqlConnection(strConn)
            Dim cmdMessage As New SqlClient.SqlCommand
            Dim daMessage As New SqlClient.SqlDataAdapter(cmdMessage)

            ' The same whole-day widening is repeated in each branch, so every provider receives
            ' identical bounds.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    ' Uses inclusive bounds on Date_Received with the NOLOCK hint.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Date_From", dteDateFrom)
                    .Parameters.AddWithValue("@Date_To", dteDateTo)
                End With
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SqlClient.SqlException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", CStr(exSQL.Number))
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Error Message - Database SQL General Error.  Error has been logged.", "Load Records ErrorMessage")
                Else
                    MessageBox.Show("Error Message - " & mstrErrorMessage, "Load Records ErrorMessage")

                End If

                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try

        ElseIf strConnType = "SQLite" Then
            Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strConnType, "")
            Dim cnMessage As New SQLite.SQLiteConnection(strConn)
            Dim cmdMessage As New SQLite.SQLiteCommand
            Dim daMessage As New SQLite.SQLiteDataAdapter(cmdMessage)

            ' Same whole-day widening for the SQLite query.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try
                cnMessage.Open()
                With cmdMessage
                    .Connection = cnMessage
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"

                    ' Here the parameters are built as SQLiteParameter objects and then added,
                    ' where the other SQLite queries use AddWithValue. Either way each value is
                    ' bound by name to an @ placeholder in the text.
                    Dim prmCRNumber As New SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                    Dim prmUserID As New SQLite.SQLiteParameter("@User_ID", strUserID)
                    Dim prmMessageType As New SQLite.SQLiteParameter("@Message_Type", strMessageType)

                    Dim prmdteFrom As New SQLite.SQLiteParameter("@Date_From", dteDateFrom)
                    Dim prmdteTo As New SQLite.SQLiteParameter("@Date_To", dteDateTo)

                    .Parameters.Add(prmCRNumber)
                    .Parameters.Add(prmUserID)
                    .Parameters.Add(prmMessageType)
                    .Parameters.Add(prmdteFrom)
                    .Parameters.Add(prmdteTo)

                End With
                ' Fill adds a table with zero rows when no message falls in the range.
                daMessage.Fill(dsReturn)
                cmdMessage = Nothing
                cnMessage.Close()

            Catch exSQL As SQLite.SQLiteException
                'Depending on your application you could perform some logic here.
                'For example, if you wanted to continue some processing in case of deadlock.
                MessageBox.Show("Error Message - " & exSQL.Message, "Load Records ErrorMessage")
                'Log only if error is not handled in Business Layer in Routine
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                ' The SQLiteException is shown with its own text, logged and swallowed, so the
                ' caller receives dsReturn.
                TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Catch ex As Exception
                Throw ex
            Finally
                cnMessage.Close()
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

        ' Returns the DataSet created at the top on every path that does not throw.
        Return dsReturn
    End Function

#End Region

End Class
