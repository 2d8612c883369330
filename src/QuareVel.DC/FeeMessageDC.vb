' Stores and reads a fee message, which is made of a trade net message, a header, a permit,
' licences and fee detail rows. The database is MySQL, SQL Server Express or SQLite, whichever
' type the registry reader reports. Each data method branches on that type string and repeats the
' same steps with that provider's connection, command and transaction classes. Load, Save, Delete
' and Update open one connection and one transaction, pass the transaction to the part components
' in a fixed order, and commit only after every part returns; any exception rolls back and is
' rethrown. The single-table queries instead log a provider error and return whatever the DataSet
' holds.
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
''' <summary>
''' FeeMessageDC is the data component for a fee message. A fee message is made of a trade net
''' message, a header, a permit, licences and fee details, and each part is handled by its own DC
''' class. The database type and connection string are read from CalnoRixRegReader on every call, so
''' a change applies to the next call. The class inherits MarshalByRefObject so that callers in
''' another application domain work on this instance by reference.
''' </summary>
Public Class FeeMessageDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IFeeMessage

#Region " Class Level Variables "

    ''' <summary>
    ''' Holds the user-facing text looked up for the most recent SQL Server error number. Only the
    ''' SQLEXPRESS handlers write it, each time clearing it and then assigning the lookup result. It
    ''' is read only to build the dialog text, so no method relies on it carrying state between
    ''' calls.
    ''' </summary>
    Private mstrErrorMessage As String
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validate.Validation

    ''' <summary>
    ''' Backing fields for the five parts of a fee message. Save and Update overwrite the trade net
    ''' message, header and fee detail from their argument. The permit and the licence array change
    ''' only through their properties. Load never writes any of these fields and returns a separate
    ''' structure instead.
    ''' </summary>
    Private msTradeNetMessage As QuareVel.Shared.Structures.structTradeNetMessage
    Private msHeader As QuareVel.Shared.Structures.structHeader
    Private msFeeMessageDetail As QuareVel.Shared.Structures.structFeeMessageDetail
    Private msPermit As QuareVel.Shared.Structures.structPermit
    ''' <summary>
    ''' Stays Nothing until the Licence property is set. Save reads its Length inside the
    ''' transaction, so calling Save on an instance whose Licence was never assigned throws after
    ''' the trade net message, header and permit are written, and the generic handler rolls all of
    ''' that back.
    ''' </summary>
    Private msLicence() As QuareVel.Shared.Structures.structLicence

#End Region

    ''' <summary>
    ''' Only clears the error text. Every part field keeps its default value, so a new instance has
    ''' a Nothing licence array and default structures until its properties are set.
    ''' </summary>
    Sub New()

        mstrErrorMessage = ""

    End Sub

    Public Property TradeNetMessage() As structTradeNetMessage Implements Interfaces.IFeeMessage.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal Value As structTradeNetMessage)
            msTradeNetMessage = Value
        End Set
    End Property

    Public Property Header() As structHeader Implements Interfaces.IFeeMessage.Header
        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property

    Public Property FeeMessageDetail() As structFeeMessageDetail Implements Interfaces.IFeeMessage.FeeMessageDetail
        Get
            Return msFeeMessageDetail
        End Get
        Set(ByVal Value As structFeeMessageDetail)
            msFeeMessageDetail = Value
        End Set
    End Property

    Public Property Permit() As structPermit Implements Interfaces.IFeeMessage.Permit
        Get
            Return msPermit
        End Get
        Set(ByVal Value As structPermit)
            msPermit = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored array itself, not a copy, and the setter keeps the caller's
    ''' array. Element changes the caller makes afterwards are therefore what Save will write.
    ''' </summary>
    Public Property Licence() As structLicence() Implements Interfaces.IFeeMessage.Licence
        Get
            Return msLicence
        End Get
        Set(ByVal Value() As structLicence)
            msLicence = Value
        End Set
    End Property

    ''' <summary>
    ''' Validation is given this instance, so it checks the current property values. After Save or
    ''' Update these are the argument's trade net message, header and fee detail, together with
    ''' whatever permit and licences were last assigned. Calling it before any property is set
    ''' validates default values.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements Interfaces.IFeeMessage.GetBusinessRules
        Return Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Reads every TTEC_TED_HEADER row for one CR number and user into a new DataSet, using
    ''' whichever provider the registry names. A DataSet is returned on every path that does not
    ''' throw. It is empty for an unrecognised provider, and empty or only partly filled when a
    ''' provider exception was logged and swallowed. Only exceptions that are not provider
    ''' exceptions reach the caller. No transaction is used for this single read.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IBaseInterface.LoadProxy

        ' The branch is chosen by comparing this value with "MySQL", "SQLEXPRESS" and "SQLite" in
        ' turn. Any other value reaches the configuration dialog at the end without touching a
        ' database.
        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        Dim ds As New DataSet
        ' These MySQL objects are declared for the whole method but created only in the MySQL
        ' branch; the SQL Server and SQLite branches declare their own locals.
        Dim myCommand As MySqlCommand
        Dim mySqlConnection As MySqlConnection
        Dim myDataAdapter As MySqlDataAdapter

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")

            mySqlConnection = New MySqlConnection(strConn)
            myCommand = New MySqlCommand
            myDataAdapter = New MySqlDataAdapter(myCommand)

            Try
                ' Open sits inside the Try, so a failed connection is handled like a failed query:
                ' the MySqlException is logged and swallowed and an empty DataSet comes back.
                mySqlConnection.Open()
                With myCommand

                    .Connection = mySqlConnection
                    ' CommandTimeout is in seconds, so the query may run for up to two minutes
                    ' before the provider gives up and raises an exception.
                    .CommandTimeout = 120

                    ' ?CR_Number and ?User_ID are the MySQL provider's parameter markers. The
                    ' values are bound rather than spliced into the text, so a quote inside a CR
                    ' number or user ID stays part of the value.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                ' Fill works on the connection already opened above and leaves it open. It adds
                ' one table named Table holding all matching rows; that table has no rows when
                ' nothing matches.
                myDataAdapter.Fill(ds)
                myCommand = Nothing
                mySqlConnection.Close()

            Catch y As MySqlException

                ' The detailed event log entry is written only for a Windows user in the built-in
                ' Administrators role; ErrorDatabase.LogException below runs for every user.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                ' Exit Try leaves the handler without rethrowing. Finally still closes the
                ' connection, and the method goes on to return ds as filled so far. This branch
                ' shows no dialog, unlike the SQL Server and SQLite branches.
                Exit Try

            Catch r As Exception

                ' Anything other than a MySqlException goes back to the caller after Finally has
                ' closed the connection.
                Throw r

            Finally
                ' Runs on both the success and failure paths; after the explicit Close on success,
                ' closing an already closed connection has no effect.
                mySqlConnection.Close()
            End Try

        ElseIf strDatabase = "SQLEXPRESS" Then

            ' Same read against SQL Server, with @ parameter markers and parameter types inferred
            ' by AddWithValue from the String arguments.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection1 As SqlConnection
            Dim myCommand1 As SqlCommand
            Dim myDataAdapter1 As SqlDataAdapter

            mySqlConnection1 = New SqlConnection(strConn)
            myCommand1 = New SqlCommand
            myDataAdapter1 = New SqlDataAdapter(myCommand1)

            Try
                mySqlConnection1.Open()
                With myCommand1

                    .Connection = mySqlConnection1
                    .CommandTimeout = 120

                    ' WITH(NOLOCK) makes SQL Server read without taking shared locks, so rows
                    ' written by transactions not yet committed can appear in the result; the
                    ' MySQL and SQLite queries carry no such hint.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySqlConnection1.Close()

            Catch x As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                ' The error number selects a message from the CalnoRixError lookup for SQLEXPRESS.
                ' When the lookup yields only blanks, the generic text is shown instead. For
                ' example, an error number with no entry shows the general error dialog, while one
                ' with an entry shows that entry after the Fee Message prefix.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Fee Message")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)
                ' As in the MySQL branch, the exception is swallowed after the dialog and logging,
                ' and the method returns the DataSet as filled so far.
                Exit Try

            Catch y As Exception

                Throw y

            Finally
                mySqlConnection1.Close()
            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite version of the same read, using @ markers; the connection string comes from
            ' the same registry reader, keyed by the SQLite type.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As SQLiteConnection
            Dim myCommand1 As SQLiteCommand
            Dim myDataAdapter1 As SQLiteDataAdapter

            mySQLiteConnection = New SQLiteConnection(strConn)
            myCommand1 = New SQLiteCommand
            myDataAdapter1 = New SQLiteDataAdapter(myCommand1)

            Try
                mySQLiteConnection.Open()
                With myCommand1

                    .Connection = mySQLiteConnection
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                ' Fill adds the matching header rows as one table; a SQLiteException from here or
                ' from Open is handled by the dialog-and-log path below.
                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySQLiteConnection.Close()

            Catch y As SQLiteException

                ' SQLite errors show the provider's own message text; there is no number-based
                ' lookup as in the SQL Server branch. Logging follows, and then the exception is
                ' swallowed.
                MessageBox.Show("Fee Message - " & y.Message, "Load Fee Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch r As Exception

                Throw r

            Finally
                mySQLiteConnection.Close()
            End Try
        Else

            ' Reached when the registry names no supported provider; nothing is queried and the
            ' empty DataSet created above is returned.
            MessageBox.Show("Please check configuration.")

        End If

        Return ds
    End Function

    ''' <summary>
    ''' Removes all five parts of one job in a single transaction, keyed by job number, CR number
    ''' and user ID. The order is trade net message, header, permit, licences, then fee detail. If
    ''' any step throws, the deletes already done are rolled back, the connection is closed and the
    ''' exception is rethrown, so either every part goes or none does. Unlike the single-table
    ''' reads, no error is swallowed here.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements Interfaces.IFeeMessage.Delete

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New MySqlConnection(strConn)
            ' Starts as Nothing so the handlers can tell whether BeginTransaction was reached; if
            ' Open fails it stays Nothing and Rollback is skipped.
            Dim mySqlTransaction As MySqlTransaction = Nothing
            Dim myCommand As New MySqlCommand

            Try

                mySqlConnection.Open()

                ' This method owns the transaction: it alone commits or rolls back, and only after
                ' all five part components have run against it.
                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                ' The three keys are passed unchanged to every part; this Delete passes no message
                ' type to any of them, unlike the four-argument Delete.
                objTradeNetMessage.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                ' Licences are removed through DeleteRecords rather than Delete, with the same
                ' three keys.
                objLicence.DeleteRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                ' Reaching Commit means every part delete returned without throwing; Commit makes
                ' all five deletes permanent together.
                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                ' Rollback is guarded because the exception may have come from Open or
                ' BeginTransaction, before any transaction existed.
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                ' Rethrown after rollback and close, so the caller decides how to report it; this
                ' branch shows no dialog first.
                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                ' Other exceptions, such as a non-provider exception raised inside a part
                ' component, take the same rollback and rethrow path but are not logged here.
                Throw y

            End Try

        ElseIf strDatabase = "SQLEXPRESS" Then

            ' Same steps and order on SQL Server; the part components receive a SqlTransaction
            ' instead of a MySqlTransaction.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New System.Data.SqlClient.SqlConnection(strConn)
            Dim mySqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing
            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                objTradeNetMessage.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objLicence.DeleteRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                ' The dialog is shown first and the exception is still rethrown afterwards. The
                ' caller receives it only once the user has dismissed the message, and the
                ' transaction is rolled back after the dialog closes.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Delete Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Delete Fee Message")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                ' If the failure came after BeginTransaction, this undoes every part deleted so
                ' far, so a partial delete is never committed.
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite version of the same five-part delete, also in one transaction with the same
            ' all-or-nothing rule.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As New SQLiteConnection(strConn)
            Dim mySQLiteTransaction As SQLiteTransaction = Nothing
            Dim myCommand As New SQLiteCommand

            Try

                mySQLiteConnection.Open()

                mySQLiteTransaction = mySQLiteConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                objTradeNetMessage.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objLicence.DeleteRecords(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySQLiteTransaction.Commit() '******** Commit Transaction ********
                mySQLiteTransaction = Nothing
                myCommand = Nothing
                mySQLiteConnection.Close()

            Catch x As SQLiteException

                ' SQLite shows the provider's own message text, then logs, rolls back and
                ' rethrows.
                MessageBox.Show("Fee Message - " & x.Message, "Delete Fee Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw x

            Catch y As Exception

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw y

            End Try
        Else

            ' With no recognised provider nothing is deleted and no exception is raised; only the
            ' dialog reports it.
            MessageBox.Show("Please check configuration.")

        End If

    End Sub

    ''' <summary>
    ''' Differs from the three-key Delete only in passing the message type to the trade net message
    ''' and header deletes. Permit, licences and fee detail are still deleted by job number, CR
    ''' number and user ID alone, so they are removed whatever message type is given. Transaction,
    ''' ordering and error handling are the same: all or nothing, with rollback and rethrow.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements Interfaces.IFeeMessage.Delete

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New MySqlConnection(strConn)
            Dim mySqlTransaction As MySqlTransaction = Nothing
            Dim myCommand As New MySqlCommand

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                ' Only this call and the header call receive strMessageType; the three that follow
                ' use the same keys as the three-argument Delete.
                objTradeNetMessage.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objLicence.DeleteRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                ' Commits the type-specific trade net message and header deletes together with the
                ' type-independent permit, licence and detail deletes.
                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLEXPRESS" Then

            ' SQL Server branch; again only the trade net message and header deletes carry the
            ' message type.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New System.Data.SqlClient.SqlConnection(strConn)
            Dim mySqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing
            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                objTradeNetMessage.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objLicence.DeleteRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Delete Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Delete Fee Message")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                ' Undoes every delete done so far when the transaction exists, so the job's parts
                ' stay intact after a failure.
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite branch of the message-type delete, with the same transaction and ordering.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As New SQLiteConnection(strConn)
            Dim mySQLiteTransaction As SQLiteTransaction = Nothing
            Dim myCommand As New SQLiteCommand

            Try

                mySQLiteConnection.Open()

                mySQLiteTransaction = mySQLiteConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                objTradeNetMessage.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objLicence.DeleteRecords(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySQLiteTransaction.Commit() '******** Commit Transaction ********
                mySQLiteTransaction = Nothing
                myCommand = Nothing
                mySQLiteConnection.Close()

            Catch x As SQLiteException

                MessageBox.Show("Fee Message - " & x.Message, "Delete Fee Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw x

            Catch y As Exception

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw y

            End Try
        Else

            ' Nothing is deleted for an unrecognised provider, and the call returns normally after
            ' the dialog.
            MessageBox.Show("Please check configuration.")

        End If

    End Sub

    ''' <summary>
    ''' Builds a fee message by reading each part in turn through one transaction on a fresh
    ''' connection, then commits. The result is a new structure; this instance's properties are
    ''' neither read nor changed. For an unrecognised provider a default structure comes back after
    ''' the dialog. Any exception is rolled back and rethrown, so a partly built structure never
    ''' reaches the caller.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structFeeMessage Implements Interfaces.IFeeMessage.Load

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        ' Starts as a default structure and each step below fills one part. The Licence array
        ' stays Nothing only on the unrecognised-provider path, since every provider branch sizes
        ' it with ReDim.
        Dim sFeeMessage As New structFeeMessage

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New MySqlConnection(strConn)
            Dim myCommand As New MySqlCommand
            Dim myDataAdapter As New MySqlDataAdapter(myCommand)
            Dim oDataRecord As DataRow

            Dim objDataSet As New DataSet
            Dim intX As Integer = 0
            Dim mySqlTransaction As MySqlTransaction = Nothing

            Try

                mySqlConnection.Open()

                ' A transaction is opened even though every step only reads, so all five parts are
                ' read under the same transaction and released together by Commit.
                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                ' Parts are read in the same order the deletes and saves use: trade net message,
                ' header, permit, licences, fee detail.
                sFeeMessage.TradeNetMessage = objTradeNetMessage.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                sFeeMessage.Header = objHeader.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                ' The permit is read through LoadFEEMSG rather than Load, with the same three
                ' keys.
                sFeeMessage.Permit = objPermit.LoadFEEMSG(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                ' Licences come back as a DataSet rather than structures. Only the first table is
                ' used, and each of its rows becomes one array element below.
                objDataSet = objLicence.LoadRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                ' ReDim takes an upper bound, hence Count - 1. For example, three rows give
                ' indices 0 to 2, while zero rows give an upper bound of -1, an empty array of
                ' length 0 rather than Nothing. If the DataSet has no tables, Tables(0) throws and
                ' the generic handler rolls back and rethrows.
                ReDim sFeeMessage.Licence(objDataSet.Tables(0).Rows.Count - 1)

                For Each oDataRecord In objDataSet.Tables(0).Rows
                    ' In the MySQL branch only IDNumber is copied, so each licence's CR number,
                    ' user ID, job number and sequence number keep their default values; the SQL
                    ' Server and SQLite branches copy all five columns. Convert.ToString turns a
                    ' database null into an empty string instead of throwing.
                    sFeeMessage.Licence(intX).IDNumber = Convert.ToString(oDataRecord("ID_Number"))
                    intX += 1
                Next

                objDataSet = Nothing

                intX = 0
                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                ' Fee detail is read last. An exception here still discards everything read above,
                ' because the handlers rethrow instead of returning sFeeMessage.
                sFeeMessage.FeeMessageDetail = objFeeMessageDetail.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                ' Commit ends the read transaction. The connection is closed explicitly because
                ' this method has no Finally block; the handlers close it themselves on failure.
                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlConnection.Close()

            Catch x As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)
                objDataSet = Nothing
                ' Guarded because Open or BeginTransaction may have failed before a transaction
                ' existed; otherwise the transaction is rolled back before the connection closes.
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                ' Rethrown after cleanup; unlike the single-table reads, Load never swallows a
                ' provider error.
                Throw x

            Catch y As Exception

                objDataSet = Nothing
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLEXPRESS" Then

            ' SQL Server branch of the same read, with identical part order and transaction
            ' handling.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New SqlConnection(strConn)
            Dim myCommand As New SqlCommand
            Dim myDataAdapter As New SqlDataAdapter(myCommand)
            Dim oDataRecord As DataRow


            Dim objDataSet As New DataSet
            Dim intX As Integer = 0

            Dim mySqlTransaction As SqlTransaction = Nothing

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                sFeeMessage.TradeNetMessage = objTradeNetMessage.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                sFeeMessage.Header = objHeader.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                sFeeMessage.Permit = objPermit.LoadFEEMSG(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objDataSet = objLicence.LoadRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                ReDim sFeeMessage.Licence(objDataSet.Tables(0).Rows.Count - 1)
                For Each oDataRecord In objDataSet.Tables(0).Rows
                    ' All five licence columns are copied here, each read by column name. A column
                    ' missing from the returned table makes the indexer throw ArgumentException,
                    ' which the generic handler rolls back and rethrows.
                    sFeeMessage.Licence(intX).CRNumber = Convert.ToString(oDataRecord("CR_Number"))
                    sFeeMessage.Licence(intX).UserID = Convert.ToString(oDataRecord("User_ID"))
                    sFeeMessage.Licence(intX).JobNumber = Convert.ToString(oDataRecord("Job_Number"))
                    sFeeMessage.Licence(intX).SequenceNumber = Convert.ToString(oDataRecord("Sequence_Number"))
                    sFeeMessage.Licence(intX).IDNumber = Convert.ToString(oDataRecord("ID_Number"))
                    intX += 1
                Next

                objDataSet = Nothing

                intX = 0
                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                sFeeMessage.FeeMessageDetail = objFeeMessageDetail.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                ' All parts have been read by this point; the commit releases the transaction
                ' before the structure is returned.
                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlConnection.Close()

            Catch x As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                ' The dialog uses the looked-up text when there is one, otherwise the generic
                ' text. The exception is then logged, rolled back and rethrown rather than
                ' swallowed.
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Fee Message")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)
                objDataSet = Nothing
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                objDataSet = Nothing
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite branch, matching the SQL Server branch, including the five-column licence
            ' copy.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As New SQLiteConnection(strConn)
            Dim myCommand As New SQLiteCommand
            Dim myDataAdapter As New SQLiteDataAdapter(myCommand)
            Dim oDataRecord As DataRow
            Dim objDataSet As New DataSet
            Dim intX As Integer = 0

            Dim mySQLiteTransaction As SQLiteTransaction = Nothing

            Try

                mySQLiteConnection.Open()

                mySQLiteTransaction = mySQLiteConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                sFeeMessage.TradeNetMessage = objTradeNetMessage.Load(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                sFeeMessage.Header = objHeader.Load(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                sFeeMessage.Permit = objPermit.LoadFEEMSG(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objDataSet = objLicence.LoadRecords(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                ReDim sFeeMessage.Licence(objDataSet.Tables(0).Rows.Count - 1)
                For Each oDataRecord In objDataSet.Tables(0).Rows
                    sFeeMessage.Licence(intX).CRNumber = Convert.ToString(oDataRecord("CR_Number"))
                    sFeeMessage.Licence(intX).UserID = Convert.ToString(oDataRecord("User_ID"))
                    sFeeMessage.Licence(intX).JobNumber = Convert.ToString(oDataRecord("Job_Number"))
                    sFeeMessage.Licence(intX).SequenceNumber = Convert.ToString(oDataRecord("Sequence_Number"))
                    sFeeMessage.Licence(intX).IDNumber = Convert.ToString(oDataRecord("ID_Number"))
                    intX += 1
                Next

                objDataSet = Nothing

                intX = 0
                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                sFeeMessage.FeeMessageDetail = objFeeMessageDetail.Load(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySQLiteTransaction.Commit() '******** Commit Transaction ********
                mySQLiteConnection.Close()

            Catch x As SQLiteException

                ' SQLite reports its own message text before the same log, rollback and rethrow
                ' steps.
                MessageBox.Show("Fee Message - " & x.Message, "Load Fee Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)
                objDataSet = Nothing
                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteConnection.Close()

                Throw x

            Catch y As Exception

                objDataSet = Nothing
                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteConnection.Close()

                Throw y

            End Try
        Else

            ' No connection is made; the default structure created above is returned after the
            ' dialog.
            MessageBox.Show("Please check configuration.")

        End If

        ' Returned on every path that does not throw; only on the unrecognised-provider path is it
        ' still the default structure.
        Return sFeeMessage
    End Function

    ''' <summary>
    ''' Same as the three-key Load except that the message type narrows the trade net message and
    ''' header reads. Permit, licences and fee detail are still read by job number, CR number and
    ''' user ID only. As in that Load, the MySQL branch copies only IDNumber for each licence, and
    ''' any exception is rolled back and rethrown.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structFeeMessage Implements Interfaces.IFeeMessage.Load

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        Dim sFeeMessage As New QuareVel.Shared.Structures.structFeeMessage

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New MySqlConnection(strConn)
            Dim myCommand As New MySqlCommand
            Dim myDataAdapter As New MySqlDataAdapter(myCommand)
            Dim oDataRecord As DataRow


            Dim objDataSet As New DataSet
            Dim intX As Integer = 0
            Dim mySqlTransaction As MySqlTransaction = Nothing

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                ' Only this read and the header read receive strMessageType.
                sFeeMessage.TradeNetMessage = objTradeNetMessage.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                sFeeMessage.Header = objHeader.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                sFeeMessage.Permit = objPermit.LoadFEEMSG(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objDataSet = objLicence.LoadRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                ' Same sizing rule as in the other Load: an empty licence table gives a
                ' zero-length array, and N rows give indices 0 to N - 1.
                ReDim sFeeMessage.Licence(objDataSet.Tables(0).Rows.Count - 1)
                For Each oDataRecord In objDataSet.Tables(0).Rows
                    sFeeMessage.Licence(intX).IDNumber = Convert.ToString(oDataRecord("ID_Number"))
                    intX += 1
                Next

                objDataSet = Nothing

                intX = 0
                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                sFeeMessage.FeeMessageDetail = objFeeMessageDetail.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlConnection.Close()

            Catch x As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)
                objDataSet = Nothing
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                objDataSet = Nothing
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLEXPRESS" Then

            ' SQL Server branch; the message type again reaches only the trade net message and
            ' header reads.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New System.Data.SqlClient.SqlConnection(strConn)
            Dim myCommand As New System.Data.SqlClient.SqlCommand
            Dim myDataAdapter As New System.Data.SqlClient.SqlDataAdapter(myCommand)
            Dim oDataRecord As DataRow

            Dim objDataSet As New DataSet
            Dim intX As Integer = 0

            Dim mySqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                sFeeMessage.TradeNetMessage = objTradeNetMessage.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                sFeeMessage.Header = objHeader.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                sFeeMessage.Permit = objPermit.LoadFEEMSG(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objDataSet = objLicence.LoadRecords(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                ReDim sFeeMessage.Licence(objDataSet.Tables(0).Rows.Count - 1)
                For Each oDataRecord In objDataSet.Tables(0).Rows
                    sFeeMessage.Licence(intX).CRNumber = Convert.ToString(oDataRecord("CR_Number"))
                    sFeeMessage.Licence(intX).UserID = Convert.ToString(oDataRecord("User_ID"))
                    sFeeMessage.Licence(intX).JobNumber = Convert.ToString(oDataRecord("Job_Number"))
                    sFeeMessage.Licence(intX).SequenceNumber = Convert.ToString(oDataRecord("Sequence_Number"))
                    sFeeMessage.Licence(intX).IDNumber = Convert.ToString(oDataRecord("ID_Number"))
                    intX += 1
                Next

                objDataSet = Nothing

                intX = 0
                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                sFeeMessage.FeeMessageDetail = objFeeMessageDetail.Load(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlConnection.Close()

            Catch x As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Fee Message")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)
                objDataSet = Nothing
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                objDataSet = Nothing
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite branch, with the same part order and five-column licence copy as the SQL
            ' Server branch.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As New SQLiteConnection(strConn)
            Dim myCommand As New SQLiteCommand
            Dim myDataAdapter As New SQLiteDataAdapter(myCommand)
            Dim oDataRecord As DataRow


            Dim objDataSet As New DataSet
            Dim intX As Integer = 0

            Dim mySQLiteTransaction As SQLiteTransaction = Nothing

            Try

                mySQLiteConnection.Open()

                mySQLiteTransaction = mySQLiteConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                sFeeMessage.TradeNetMessage = objTradeNetMessage.Load(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                sFeeMessage.Header = objHeader.Load(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                sFeeMessage.Permit = objPermit.LoadFEEMSG(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objPermit = Nothing

                Dim objLicence As Interfaces.ILicence = New LicenceDC
                objDataSet = objLicence.LoadRecords(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objLicence = Nothing

                ReDim sFeeMessage.Licence(objDataSet.Tables(0).Rows.Count - 1)
                For Each oDataRecord In objDataSet.Tables(0).Rows
                    sFeeMessage.Licence(intX).CRNumber = Convert.ToString(oDataRecord("CR_Number"))
                    sFeeMessage.Licence(intX).UserID = Convert.ToString(oDataRecord("User_ID"))
                    sFeeMessage.Licence(intX).JobNumber = Convert.ToString(oDataRecord("Job_Number"))
                    sFeeMessage.Licence(intX).SequenceNumber = Convert.ToString(oDataRecord("Sequence_Number"))
                    sFeeMessage.Licence(intX).IDNumber = Convert.ToString(oDataRecord("ID_Number"))
                    intX += 1
                Next

                objDataSet = Nothing

                intX = 0
                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                sFeeMessage.FeeMessageDetail = objFeeMessageDetail.Load(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                mySQLiteTransaction.Commit() '******** Commit Transaction ********
                mySQLiteConnection.Close()

            Catch x As SQLiteException

                MessageBox.Show("Fee Message - " & x.Message, "Load Fee Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)
                objDataSet = Nothing
                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteConnection.Close()

                Throw x

            Catch y As Exception

                objDataSet = Nothing
                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteConnection.Close()

                Throw y

            End Try
        Else

            MessageBox.Show("Please check configuration.")

        End If

        Return sFeeMessage
    End Function

    ''' <summary>
    ''' Writes a fee message in one transaction, in the order trade net message, header, permit,
    ''' licences, fee detail. Only the trade net message, header and fee detail come from the
    ''' argument. The permit and licences are taken from this instance, so Permit and Licence must
    ''' be set beforehand; the argument's own permit and licences are not used. Any exception, from
    ''' a provider or a part component, rolls everything back and is rethrown.
    ''' </summary>
    Public Sub Save(ByVal sFeeMessage As QuareVel.Shared.Structures.structFeeMessage) Implements Interfaces.IFeeMessage.Save

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        ' These assignments run before the provider check and outside any Try, so the instance
        ' keeps the new values even if the save then fails or no provider matches.
        Me.TradeNetMessage = sFeeMessage.TradeNetMessage
        Me.Header = sFeeMessage.Header
        Me.FeeMessageDetail = sFeeMessage.FeeMessageDetail

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New MySqlConnection(strConn)
            Dim mySqlTransaction As MySqlTransaction = Nothing
            Dim myCommand As New MySqlCommand

            Try

                mySqlConnection.Open()

                ' As in Delete, this method owns the transaction; the part components only write
                ' through it.
                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                objTradeNetMessage.Save(mySqlTransaction, Me.TradeNetMessage)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Save(mySqlTransaction, Me.Header)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                ' Me.Permit is whatever was last assigned through the Permit property, not
                ' sFeeMessage.Permit; a never-assigned permit is passed as its default value.
                objPermit.Save(mySqlTransaction, Me.Permit)
                objPermit = Nothing

                ' One LicenceDC is created per element, so a three-element array gives calls for
                ' indices 0, 1 and 2. For an empty array, 0 To Length - 1 runs zero times, so no
                ' licences are written and the rest still commits. A Nothing array makes Length
                ' throw, which rolls back the three parts already written.
                For intCount As Integer = 0 To Licence.Length - 1
                    Dim objLicence As Interfaces.ILicence = New LicenceDC
                    objLicence.Save(mySqlTransaction, Me.Licence(intCount))
                    objLicence = Nothing
                Next

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                ' The fee detail is saved last, so a failure here also rolls back the trade net
                ' message, header, permit and licence writes.
                objFeeMessageDetail.Save(mySqlTransaction, Me.FeeMessageDetail)
                objFeeMessageDetail = Nothing

                ' Commit happens only after the fee detail save returns, making all parts
                ' permanent together.
                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                ' Undoes every part saved so far in this call; guarded because the failure may
                ' have happened before BeginTransaction.
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLEXPRESS" Then

            ' SQL Server branch, with the same order and the same reliance on Me.Permit and
            ' Me.Licence.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New System.Data.SqlClient.SqlConnection(strConn)
            Dim mySqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing
            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                objTradeNetMessage.Save(mySqlTransaction, Me.TradeNetMessage)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Save(mySqlTransaction, Me.Header)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Save(mySqlTransaction, Me.Permit)
                objPermit = Nothing

                For intCount As Integer = 0 To Licence.Length - 1
                    Dim objLicence As Interfaces.ILicence = New LicenceDC
                    objLicence.Save(mySqlTransaction, Me.Licence(intCount))
                    objLicence = Nothing
                Next

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Save(mySqlTransaction, Me.FeeMessageDetail)
                objFeeMessageDetail = Nothing

                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                ' Same error-number lookup and dialog as elsewhere, titled for saving. The
                ' exception is rethrown after the rollback below.
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Save Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Save Fee Message")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite branch, also saving the permit and licences from this instance rather than
            ' from the argument.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As New SQLiteConnection(strConn)
            Dim mySQLiteTransaction As SQLiteTransaction = Nothing
            Dim myCommand As New SQLiteCommand

            Try

                mySQLiteConnection.Open()

                mySQLiteTransaction = mySQLiteConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC()
                objTradeNetMessage.Save(mySQLiteTransaction, Me.TradeNetMessage)
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Save(mySQLiteTransaction, Me.Header)
                objHeader = Nothing

                Dim objPermit As Interfaces.IPermit = New PermitDC
                objPermit.Save(mySQLiteTransaction, Me.Permit)
                objPermit = Nothing

                For intCount As Integer = 0 To Licence.Length - 1
                    Dim objLicence As Interfaces.ILicence = New LicenceDC
                    objLicence.Save(mySQLiteTransaction, Me.Licence(intCount))
                    objLicence = Nothing
                Next

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Save(mySQLiteTransaction, Me.FeeMessageDetail)
                objFeeMessageDetail = Nothing

                mySQLiteTransaction.Commit() '******** Commit Transaction ********
                mySQLiteTransaction = Nothing
                myCommand = Nothing
                mySQLiteConnection.Close()

            Catch x As SQLiteException

                ' SQLite's own message text is shown before logging, rollback and rethrow.
                MessageBox.Show("Fee Message - " & x.Message, "Save Fee Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw x

            Catch y As Exception

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw y

            End Try
        Else

            ' Nothing is written, but the three properties assigned at the top of Save keep the
            ' argument's values.
            MessageBox.Show("Please check configuration.")

        End If

    End Sub

    ''' <summary>
    ''' Replaces the trade net message, header and fee detail of a job by deleting them and saving
    ''' the values from the argument, all in one transaction, so a failed save restores the deleted
    ''' rows. Deletion is keyed by the three parameters with message type fixed to FEEMSG, while the
    ''' new rows carry whatever keys the argument structures hold. Permit and licences are neither
    ''' deleted nor saved. The ByRef parameters are never assigned, so the caller's variables are
    ''' unchanged.
    ''' </summary>
    Public Sub Update(ByVal sFeeMessage As QuareVel.Shared.Structures.structFeeMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, _
         ByRef strUserID As String) Implements Interfaces.IFeeMessage.Update

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        ' The same three properties as in Save are overwritten here. The permit and licence
        ' properties are left as they were, because Update never writes those parts.
        Me.TradeNetMessage = sFeeMessage.TradeNetMessage
        Me.Header = sFeeMessage.Header
        Me.FeeMessageDetail = sFeeMessage.FeeMessageDetail

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New MySqlConnection(strConn)
            Dim mySqlTransaction As MySqlTransaction = Nothing
            Dim myCommand As New MySqlCommand

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                ' Deletes run before the saves; in the opposite order, with matching keys, these
                ' deletes would remove the rows just written. The message type is fixed to FEEMSG
                ' for the trade net message and header, and the fee detail delete takes no message
                ' type.
                objTradeNetMessage.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, "FEEMSG")
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, "FEEMSG")
                objHeader = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                objTradeNetMessage = New TradeNetMessageDC()
                ' The saves use this instance's properties, set from sFeeMessage at the start of
                ' Update, so the new rows carry the keys inside those structures rather than the
                ' ByRef parameters.
                objTradeNetMessage.Save(mySqlTransaction, Me.TradeNetMessage)
                objTradeNetMessage = Nothing

                objHeader = New HeaderDC
                objHeader.Save(mySqlTransaction, Me.Header)
                objHeader = Nothing

                objFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Save(mySqlTransaction, Me.FeeMessageDetail)
                objFeeMessageDetail = Nothing

                ' Commit makes the delete and the re-insert permanent together; a failure in any
                ' save before this point restores the deleted rows through the rollback.
                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                ' Guarded for failures in Open or BeginTransaction; otherwise this restores the
                ' rows deleted at the start of the transaction.
                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLEXPRESS" Then

            ' SQL Server branch: the same delete-then-save sequence with FEEMSG fixed as the
            ' message type.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection As New System.Data.SqlClient.SqlConnection(strConn)
            Dim mySqlTransaction As System.Data.SqlClient.SqlTransaction = Nothing
            Dim myCommand As New System.Data.SqlClient.SqlCommand

            Try

                mySqlConnection.Open()

                mySqlTransaction = mySqlConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                objTradeNetMessage.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, "FEEMSG")
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID, "FEEMSG")
                objHeader = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySqlTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                objTradeNetMessage = New TradeNetMessageDC()
                objTradeNetMessage.Save(mySqlTransaction, Me.TradeNetMessage)
                objTradeNetMessage = Nothing

                objHeader = New HeaderDC
                objHeader.Save(mySqlTransaction, Me.Header)
                objHeader = Nothing

                objFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Save(mySqlTransaction, Me.FeeMessageDetail)
                objFeeMessageDetail = Nothing

                mySqlTransaction.Commit() '******** Commit Transaction ********
                mySqlTransaction = Nothing
                myCommand = Nothing
                mySqlConnection.Close()

            Catch x As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                ' The dialog title names the update; after it, the transaction is rolled back and
                ' the exception rethrown.
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Update Fee Message")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Update Fee Message")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw x

            Catch y As Exception

                If mySqlTransaction IsNot Nothing Then mySqlTransaction.Rollback() '******** Rollback Transaction ********
                mySqlTransaction = Nothing
                mySqlConnection.Close()

                Throw y

            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite branch of the same delete-then-save sequence in one transaction.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As New SQLiteConnection(strConn)
            Dim mySQLiteTransaction As SQLiteTransaction = Nothing
            Dim myCommand As New SQLiteCommand

            Try

                mySQLiteConnection.Open()

                mySQLiteTransaction = mySQLiteConnection.BeginTransaction() '******** Begin Transaction ********

                Dim objTradeNetMessage As Interfaces.ITradeNetMessage = New TradeNetMessageDC
                objTradeNetMessage.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID, "FEEMSG")
                objTradeNetMessage = Nothing

                Dim objHeader As Interfaces.IHeader = New HeaderDC
                objHeader.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID, "FEEMSG")
                objHeader = Nothing

                Dim objFeeMessageDetail As Interfaces.IFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Delete(mySQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                objFeeMessageDetail = Nothing

                objTradeNetMessage = New TradeNetMessageDC()
                objTradeNetMessage.Save(mySQLiteTransaction, Me.TradeNetMessage)
                objTradeNetMessage = Nothing

                objHeader = New HeaderDC
                objHeader.Save(mySQLiteTransaction, Me.Header)
                objHeader = Nothing

                objFeeMessageDetail = New FeeMessageDetailDC
                objFeeMessageDetail.Save(mySQLiteTransaction, Me.FeeMessageDetail)
                objFeeMessageDetail = Nothing

                mySQLiteTransaction.Commit() '******** Commit Transaction ********
                mySQLiteTransaction = Nothing
                myCommand = Nothing
                mySQLiteConnection.Close()

            Catch x As SQLiteException

                MessageBox.Show("Fee Message - " & x.Message, "Update Fee Message")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(x)
                End If

                ErrorDatabase.LogException(x)

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw x

            Catch y As Exception

                If mySQLiteTransaction IsNot Nothing Then mySQLiteTransaction.Rollback() '******** Rollback Transaction ********
                mySQLiteTransaction = Nothing
                mySQLiteConnection.Close()

                Throw y

            End Try
        Else

            ' No rows are deleted or saved for an unrecognised provider, though the three
            ' properties already hold the argument's values.
            MessageBox.Show("Please check configuration.")

        End If

    End Sub

    ''' <summary>
    ''' Reads the TTEC_TED_TRADENET_MESSAGE rows matching a CR number, user ID and message type into
    ''' a new DataSet. No job number filter is applied, so rows from every job of that CR number and
    ''' user are returned. Error handling matches LoadProxy: a provider exception is logged and
    ''' swallowed and the DataSet is returned as filled, while other exceptions propagate after the
    ''' connection closes.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet Implements Interfaces.IFeeMessage.LoadRecords

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        Dim ds As New DataSet
        Dim myCommand As MySqlCommand
        Dim mySqlConnection As MySqlConnection
        Dim myDataAdapter As MySqlDataAdapter

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")

            mySqlConnection = New MySqlConnection(strConn)
            myCommand = New MySqlCommand
            myDataAdapter = New MySqlDataAdapter(myCommand)

            Try
                mySqlConnection.Open()
                With myCommand

                    .Connection = mySqlConnection
                    .CommandTimeout = 120

                    ' All three filters are equality tests joined by AND, with no wildcard, so a
                    ' partial message type matches only rows holding exactly that value.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                End With

                myDataAdapter.Fill(ds)
                myCommand = Nothing
                mySqlConnection.Close()

            Catch y As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                ' Swallowed as in LoadProxy; callers see an empty or partial DataSet and no
                ' exception.
                Exit Try

            Catch r As Exception

                Throw r

            Finally
                mySqlConnection.Close()
            End Try
        ElseIf strDatabase = "SQLEXPRESS" Then

            ' SQL Server branch of the same three-filter read.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection1 As SqlConnection
            Dim myCommand1 As SqlCommand
            Dim myDataAdapter1 As SqlDataAdapter

            mySqlConnection1 = New SqlConnection(strConn)
            myCommand1 = New SqlCommand
            myDataAdapter1 = New SqlDataAdapter(myCommand1)

            Try
                mySqlConnection1.Open()
                With myCommand1

                    .Connection = mySqlConnection1
                    .CommandTimeout = 120

                    ' Reads with NOLOCK as in LoadProxy, so uncommitted trade net message rows,
                    ' for example ones written by a Save still in progress on another connection,
                    ' can appear.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySqlConnection1.Close()

            Catch y As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", y.Number.ToString)

                ' Looked-up text or the generic text is shown under the Load Records title, then
                ' the error is logged and swallowed.
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Records FeeMessage")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Records FeeMessage")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch z As Exception

                Throw z

            Finally
                mySqlConnection1.Close()
            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite branch of the same three-filter read.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As SQLiteConnection
            Dim myCommand1 As SQLiteCommand
            Dim myDataAdapter1 As SQLiteDataAdapter

            mySQLiteConnection = New SQLiteConnection(strConn)
            myCommand1 = New SQLiteCommand
            myDataAdapter1 = New SQLiteDataAdapter(myCommand1)

            Try
                mySQLiteConnection.Open()
                With myCommand1

                    .Connection = mySQLiteConnection
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySQLiteConnection.Close()

            Catch y As SQLiteException

                ' SQLite's own message text is shown, then the error is logged and swallowed like
                ' in the other branches.
                MessageBox.Show("Fee Message - " & y.Message, "Load Records FeeMessage")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch z As Exception

                Throw z

            Finally
                mySQLiteConnection.Close()
            End Try
        Else

            MessageBox.Show("Please check configuration.")

        End If

        ' Returned on every non-throwing path: empty for an unrecognised provider, empty or
        ' partial after a swallowed provider error.
        Return ds
    End Function

    ''' <summary>
    ''' Same as the three-argument LoadRecords with an extra equality filter on Message_Status, so
    ''' only rows whose status equals strMessageStatus are returned. Errors are handled the same
    ''' way: provider exceptions are logged and swallowed, others are rethrown.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As System.Data.DataSet Implements Interfaces.IFeeMessage.LoadRecords

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        Dim ds As New DataSet
        Dim myCommand As MySqlCommand
        Dim mySqlConnection As MySqlConnection
        Dim myDataAdapter As MySqlDataAdapter

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")

            mySqlConnection = New MySqlConnection(strConn)
            myCommand = New MySqlCommand
            myDataAdapter = New MySqlDataAdapter(myCommand)

            Try
                mySqlConnection.Open()
                With myCommand

                    .Connection = mySqlConnection
                    .CommandTimeout = 120

                    ' There is no way to skip the status test here; rows of all statuses come from
                    ' the three-argument LoadRecords.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                    .Parameters.Add("?Message_Status", strMessageStatus)
                End With

                myDataAdapter.Fill(ds)
                myCommand = Nothing
                mySqlConnection.Close()

            Catch y As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch r As Exception

                Throw r

            Finally
                mySqlConnection.Close()
            End Try
        ElseIf strDatabase = "SQLEXPRESS" Then

            ' SQL Server branch with the status filter, again read WITH(NOLOCK).
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection1 As SqlConnection
            Dim myCommand1 As SqlCommand
            Dim myDataAdapter1 As SqlDataAdapter

            mySqlConnection1 = New SqlConnection(strConn)
            myCommand1 = New SqlCommand
            myDataAdapter1 = New SqlDataAdapter(myCommand1)

            Try
                mySqlConnection1.Open()
                With myCommand1

                    .Connection = mySqlConnection1
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                End With

                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySqlConnection1.Close()

            Catch y As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", y.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Records FeeMessage")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Records FeeMessage")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch z As Exception

                Throw z

            Finally
                mySqlConnection1.Close()
            End Try

        ElseIf strDatabase = "SQLite" Then

            ' SQLite branch with the status filter.
            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As SQLiteConnection
            Dim myCommand1 As SQLiteCommand
            Dim myDataAdapter1 As SQLiteDataAdapter

            mySQLiteConnection = New SQLiteConnection(strConn)
            myCommand1 = New SQLiteCommand
            myDataAdapter1 = New SQLiteDataAdapter(myCommand1)

            Try
                mySQLiteConnection.Open()
                With myCommand1

                    .Connection = mySQLiteConnection
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                End With

                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySQLiteConnection.Close()

            Catch y As SQLiteException

                MessageBox.Show("Fee Message - " & y.Message, "Load Records FeeMessage")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch z As Exception

                Throw z

            Finally
                mySQLiteConnection.Close()
            End Try
        Else

            MessageBox.Show("Please check configuration.")

        End If

        ' As in the other reads, a swallowed provider error leaves this DataSet empty or partial
        ' rather than raising.
        Return ds
    End Function

    ''' <summary>
    ''' Filters by CR number, user ID, message type and a Date_Received range that covers whole
    ''' days. Both dates are widened to day bounds before the query runs, in every provider branch.
    ''' Errors follow the other single-table reads: provider exceptions are logged and swallowed,
    ''' others propagate.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet Implements Interfaces.IFeeMessage.LoadRecords

        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        Dim ds As New DataSet
        Dim myCommand As MySqlCommand
        Dim mySqlConnection As MySqlConnection
        Dim myDataAdapter As MySqlDataAdapter

        If strDatabase = "MySQL" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")

            mySqlConnection = New MySqlConnection(strConn)
            myCommand = New MySqlCommand
            myDataAdapter = New MySqlDataAdapter(myCommand)

            ' Rebuilding each Date keeps only its year, month and day: the from bound becomes
            ' 00:00:00 and the to bound 23:59:59 of their own days, with milliseconds zero. For
            ' example, a from value at 14:30 and a to value at 09:15 the next day become 00:00:00
            ' of the first day and 23:59:59 of the second, covering two whole days. If from falls
            ' on a later day than to, the range is empty and no rows return.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try
                mySqlConnection.Open()
                With myCommand

                    .Connection = mySqlConnection
                    .CommandTimeout = 120

                    ' The >= and <= comparisons make both bounds inclusive, so rows stamped
                    ' exactly 00:00:00 on the first day or 23:59:59 on the last day are returned.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Date_Received >= ?Date_From AND Date_Received <= ?Date_To)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                    ' The bounds are bound as Date values, so the provider sends them as
                    ' date-times rather than text formatted by the current culture.
                    .Parameters.Add("?Date_From", dteDateFrom)
                    .Parameters.Add("?Date_To", dteDateTo)

                End With

                myDataAdapter.Fill(ds)
                myCommand = Nothing
                mySqlConnection.Close()

            Catch y As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch r As Exception

                Throw r

            Finally
                mySqlConnection.Close()
            End Try
        ElseIf strDatabase = "SQLEXPRESS" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySqlConnection1 As SqlConnection
            Dim myCommand1 As SqlCommand
            Dim myDataAdapter1 As SqlDataAdapter

            mySqlConnection1 = New SqlConnection(strConn)
            myCommand1 = New SqlCommand
            myDataAdapter1 = New SqlDataAdapter(myCommand1)

            ' Same widening as the MySQL branch, done before the connection opens.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try
                mySqlConnection1.Open()
                With myCommand1

                    .Connection = mySqlConnection1
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    ' AddWithValue infers a DateTime parameter from the Date value, so no
                    ' culture-specific text formatting is involved.
                    .Parameters.AddWithValue("@Date_From", dteDateFrom)
                    .Parameters.AddWithValue("@Date_To", dteDateTo)

                End With

                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySqlConnection1.Close()

            Catch y As System.Data.SqlClient.SqlException

                mstrErrorMessage = "" 'clear error code string
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", y.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Fee Message - Database SQL General Error.  Error has been logged.", "Load Records FeeMessage")
                Else
                    MessageBox.Show("Fee Message - " & mstrErrorMessage, "Load Records FeeMessage")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch z As Exception

                Throw z

            Finally
                mySqlConnection1.Close()
            End Try

        ElseIf strDatabase = "SQLite" Then

            Dim strConn As String = CalnoRixRegReader.getConnString(strDatabase, "")
            Dim mySQLiteConnection As SQLiteConnection
            Dim myCommand1 As SQLiteCommand
            Dim myDataAdapter1 As SQLiteDataAdapter

            mySQLiteConnection = New SQLiteConnection(strConn)
            myCommand1 = New SQLiteCommand
            myDataAdapter1 = New SQLiteDataAdapter(myCommand1)

            ' Same whole-day widening for SQLite.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try
                mySQLiteConnection.Open()
                With myCommand1

                    .Connection = mySQLiteConnection
                    .CommandTimeout = 120

                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    ' The SQLite provider converts the Date parameters using the connection's
                    ' date-time format, so the range compare depends on Date_Received being stored
                    ' in a form that orders the same way.
                    .Parameters.AddWithValue("@Date_From", dteDateFrom)
                    .Parameters.AddWithValue("@Date_To", dteDateTo)

                End With

                myDataAdapter1.Fill(ds)
                myCommand1 = Nothing
                mySQLiteConnection.Close()

            Catch y As SQLiteException

                MessageBox.Show("Fee Message - " & y.Message, "Load Records FeeMessage")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(y)
                End If

                ErrorDatabase.LogException(y)
                Exit Try

            Catch z As Exception

                Throw z

            Finally
                mySQLiteConnection.Close()
            End Try
        Else

            MessageBox.Show("Please check configuration.")

        End If

        ' Empty for an unrecognised provider, and empty or partial after a swallowed provider
        ' error; otherwise it holds one table of the rows in the date range.
        Return ds
    End Function

End Class
