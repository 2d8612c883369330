' Reads, writes, replaces and deletes an in non-payment update record set made of five parts
' (InNonPayment, Update, Refund, Amendment and Header), and queries header and TradeNet message
' rows for it. Each data method reads the configured database type from CalnoRixRegReader, then
' runs one of three near-identical branches for MySQL, SQL Server Express or SQLite, and shows a
' configuration prompt for any other value. The composite methods open one connection and
' transaction, hand that transaction to the Update, Refund, Amendment and Header data classes,
' call InNonPaymentDC with the keys or structure alone, and commit once all five calls return.
' Save and Update first copy the incoming structure into this object's five properties, and those
' property values are what get written. Database errors are logged, shown to the user for SQL
' Server Express and SQLite, and either swallowed by the plain query methods or rethrown by the
' composite ones.
Imports System.Data
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports TradEConnectDC
Imports QuareVel.Shared
Imports Business.Rules
Imports Business.Rules.Base
Imports System.Data.SQLite
Imports CalnoRix.Utilities


''' <summary>
''' Data class behind IInNonPaymentUpdate. Inheriting MarshalByRefObject lets an instance be used by
''' reference from another application domain instead of being copied there. Apart from the last
''' looked-up error text, its only state is the five structure fields, which Save and Update
''' overwrite on every call, so after a call they hold the values of the most recent Save or Update,
''' whether or not that write succeeded.
''' </summary>
Public Class InNonPaymentUpdateDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdate
#Region "Data Members"
    'Error Message Access Database
    Private mstrErrorMessage As String = ""
    'Business Rules Errors Handling
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation
    ''' <summary>
    ''' Backing field for the InNonPayment property; Save and Update fill it from the incoming
    ''' structure before any database work and then pass it to InNonPaymentDC.Save.
    ''' </summary>
    Private msInNonPayment As Structures.structInNonPayment
    ''' <summary>
    ''' Backing field for the property named InNonPaymentUpdate, although its type is structUpdate;
    ''' it is filled from the structure's Update member and handed to UpdateDC.Save.
    ''' </summary>
    Private msUpdate As Structures.structUpdate
    ''' <summary>
    ''' Backing field for Refund; written by Save and Update from the incoming structure, then
    ''' passed with the open transaction to RefundDC.Save.
    ''' </summary>
    Private msRefund As Structures.structRefund
    ''' <summary>
    ''' Backing field for Amendment; set from the structure before the branch is chosen, then
    ''' written through AmendmentDC.Save inside the transaction.
    ''' </summary>
    Private msAmendment As Structures.structAmendment
    ''' <summary>
    ''' Backing field for Header; the Header part is always the last one deleted, saved or loaded by
    ''' the composite methods, and this field is what Save and Update write.
    ''' </summary>
    Private msHeader As Structures.structHeader
#End Region

#Region "Business Rules"
    ''' <summary>
    ''' Exposes the InNonPayment part held by this instance. Because Save and Update assign it
    ''' before the database branch runs, reading it after a failed or unconfigured call still
    ''' returns the structure that was passed in.
    ''' </summary>
    Public Property InNonPayment() As QuareVel.Shared.Structures.structInNonPayment
        Get
            Return msInNonPayment
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structInNonPayment)
            msInNonPayment = Value
        End Set
    End Property

    ''' <summary>
    ''' The property name differs from the structure member it mirrors: Save and Update set it from
    ''' sInNonPaymentUpdate.Update, and the Update part is what it carries to UpdateDC.Save.
    ''' </summary>
    Public Property InNonPaymentUpdate() As QuareVel.Shared.Structures.structUpdate
        Get
            Return msUpdate
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structUpdate)
            msUpdate = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the Refund part written by RefundDC.Save; only Save and Update assign it inside this
    ''' class, and Load fills the returned structure instead of this property.
    ''' </summary>
    Public Property Refund() As QuareVel.Shared.Structures.structRefund
        Get
            Return msRefund
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structRefund)
            msRefund = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the Amendment part; Load returns its results in a new structure and does not touch
    ''' this property, so it reflects writes, not reads.
    ''' </summary>
    Public Property Amendment() As QuareVel.Shared.Structures.structAmendment
        Get
            Return msAmendment
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structAmendment)
            msAmendment = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the Header part; like the other four properties it is a plain field wrapper with no
    ''' checks, so any structure value, including a default one, is accepted.
    ''' </summary>
    Public Property Header() As QuareVel.Shared.Structures.structHeader
        Get
            Return msHeader
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structHeader)
            msHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Passes this whole object to Validation.GetBusinessRules and returns the BusinessErrors it
    ''' produces. The five structure properties are the only record state this object holds, so
    ''' their values at call time are what the validator receives with it; call this after setting
    ''' them, or after Save or Update has copied a structure in.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements [Shared].Interfaces.IInNonPaymentUpdate.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region


#Region "Public Functions"

#Region "InInNonPayment Record based on CR Number and User ID"
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IBaseInterface.LoadProxy
        ' Read on each call, so every data method picks its branch from the value current at that
        ' moment; the returned string must equal one of the three Case strings, and any other
        ' value falls through to Case Else.
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        ' Created before the branch so that every path which does not rethrow still returns a
        ' DataSet, even if no query ran and it holds no table.
        Dim dsHeader As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                ' The database type is passed back to the reader so the connection string returned
                ' belongs to the same engine as this branch; the empty second argument is passed
                ' on unchanged.
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                ' The adapter keeps a reference to objCmdMySQL, so the connection, text and
                ' parameters set on that command afterward are the ones Fill uses.
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                Try
                    ' Opened explicitly before Fill; a DataAdapter leaves a connection that is
                    ' already open as it found it, which is why Close is called after Fill
                    ' succeeds.
                    objConMySQL.Open()
                    With objCmdMySQL
                        .Connection = objConMySQL
                        ' CommandTimeout is in seconds, so the query may run for up to two minutes
                        ' before the provider gives up; every command this class configures uses
                        ' the same 120.
                        .CommandTimeout = 120
                        ' MySQL Connector takes the ?name placeholder style; each name here must
                        ' match the name given to Parameters.Add exactly, or the value is not
                        ' bound.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' Values go in as parameters rather than being concatenated into the text,
                        ' so a CR number or user ID containing quotes is sent as data and not as
                        ' SQL.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill creates a table in dsHeader and adds one row per matching header; a key
                    ' with no match yields a table with zero rows rather than no table.
                    objDataAdapter.Fill(dsHeader)
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    ' The extra LogNoPrompt call runs only when the current user is in the
                    ' built-in Administrators role; ErrorDatabase.LogException below runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            ' SQL Server branch; the literal SQLEXPRESS is both the configured type checked here
            ' and the engine key passed to getConnString and GetXMLMessage.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                ' SqlDataAdapter wraps the command by reference, so the text and parameters set in
                ' the With block below are in place by the time Fill runs.
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                Try
                    objConSQL.Open()
                    With objCmdSQL
                        .Connection = objConSQL
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows written by a
                        ' transaction that has not yet committed, such as a Save still in
                        ' progress, can appear in the result.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the parameter type from the .NET value; a String is
                        ' sent as nvarchar, and a Nothing value would be sent with no value at
                        ' all.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill runs on the open objConSQL and adds one table to dsHeader; zero
                    ' matching headers give an empty table.
                    objDataAdapter.Fill(dsHeader)
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        ' Cleared first so that text left in the shared field by an earlier
                        ' failure on this instance cannot be shown for this error.
                        mstrErrorMessage = ""
                        ' The SQL Server error number, not its message, selects the text shown:
                        ' GetXMLMessage is asked for the entry for SQLEXPRESS and that number.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        ' Trim before Len treats a message of only spaces as missing, so both an
                        ' empty and a blank lookup fall back to the general text that says the
                        ' error was logged.
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                        End If
                    End With
                    ' The administrator check and the two logging calls run after the message box
                    ' is dismissed, because MessageBox.Show blocks until the user closes it.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ' Logged for every user; as in the MySQL branch, the SqlException is then
                    ' swallowed and dsHeader is returned.
                    ErrorDatabase.LogException(objSqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            ' SQLite branch: the same query as MySQL, with @name placeholders that
            ' System.Data.SQLite binds by the names given to AddWithValue, and no NOLOCK hint.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteDb)
                Try
                    sqliteConn.Open()
                    With sqliteDb
                        .Connection = sqliteConn
                        ' Applies the same two-minute limit as the other engines to the SQLite
                        ' command.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill fills dsHeader from the open sqliteConn; a missing file or table
                    ' surfaces here as a SQLiteException caught below.
                    sqliteAdapter.Fill(dsHeader)
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' No lookup table is used for SQLite; the driver's own message text is shown
                    ' with an In Payment prefix before any logging happens.
                    MessageBox.Show("In Payment - " & sqlExcep.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ' After logging, the SQLite error is swallowed like the others and the
                    ' possibly empty dsHeader is returned.
                    ErrorDatabase.LogException(sqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            ' Any configured type other than the three strings shows this prompt and returns the
            ' new DataSet with no tables in it.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Every path that does not rethrow reaches this return, so callers should check for a
        ' table before reading rows.
        Return dsHeader
    End Function
#End Region

#Region "LoadProxy Record based on CR Number, User ID and Message Type"
    ''' <summary>
    ''' Same header lookup as the two-key LoadProxy with Message_Type added to the filter, so a CR
    ''' number and user with headers of several message types return only the matching ones. This
    ''' overload implements IInNonPaymentUpdate.LoadProxy, while the two-key one implements
    ''' IBaseInterface.LoadProxy, and the error handling is the same: database errors are logged and
    ''' swallowed.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdate.LoadProxy
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        Dim dsHeader As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                ' Connection string for MySQL, fetched with the same type string that chose this
                ' branch.
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                Try
                    objConMySQL.Open()
                    With objCmdMySQL
                        .Connection = objConMySQL
                        .CommandTimeout = 120
                        ' The opening parenthesis of the WHERE group is left open here and closed
                        ' by the appended fragment, so the two strings must stay together when
                        ' either is edited.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID"
                        .CommandText &= " AND Message_Type = ?Message_Type)"
                        ' Three parameters for three placeholders; the order of Add calls does not
                        ' matter to MySQL Connector because binding is by name.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' Fill adds one table with the header rows matching all three values; a wrong
                    ' message type simply yields zero rows.
                    objDataAdapter.Fill(dsHeader)
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                Catch objExcep As Exception
                    ' The parentheses only group the expression; this is the same rethrow of the
                    ' caught object as in the other branches.
                    Throw (objExcep)
                End Try
            ' SQL Server branch of the three-value header lookup.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                Try
                    objConSQL.Open()
                    With objCmdSQL
                        .Connection = objConSQL
                        .CommandTimeout = 120
                        ' NOLOCK again, so a header inserted by an uncommitted Save can be
                        ' returned; the closing parenthesis comes from the next fragment.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID"
                        .CommandText &= " AND Message_Type = @Message_Type)"
                        ' AddWithValue sends each string key as nvarchar under the @ name used in
                        ' the text.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' One table of header rows filtered by all three keys is added to dsHeader.
                    objDataAdapter.Fill(dsHeader)
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number drives the lookup; the same number always gives the
                        ' same text for this engine.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        ' A blank or empty lookup falls back to the general message with the Load
                        ' In Payment caption.
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ' The SqlException stops here; the caller gets dsHeader and no exception.
                    ErrorDatabase.LogException(objSqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            ' SQLite branch of the three-value header lookup, with the same @ placeholders as SQL
            ' Server.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteDb)
                Try
                    sqliteConn.Open()
                    With sqliteDb
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        ' The WHERE group is completed by the Message_Type fragment on the next
                        ' statement.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID"
                        .CommandText &= " AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' Fill runs on the open sqliteConn and adds the matching rows as one table.
                    sqliteAdapter.Fill(dsHeader)
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' The raw SQLite message is shown; the caption names the load operation.
                    MessageBox.Show("In Payment - " & sqlExcep.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ErrorDatabase.LogException(sqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            ' Unknown database type: prompt shown and an empty DataSet returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsHeader
    End Function

#End Region

#Region "DeleteProxy Record based on Job Number, CR Number and User ID"
    ''' <summary>
    ''' Removes all five parts for one job/CR/user key: InNonPayment first, then Update, Refund,
    ''' Amendment and Header, with the last four given the transaction opened here, which is
    ''' committed only after Header returns. On any failure the transaction is rolled back, the
    ''' connection closed and the exception rethrown, so unlike LoadProxy the caller sees database
    ''' errors; an unknown database type shows a prompt and deletes nothing.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements [Shared].Interfaces.IInNonPaymentUpdate.Delete
        ' Branch selection happens before any connection is made, so a bad configuration never
        ' opens one.
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                ' Declared before Try as Nothing so the catch blocks can tell whether
                ' BeginTransaction was reached; if Open throws, trans is still Nothing and no
                ' rollback is attempted.
                Dim trans As MySqlTransaction = Nothing
                Try
                    objConMySQL.Open()
                    ' The transaction belongs to objConMySQL and is what the four transactional
                    ' deletes below receive; it is created with the provider's default isolation
                    ' level.
                    trans = objConMySQL.BeginTransaction
                    'InNonPayment
                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Runs before any call that uses trans, so if it throws, the catch rolls back
                    ' a transaction in which the data classes have done nothing yet.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' The Update, Refund, Amendment and Header deletes are passed the
                    ' transaction. InNonPaymentDC has no transaction overload, so its delete gets
                    ' the three keys alone.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    ' A Delete that throws skips every remaining delete and the Commit, sending
                    ' control straight to the catch below.
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    ' Amendment rows go after Refund and before Header; each call receives the
                    ' same trans and the same three keys.
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim objHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header is removed last, after the other four parts that share its keys.
                    objHeader.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing
                    ' The transactional deletes become permanent only here, after all five calls
                    ' have returned without throwing.
                    trans.Commit()
                    ' Cleared after Commit so that, if Close on the following statements threw,
                    ' the catch would not try to roll back a transaction that is already
                    ' committed.
                    trans = Nothing
                    objCmdMySQL = Nothing
                    ' Closed only on success; each catch block closes the connection itself before
                    ' rethrowing.
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    ' Same administrator-only extra logging as in LoadProxy, followed by the log
                    ' call that runs for everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                    ' trans is Nothing when Open or BeginTransaction failed, or after Commit, so
                    ' the guard keeps Rollback from being called on nothing.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    ' Rethrown after rollback and close so the caller sees the MySQL error, which
                    ' has already been logged above.
                    Throw (MySQLExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    Throw (objExcep)
                End Try
            ' SQL Server branch of the three-key delete; the order of the five calls and the use
            ' of the transaction match the MySQL branch.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                ' Starts as Nothing so the catch can tell whether a transaction exists to roll
                ' back.
                Dim trans As SqlTransaction = Nothing
                Try
                    objConSQL.Open()
                    ' SqlClient refuses to run a command on a connection with a pending local
                    ' transaction unless the command is given that transaction, so the data
                    ' classes that receive trans must attach it to their commands.
                    trans = objConSQL.BeginTransaction
                    'InNonPayment
                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' The InNonPayment part is removed by the three keys before any transactional
                    ' delete runs.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' The transaction is handed to every delete but the InNonPayment one.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    ' Amendment deletes with the same trans and keys; a failure here leaves Header
                    ' untouched and sends control to the catch.
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim objHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    objHeader.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing
                    ' Commit is reached only after the Header delete returns.
                    trans.Commit()
                    ' Cleared straight after Commit so a later failure in Close cannot lead to a
                    ' Rollback on a committed transaction.
                    trans = Nothing
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The SQL Server error number picks the message shown for the failed
                        ' delete.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' Blank lookup falls back to the general text; the caption identifies
                            ' the delete operation.
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                        End If
                    End With
                    ' The message box has been dismissed by the time this runs, so the transaction
                    ' stays open while the user reads it and is rolled back only afterwards.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ErrorDatabase.LogException(objSqlExcep)
                    ' Rolls back the four transactional deletes if the transaction was begun and
                    ' not yet committed.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    ' The SqlException is rethrown after cleanup, unlike in LoadProxy where it is
                    ' swallowed.
                    Throw (objSqlExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    ' Other exceptions are rolled back, closed and rethrown without a message box.
                    Throw (objExcep)
                End Try
            ' SQLite branch of the three-key delete, using sqlTrans in place of trans.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                ' Starts as Nothing so the catch blocks can skip Rollback when Open or
                ' BeginTransaction failed.
                Dim sqlTrans As SQLiteTransaction = Nothing
                Try
                    sqliteConn.Open()
                    ' The transaction belongs to sqliteConn; the four transactional deletes below
                    ' receive it.
                    sqlTrans = sqliteConn.BeginTransaction
                    'InNonPayment
                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Keys alone, called before any work runs through sqlTrans.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' sqlTrans is passed to every delete but the InNonPayment one.
                    InNonPaymentUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    ' Refund rows are removed through sqlTrans with the same three keys.
                    Refund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim objHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header goes last, as in the other engines.
                    objHeader.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing
                    ' Nothing done through sqlTrans is committed until all five deletes have
                    ' returned.
                    sqlTrans.Commit()
                    ' Cleared so a failure in Close cannot trigger a Rollback on a committed
                    ' transaction.
                    sqlTrans = Nothing
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' The message box appears while sqlTrans is still open; rollback follows only
                    ' after the user closes it.
                    MessageBox.Show("In Payment - " & sqlExcep.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ErrorDatabase.LogException(sqlExcep)
                    ' Rolls back only a transaction that was begun and not yet committed.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqliteConn.Close()
                    ' The SQLiteException reaches the caller after logging, rollback and close.
                    Throw (sqlExcep)
                Catch objExcep As Exception
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqliteConn.Close()
                    Throw (objExcep)
                End Try
            ' Unknown database type: a prompt is shown, nothing is deleted and no exception is
            ' raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "DeleteProxy Record based on Job Number, CR Number, User ID and Message Type"
    ''' <summary>
    ''' Same five-part transactional delete as the three-key overload, but the message type narrows
    ''' only the InNonPayment and Header deletes; the Update, Refund and Amendment deletes are given
    ''' the three keys alone, exactly as in the three-key overload. Error handling, rollback and
    ''' rethrow are the same.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements [Shared].Interfaces.IInNonPaymentUpdate.Delete
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim trans As MySqlTransaction = Nothing
                Try
                    objConMySQL.Open()
                    ' The transaction is opened before any delete and handed to the four later
                    ' ones.
                    trans = objConMySQL.BeginTransaction
                    'InNonPayment
                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' The message type is passed here, so only InNonPayment data of that type is
                    ' removed for the key.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' No message type is passed: the Update delete uses the same three keys as in
                    ' the three-key Delete.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    ' Amendment, like Update and Refund, is deleted by the three keys alone in
                    ' this overload.
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim objHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header is the only transactional delete that receives the message type.
                    objHeader.Delete(trans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing
                    ' Commit runs after all five deletes have returned without error.
                    trans.Commit()
                    trans = Nothing
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                    ' Guarded Rollback: trans is Nothing if the failure came before
                    ' BeginTransaction completed.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    ' The MySQL error is rethrown after logging, rollback and close.
                    Throw (MySQLExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    Throw (objExcep)
                End Try
            ' SQL Server branch of the message-type delete.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim trans As SqlTransaction = Nothing
                Try
                    objConSQL.Open()
                    trans = objConSQL.BeginTransaction
                    'InNonPayment
                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Message type passed to the InNonPayment delete, which runs with the keys
                    ' only.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update is deleted through trans without the message type.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim objHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header delete narrowed by message type, inside the transaction.
                    objHeader.Delete(trans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing
                    ' Commit makes the four transactional deletes permanent together.
                    trans.Commit()
                    trans = Nothing
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number drives the message text for the failed delete.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ErrorDatabase.LogException(objSqlExcep)
                    ' Rolls back if a transaction was started and not yet committed.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    ' Rethrown so the caller knows the delete did not complete.
                    Throw (objSqlExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    Throw (objExcep)
                End Try
            ' SQLite branch of the message-type delete.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                Dim sqlTrans As SQLiteTransaction = Nothing
                Try
                    sqliteConn.Open()
                    sqlTrans = sqliteConn.BeginTransaction
                    'InNonPayment
                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment delete with the message type and no transaction argument.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update delete via sqlTrans, using the three keys only.
                    InNonPaymentUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim objHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header delete via sqlTrans, narrowed by message type.
                    objHeader.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing
                    ' Commit follows the last of the five deletes.
                    sqlTrans.Commit()
                    sqlTrans = Nothing
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' The SQLite message is shown while sqlTrans is still open; rollback comes
                    ' after the user dismisses it.
                    MessageBox.Show("In Payment - " & sqlExcep.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ErrorDatabase.LogException(sqlExcep)
                    ' Rolls back only when sqlTrans was begun and not yet committed.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqliteConn.Close()
                    Throw (sqlExcep)
                Catch objExcep As Exception
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing
                    sqliteConn.Close()
                    ' Other errors are rethrown after rollback and close, without a message box.
                    Throw (objExcep)
                End Try
            Case Else
                ' Unknown database type: prompt only, nothing deleted.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "LoadAllProxy Record based on Job Number, CR Number and User ID"
    ''' <summary>
    ''' Builds one structInNonPaymentUpdate by asking each part's data class for its record under
    ''' the job/CR/user key and storing the result in the matching member. A transaction is opened
    ''' and committed around the five calls, but only UpdateDC.Load receives it. Unlike LoadProxy,
    ''' database errors here are rethrown after logging and rollback, so the caller gets either a
    ''' filled structure or an exception; an unknown database type returns the structure with
    ''' default members.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                          ByVal strCRNumber As String, _
                          ByVal strUserID As String) As Structures.structInNonPaymentUpdate Implements [Shared].Interfaces.IInNonPaymentUpdate.Load
        ' Created before the Select so Case Else can return it with every member at its default
        ' value.
        Dim sInNonPaymentUpdate As New Structures.structInNonPaymentUpdate
        ' The type string picks the engine, as in every data method.
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                Dim objDs As New DataSet
                Dim objTrans As MySqlTransaction = Nothing
                Try
                    objConMySQL.Open()
                    ' The transaction is opened so UpdateDC.Load can be given it; the other four
                    ' loads are called without it.
                    objTrans = objConMySQL.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Each result is written straight into the structure; if a later load throws,
                    ' the structure is not returned, because the exception leaves the method.
                    sInNonPaymentUpdate.InNonPayment = IInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' The only part loaded through objTrans.
                    sInNonPaymentUpdate.Update = IUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    ' Refund is loaded by the three keys alone.
                    sInNonPaymentUpdate.Refund = IRefund.Load(strJobNumber, strCRNumber, strUserID)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    sInNonPaymentUpdate.Amendment = IAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header is loaded last and fills the final member of the structure.
                    sInNonPaymentUpdate.Header = IHeader.Load(strJobNumber, strCRNumber, strUserID)
                    IHeader = Nothing
                    ' Commit ends the transaction that UpdateDC.Load was given before the
                    ' connection closes; it runs only when all five loads succeed.
                    objTrans.Commit()
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                    objDs = Nothing
                    ' Rolls back only if BeginTransaction was reached; objTrans is not cleared
                    ' after Commit here, so a Close failure after a successful Commit would reach
                    ' this Rollback with a committed transaction.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConMySQL.Close()
                    ' Rethrown, so a load failure reaches the caller instead of returning a partly
                    ' filled structure.
                    Throw (MySQLExcep)
                Catch objExcep As Exception
                    objDs = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConMySQL.Close()
                    Throw (objExcep)
                End Try

            ' SQL Server branch of the three-key load; the order and arguments of the five loads
            ' match the MySQL branch.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                Dim objDs As New DataSet
                Dim objTrans As SqlTransaction = Nothing

                Try
                    objConSQL.Open()
                    ' Local transaction on objConSQL; per SqlClient rules, commands on this
                    ' connection must be given it while it is pending.
                    objTrans = objConSQL.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment part loaded with the keys alone.
                    sInNonPaymentUpdate.InNonPayment = IInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' UpdateDC.Load receives objTrans, which belongs to objConSQL.
                    sInNonPaymentUpdate.Update = IUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    sInNonPaymentUpdate.Refund = IRefund.Load(strJobNumber, strCRNumber, strUserID)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    sInNonPaymentUpdate.Amendment = IAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header loaded last.
                    sInNonPaymentUpdate.Header = IHeader.Load(strJobNumber, strCRNumber, strUserID)
                    IHeader = Nothing
                    ' Reached only when all five loads return.
                    objTrans.Commit()
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' Error number used to look up the message for the failed load.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' General text when the lookup is blank, under the Load In Payment
                            ' caption.
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ErrorDatabase.LogException(objSqlExcep)
                    objDs = Nothing
                    ' Guarded rollback; objTrans is Nothing only when the failure came before
                    ' BeginTransaction completed.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQL.Close()
                    ' The SqlException is rethrown after the user has seen the message and it has
                    ' been logged.
                    Throw (objSqlExcep)
                Catch objExcep As Exception
                    objDs = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQL.Close()
                    Throw (objExcep)
                End Try
            ' SQLite branch of the three-key load.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQLite As New SQLiteConnection(strConString)
                Dim objCmdSQLite As New SQLiteCommand
                Dim objDataAdapter As New SQLiteDataAdapter(objCmdSQLite)
                Dim objDs As New DataSet
                Dim objTrans As SQLiteTransaction = Nothing
                Try
                    objConSQLite.Open()
                    ' Transaction opened on objConSQLite for UpdateDC.Load.
                    objTrans = objConSQLite.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    sInNonPaymentUpdate.InNonPayment = IInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Only this load receives objTrans.
                    sInNonPaymentUpdate.Update = IUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    sInNonPaymentUpdate.Refund = IRefund.Load(strJobNumber, strCRNumber, strUserID)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    sInNonPaymentUpdate.Amendment = IAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    sInNonPaymentUpdate.Header = IHeader.Load(strJobNumber, strCRNumber, strUserID)
                    IHeader = Nothing
                    ' Commit after the fifth load.
                    objTrans.Commit()
                    objConSQLite.Close()
                Catch objSqliteExcep As SQLiteException
                    ' SQLite message text shown as is, before logging and rollback.
                    MessageBox.Show("In Payment - " & objSqliteExcep.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqliteExcep)
                    End If
                    ErrorDatabase.LogException(objSqliteExcep)
                    objDs = Nothing
                    ' Rolls back if the transaction was begun.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQLite.Close()
                    ' The SQLiteException reaches the caller.
                    Throw (objSqliteExcep)
                Catch objExcep As Exception
                    objDs = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQLite.Close()
                    Throw (objExcep)
                End Try
            Case Else
                ' Unknown database type: prompt shown and the default structure returned.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned filled on success, or with default members after the configuration prompt.
        Return sInNonPaymentUpdate
    End Function
#End Region

#Region "LoadAllProxy Record based on Job Number, CR Number User ID and Message Type"
    ''' <summary>
    ''' Same five-part load as the three-key overload, but InNonPayment and Header are looked up
    ''' with the message type as well; Update, Refund and Amendment still use the job/CR/user key
    ''' alone, so those three parts are chosen without regard to the message type. Errors are
    ''' rethrown as in the three-key Load.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String, _
                         ByVal strMessageType As String) As Structures.structInNonPaymentUpdate Implements [Shared].Interfaces.IInNonPaymentUpdate.Load
        ' Default structure, returned as is when the database type is not recognised.
        Dim sInNonPaymentUpdate As New Structures.structInNonPaymentUpdate
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                Dim objDs As New DataSet
                Dim objTrans As MySqlTransaction = Nothing
                Try
                    objConMySQL.Open()
                    ' The transaction is handed only to UpdateDC.Load, as in the three-key
                    ' overload.
                    objTrans = objConMySQL.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment lookup narrowed by message type.
                    sInNonPaymentUpdate.InNonPayment = IInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update part loaded through objTrans with the three keys, no message type.
                    sInNonPaymentUpdate.Update = IUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    ' Refund loaded without the message type.
                    sInNonPaymentUpdate.Refund = IRefund.Load(strJobNumber, strCRNumber, strUserID)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    sInNonPaymentUpdate.Amendment = IAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header lookup narrowed by message type.
                    sInNonPaymentUpdate.Header = IHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    IHeader = Nothing
                    ' Commit after all five loads return.
                    objTrans.Commit()
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                    objDs = Nothing
                    ' Rolls back only when BeginTransaction had completed.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConMySQL.Close()
                    ' The MySQL error is rethrown after logging.
                    Throw (MySQLExcep)
                Catch objExcep As Exception
                    objDs = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConMySQL.Close()
                    Throw (objExcep)
                End Try

            ' SQL Server branch of the message-type load.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                Dim objDs As New DataSet
                Dim objTrans As SqlTransaction = Nothing

                Try
                    objConSQL.Open()
                    objTrans = objConSQL.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment loaded with the message type.
                    sInNonPaymentUpdate.InNonPayment = IInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update loaded through objTrans without the message type.
                    sInNonPaymentUpdate.Update = IUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    sInNonPaymentUpdate.Refund = IRefund.Load(strJobNumber, strCRNumber, strUserID)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    sInNonPaymentUpdate.Amendment = IAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header loaded with the message type.
                    sInNonPaymentUpdate.Header = IHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    IHeader = Nothing
                    ' Commit ends the transaction given to UpdateDC.Load.
                    objTrans.Commit()
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' Error number selects the message for the failed load.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ErrorDatabase.LogException(objSqlExcep)
                    objDs = Nothing
                    ' Guarded rollback of a begun transaction.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQL.Close()
                    ' Rethrown so the caller does not receive a partial structure.
                    Throw (objSqlExcep)
                Catch objExcep As Exception
                    objDs = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQL.Close()
                    Throw (objExcep)
                End Try
            ' SQLite branch of the message-type load.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQLite As New SQLiteConnection(strConString)
                Dim objCmdSQLite As New SQLiteCommand
                Dim objDataAdapter As New SQLiteDataAdapter(objCmdSQLite)
                Dim objDs As New DataSet
                Dim objTrans As SQLiteTransaction = Nothing
                Try
                    objConSQLite.Open()
                    objTrans = objConSQLite.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment narrowed by message type.
                    sInNonPaymentUpdate.InNonPayment = IInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update through objTrans, three keys only.
                    sInNonPaymentUpdate.Update = IUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    sInNonPaymentUpdate.Refund = IRefund.Load(strJobNumber, strCRNumber, strUserID)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    sInNonPaymentUpdate.Amendment = IAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header narrowed by message type.
                    sInNonPaymentUpdate.Header = IHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    IHeader = Nothing
                    ' Commit after the fifth load.
                    objTrans.Commit()
                    objConSQLite.Close()
                Catch objSqliteExcep As SQLiteException
                    ' SQLite message shown before logging and rollback.
                    MessageBox.Show("In Payment - " & objSqliteExcep.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqliteExcep)
                    End If
                    ErrorDatabase.LogException(objSqliteExcep)
                    objDs = Nothing
                    ' Rolls back when the transaction exists.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQLite.Close()
                    ' The SQLiteException is rethrown.
                    Throw (objSqliteExcep)
                Catch objExcep As Exception
                    objDs = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConSQLite.Close()
                    Throw (objExcep)
                End Try
            Case Else
                ' Unknown database type: prompt and default structure.
                MessageBox.Show("Please check configuration.")
        End Select
        Return sInNonPaymentUpdate
    End Function
#End Region

#Region "Save Proxy Record based on Struture"
    ''' <summary>
    ''' Writes all five parts of the structure: it first stores each part in this object's
    ''' properties, then saves InNonPayment without the transaction and Update, Refund, Amendment
    ''' and Header through one transaction that is committed at the end. Nothing is deleted first;
    ''' the Update methods do a delete before the same five saves. Database errors are logged,
    ''' rolled back and rethrown; an unknown database type shows a prompt and writes nothing.
    ''' </summary>
    Public Sub Save(ByVal sInNonPaymentUpdate As [Shared].Structures.structInNonPaymentUpdate) Implements [Shared].Interfaces.IInNonPaymentUpdate.Save
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        ' The copies happen before the branch, so even with an unknown database type or a failed
        ' save the properties hold the structure that was passed in.
        Me.InNonPayment = sInNonPaymentUpdate.InNonPayment
        Me.Refund = sInNonPaymentUpdate.Refund
        Me.Amendment = sInNonPaymentUpdate.Amendment
        Me.Header = sInNonPaymentUpdate.Header
        ' The structure's Update member feeds the property named InNonPaymentUpdate; both sides
        ' are structUpdate despite the different names.
        Me.InNonPaymentUpdate = sInNonPaymentUpdate.Update
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objTrans As MySqlTransaction = Nothing
                Try
                    objConMySQL.Open()
                    ' Opened before any save; the four transactional saves below receive it.
                    objTrans = objConMySQL.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Receives the structure alone; objTrans is first handed out on the next call,
                    ' to UpdateDC.
                    IInNonPayment.Save(Me.InNonPayment)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' From here through Header the transaction is passed in, and none of these
                    ' four writes is committed until all of them return.
                    IUpdate.Save(objTrans, Me.InNonPaymentUpdate)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    ' A Save that throws skips the remaining saves and the Commit, going straight
                    ' to the catch.
                    IRefund.Save(objTrans, Me.Refund)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    IAmendment.Save(objTrans, Me.Amendment)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header is written last.
                    IHeader.Save(objTrans, Me.Header)
                    IHeader = Nothing
                    ' Commit after the Header save; only here do the transactional writes become
                    ' permanent.
                    objTrans.Commit()
                    ' Cleared after Commit so a failure in Close cannot cause a Rollback on a
                    ' committed transaction.
                    objTrans = Nothing
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                    ' Rollback only when a transaction was begun and not committed.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConMySQL.Close()
                    ' The MySQL error is rethrown after logging, rollback and close.
                    Throw (MySQLExcep)
                Catch objExcep As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConMySQL.Close()
                    Throw (objExcep)
                End Try
            ' SQL Server branch of Save, with the same five calls in the same order.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objTrans As SqlTransaction = Nothing
                Try
                    objConSQL.Open()
                    ' Pending local transaction on objConSQL; commands the data classes run on
                    ' this connection must be given it.
                    objTrans = objConSQL.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment saved from the property set before the branch, with no
                    ' transaction argument.
                    IInNonPayment.Save(Me.InNonPayment)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update part saved through objTrans.
                    IUpdate.Save(objTrans, Me.InNonPaymentUpdate)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    IRefund.Save(objTrans, Me.Refund)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    IAmendment.Save(objTrans, Me.Amendment)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header saved last within the transaction.
                    IHeader.Save(objTrans, Me.Header)
                    IHeader = Nothing
                    ' Commit runs only after every save has returned.
                    objTrans.Commit()
                    objTrans = Nothing
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number selects the message for the failed save.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' General text with the Save In Payment caption when the lookup is
                            ' blank.
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Save In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Save In Payment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ErrorDatabase.LogException(objSqlExcep)
                    ' The rollback waits until the message box has been closed, since the box is
                    ' shown first.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConSQL.Close()
                    ' Rethrown so the caller knows the save did not complete.
                    Throw (objSqlExcep)
                Catch objExcep As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConSQL.Close()
                    Throw (objExcep)
                End Try
            ' SQLite branch of Save.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQLite As New SQLiteConnection(strConString)
                Dim objCmdSQLite As New SQLiteCommand
                Dim objTrans As SQLiteTransaction = Nothing
                Try
                    objConSQLite.Open()
                    ' Transaction on objConSQLite, handed to the four transactional saves.
                    objTrans = objConSQLite.BeginTransaction
                    'InNonPayment
                    Dim IInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment saved without the transaction.
                    IInNonPayment.Save(Me.InNonPayment)
                    IInNonPayment = Nothing
                    'Update
                    Dim IUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update saved through objTrans.
                    IUpdate.Save(objTrans, Me.InNonPaymentUpdate)
                    IUpdate = Nothing
                    'Refund
                    Dim IRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    IRefund.Save(objTrans, Me.Refund)
                    IRefund = Nothing
                    'Amendment
                    Dim IAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    IAmendment.Save(objTrans, Me.Amendment)
                    IAmendment = Nothing
                    'Header
                    Dim IHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    IHeader.Save(objTrans, Me.Header)
                    IHeader = Nothing
                    ' Commit after the Header save.
                    objTrans.Commit()
                    objTrans = Nothing
                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch SQLiteExcep As SQLiteException
                    ' SQLite message shown while the transaction is still open.
                    MessageBox.Show("In Payment - " & SQLiteExcep.Message, "Save In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcep)
                    End If
                    ErrorDatabase.LogException(SQLiteExcep)
                    ' Rolls back a begun, uncommitted transaction.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConSQLite.Close()
                    ' The SQLiteException is rethrown after cleanup.
                    Throw (SQLiteExcep)
                Catch objExcep As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConSQLite.Close()
                    Throw (objExcep)
                End Try
            Case Else
                ' Unknown database type: the properties were already updated, but nothing is
                ' written.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "Update Proxy Record based on Struture, Job Number, CR Number and User ID"
    ''' <summary>
    ''' Replaces the stored record set for one job/CR/user key: deletes all five parts by the three
    ''' keys given, then saves the five parts of the structure, all between one BeginTransaction and
    ''' Commit on the same connection, with InNonPayment again handled without the transaction. The
    ''' parameters decide what is removed and the structure decides what is written; nothing here
    ''' checks that they describe the same record. The key parameters are ByRef, but no branch
    ''' assigns them, so the caller's variables are left unchanged.
    ''' </summary>
    Public Sub Update(ByVal sInNonPaymentUpdate As [Shared].Structures.structInNonPaymentUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements [Shared].Interfaces.IInNonPaymentUpdate.Update
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType

        ' Copied before the branch, exactly as in Save, so the properties hold the new parts even
        ' if the replacement fails.
        Me.InNonPayment = sInNonPaymentUpdate.InNonPayment
        Me.Refund = sInNonPaymentUpdate.Refund
        Me.Amendment = sInNonPaymentUpdate.Amendment
        Me.Header = sInNonPaymentUpdate.Header
        Me.InNonPaymentUpdate = sInNonPaymentUpdate.Update
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim trans As MySqlTransaction = Nothing

                Try
                    objConMySQL.Open()
                    ' One transaction spans both the delete phase and the save phase.
                    trans = objConMySQL.BeginTransaction
                    'Delete
                    'InNonPayment
                    Dim InNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Deletes run before any save, so the saves below write after the rows for the
                    ' given key have been removed.
                    InNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    InNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Of the deletes, only the InNonPayment part (InNonPaymentDC has no
                    ' transaction overload) receives the keys alone. The other four are handed
                    ' the transaction.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    ' Refund rows for the key are removed through trans.
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim Header As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header is deleted last and, below, saved last, mirroring Delete and Save.
                    Header.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Header = Nothing

                    'Save
                    'InNonPayment
                    Dim inInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Saves begin only after all five deletes succeed; a throw in any delete skips
                    ' every save.
                    inInNonPayment.Save(Me.InNonPayment)
                    inInNonPayment = Nothing
                    'Update
                    Dim inInNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' The Update part is written through the same trans that removed the old
                    ' Update rows.
                    inInNonPaymentUpdate.Save(trans, Me.InNonPaymentUpdate)
                    inInNonPaymentUpdate = Nothing
                    'Refund
                    Dim inRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    inRefund.Save(trans, Me.Refund)
                    inRefund = Nothing
                    'Amendment
                    Dim inAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    inAmendment.Save(trans, Me.Amendment)
                    inAmendment = Nothing
                    'Header
                    Dim inHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' The last write before Commit.
                    inHeader.Save(trans, Me.Header)
                    inHeader = Nothing
                    ' Deletes and saves made through trans become permanent together here.
                    trans.Commit()
                    ' Cleared so a later Close failure cannot lead to a Rollback on the committed
                    ' transaction.
                    trans = Nothing
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                    ' Rolling back undoes both the deletes and the saves made through trans.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    ' The MySQL error is rethrown after logging, rollback and close.
                    Throw (MySQLExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    Throw (objExcep)
                End Try

            ' SQL Server branch of the three-key replacement.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim trans As SqlTransaction = Nothing
                Try
                    objConSQL.Open()
                    ' Pending local transaction shared by the delete and save phases.
                    trans = objConSQL.BeginTransaction
                    'Delete
                    'InNonPayment
                    Dim InNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Delete phase starts with InNonPayment by the three keys.
                    InNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    InNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update rows removed through trans.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim Header As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header removed last in the delete phase.
                    Header.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Header = Nothing
                    'Save
                    'InNonPayment
                    Dim inInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Save phase starts only after all deletes return.
                    inInNonPayment.Save(Me.InNonPayment)
                    inInNonPayment = Nothing
                    'Update
                    Dim inInNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update part saved through trans.
                    inInNonPaymentUpdate.Save(trans, Me.InNonPaymentUpdate)
                    inInNonPaymentUpdate = Nothing
                    'Refund
                    Dim inRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    inRefund.Save(trans, Me.Refund)
                    inRefund = Nothing
                    'Amendment
                    Dim inAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    inAmendment.Save(trans, Me.Amendment)
                    inAmendment = Nothing
                    'Header
                    Dim inHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header saved last.
                    inHeader.Save(trans, Me.Header)
                    inHeader = Nothing
                    ' Commit covers every transactional delete and save.
                    trans.Commit()
                    trans = Nothing
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number selects the message for the failed replacement.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' General text with the Update In Payment caption when the lookup is
                            ' blank.
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                        End If
                    End With

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ErrorDatabase.LogException(objSqlExcep)
                    ' Guarded rollback of both phases.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    ' Rethrown so the caller knows the replacement did not complete.
                    Throw (objSqlExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    Throw (objExcep)
                End Try
            ' SQLite branch of the three-key replacement.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQLite As New SQLiteConnection(strConString)
                Dim objCmdSQLite As New SQLiteCommand
                Dim trans As SQLiteTransaction = Nothing
                Try
                    objConSQLite.Open()
                    ' Transaction shared by both phases on objConSQLite.
                    trans = objConSQLite.BeginTransaction
                    'Delete
                    'InNonPayment
                    Dim InNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Delete phase, InNonPayment first.
                    InNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    InNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim Header As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header deleted last.
                    Header.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Header = Nothing
                    'Save
                    'InNonPayment
                    Dim inInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Save phase begins.
                    inInNonPayment.Save(Me.InNonPayment)
                    inInNonPayment = Nothing
                    'Update
                    Dim inInNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    inInNonPaymentUpdate.Save(trans, Me.InNonPaymentUpdate)
                    inInNonPaymentUpdate = Nothing
                    'Refund
                    Dim inRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    inRefund.Save(trans, Me.Refund)
                    inRefund = Nothing
                    'Amendment
                    Dim inAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    inAmendment.Save(trans, Me.Amendment)
                    inAmendment = Nothing
                    'Header
                    Dim inHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header saved last.
                    inHeader.Save(trans, Me.Header)
                    inHeader = Nothing
                    ' Commit of both phases together.
                    trans.Commit()
                    trans = Nothing
                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch SQLiteExcep As SQLiteException
                    ' SQLite message shown while the transaction is still open.
                    MessageBox.Show("In Payment - " & SQLiteExcep.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcep)
                    End If
                    ErrorDatabase.LogException(SQLiteExcep)
                    ' Rolls back deletes and saves made through trans.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQLite.Close()
                    ' The SQLiteException is rethrown after cleanup.
                    Throw (SQLiteExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQLite.Close()
                    Throw (objExcep)
                End Try
            Case Else
                ' Unknown database type: properties already updated, nothing deleted or written.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "Update Proxy Record based on Struture, Job Number, CR Number, User ID and Message Type"
    ''' <summary>
    ''' Same delete-then-save replacement as the three-key Update, but the message type narrows only
    ''' the InNonPayment and Header deletes; the Update, Refund and Amendment deletes and all five
    ''' saves are the same calls as in the three-key overload. strMessageType is ByRef like the keys
    ''' and is never assigned here.
    ''' </summary>
    Public Sub Update(ByVal sInNonPaymentUpdate As [Shared].Structures.structInNonPaymentUpdate, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef strMessageType As String) _
    Implements [Shared].Interfaces.IInNonPaymentUpdate.Update
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType

        ' Copied before the branch, so the properties hold the new parts whatever happens below.
        Me.InNonPayment = sInNonPaymentUpdate.InNonPayment
        Me.Refund = sInNonPaymentUpdate.Refund
        Me.Amendment = sInNonPaymentUpdate.Amendment
        Me.Header = sInNonPaymentUpdate.Header
        Me.InNonPaymentUpdate = sInNonPaymentUpdate.Update
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim trans As MySqlTransaction = Nothing

                Try
                    objConMySQL.Open()
                    ' One transaction for both phases.
                    trans = objConMySQL.BeginTransaction
                    'Delete
                    'InNonPayment
                    Dim InNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment delete narrowed by message type, with no transaction argument.
                    InNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    InNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update rows removed by the three keys only, whatever their message type.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim Header As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header delete narrowed by message type inside trans.
                    Header.Delete(trans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    Header = Nothing

                    'Save
                    'InNonPayment
                    Dim inInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Saves start after all five deletes have returned.
                    inInNonPayment.Save(Me.InNonPayment)
                    inInNonPayment = Nothing
                    'Update
                    Dim inInNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update part saved through trans.
                    inInNonPaymentUpdate.Save(trans, Me.InNonPaymentUpdate)
                    inInNonPaymentUpdate = Nothing
                    'Refund
                    Dim inRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    inRefund.Save(trans, Me.Refund)
                    inRefund = Nothing
                    'Amendment
                    Dim inAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    inAmendment.Save(trans, Me.Amendment)
                    inAmendment = Nothing
                    'Header
                    Dim inHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header saved last.
                    inHeader.Save(trans, Me.Header)
                    inHeader = Nothing
                    ' Commit covers both phases.
                    trans.Commit()
                    trans = Nothing
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                    ' Guarded rollback of both phases.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    ' The MySQL error reaches the caller.
                    Throw (MySQLExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConMySQL.Close()
                    Throw (objExcep)
                End Try

            ' SQL Server branch of the message-type replacement.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim trans As SqlTransaction = Nothing

                Try
                    objConSQL.Open()
                    trans = objConSQL.BeginTransaction
                    'Delete
                    'InNonPayment
                    Dim InNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment delete with message type.
                    InNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    InNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update delete by the three keys through trans.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim Header As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header delete with message type through trans.
                    Header.Delete(trans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    Header = Nothing
                    'Save
                    'InNonPayment
                    Dim inInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Save phase begins.
                    inInNonPayment.Save(Me.InNonPayment)
                    inInNonPayment = Nothing
                    'Update
                    Dim inInNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    inInNonPaymentUpdate.Save(trans, Me.InNonPaymentUpdate)
                    inInNonPaymentUpdate = Nothing
                    'Refund
                    Dim inRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    inRefund.Save(trans, Me.Refund)
                    inRefund = Nothing
                    'Amendment
                    Dim inAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    inAmendment.Save(trans, Me.Amendment)
                    inAmendment = Nothing
                    'Header
                    Dim inHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header saved last.
                    inHeader.Save(trans, Me.Header)
                    inHeader = Nothing
                    ' Commit after both phases.
                    trans.Commit()
                    trans = Nothing
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' Error number selects the message text.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ErrorDatabase.LogException(objSqlExcep)
                    ' Rolls back both phases when the transaction exists.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    ' Rethrown after logging and rollback.
                    Throw (objSqlExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQL.Close()
                    Throw (objExcep)
                End Try
            ' SQLite branch of the message-type replacement.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQLite As New SQLiteConnection(strConString)
                Dim objCmdSQLite As New SQLiteCommand
                Dim trans As SQLiteTransaction = Nothing

                Try
                    objConSQLite.Open()
                    trans = objConSQLite.BeginTransaction
                    'Delete
                    'InNonPayment
                    Dim InNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' InNonPayment delete with message type.
                    InNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    InNonPayment = Nothing
                    'Update
                    Dim InNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    ' Update delete by three keys through trans.
                    InNonPaymentUpdate.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    InNonPaymentUpdate = Nothing
                    'Refund
                    Dim Refund As [Shared].Interfaces.IRefund = New RefundDC()
                    Refund.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Refund = Nothing
                    'Amendment
                    Dim Amendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    Amendment.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    Amendment = Nothing
                    'Header
                    Dim Header As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header delete with message type.
                    Header.Delete(trans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    Header = Nothing
                    'Save
                    'InNonPayment
                    Dim inInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC()
                    ' Save phase begins after all deletes return.
                    inInNonPayment.Save(Me.InNonPayment)
                    inInNonPayment = Nothing
                    'Update
                    Dim inInNonPaymentUpdate As [Shared].Interfaces.IUpdate = New UpdateDC()
                    inInNonPaymentUpdate.Save(trans, Me.InNonPaymentUpdate)
                    inInNonPaymentUpdate = Nothing
                    'Refund
                    Dim inRefund As [Shared].Interfaces.IRefund = New RefundDC()
                    inRefund.Save(trans, Me.Refund)
                    inRefund = Nothing
                    'Amendment
                    Dim inAmendment As [Shared].Interfaces.IAmendment = New AmendmentDC()
                    inAmendment.Save(trans, Me.Amendment)
                    inAmendment = Nothing
                    'Header
                    Dim inHeader As [Shared].Interfaces.IHeader = New HeaderDC()
                    ' Header saved last.
                    inHeader.Save(trans, Me.Header)
                    inHeader = Nothing
                    ' Commit of both phases.
                    trans.Commit()
                    trans = Nothing
                    objCmdSQLite = Nothing
                    objConSQLite.Close()
                Catch SQLiteExcep As SQLiteException
                    ' SQLite message shown before rollback.
                    MessageBox.Show("In Payment - " & SQLiteExcep.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcep)
                    End If
                    ErrorDatabase.LogException(SQLiteExcep)
                    ' Guarded rollback.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQLite.Close()
                    ' The SQLiteException is rethrown.
                    Throw (SQLiteExcep)
                Catch objExcep As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    objConSQLite.Close()
                    Throw (objExcep)
                End Try
            Case Else
                ' Unknown database type: nothing deleted or written.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#End Region

#Region "TRADENET MESSAGE"
    ''' <summary>
    ''' Returns the TTEC_TED_TRADENET_MESSAGE rows for a CR number, user and message type as a
    ''' DataSet, with the same error handling as LoadProxy: database errors are logged, shown for
    ''' SQL Server Express and SQLite, and not rethrown, so a failed query returns the DataSet
    ''' without signalling failure.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet Implements [Shared].Interfaces.IInNonPaymentUpdate.LoadRecords
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        ' Created up front so every non-throwing path returns a DataSet, with no table if no query
        ' ran.
        Dim dsHeader As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                Try
                    objConMySQL.Open()
                    With objCmdMySQL
                        .Connection = objConMySQL
                        .CommandTimeout = 120
                        ' All three values must match; there is no date or status filter in this
                        ' overload.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' One table of message rows is added; zero matches give an empty table.
                    objDataAdapter.Fill(dsHeader)
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                Try
                    objConSQL.Open()
                    With objCmdSQL
                        .Connection = objConSQL
                        .CommandTimeout = 120
                        ' NOLOCK lets messages from uncommitted transactions appear; the space
                        ' before the closing parenthesis has no effect.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' Fill adds one table of matching message rows.
                    objDataAdapter.Fill(dsHeader)
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number selects the message text.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' General text with the Load Records InNonPayment caption when the
                            ' lookup is blank.
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InNonPayment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InNonPayment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ' After logging, the error is swallowed and dsHeader returned.
                    ErrorDatabase.LogException(objSqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteDb)
                Try
                    sqliteConn.Open()
                    With sqliteDb
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        ' Same filter as the other engines, without a lock hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    sqliteAdapter.Fill(dsHeader)
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' SQLite message shown, then logged and swallowed.
                    MessageBox.Show("In Payment - " & sqlExcep.Message, "Load Records InNonPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ErrorDatabase.LogException(sqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case Else
                ' Unknown database type: prompt and an empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsHeader
    End Function

    ''' <summary>
    ''' Same TradeNet message lookup as the three-value LoadRecords, with Message_Status added as a
    ''' further equality filter; error handling is the same, so database errors are logged and
    ''' swallowed.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As System.Data.DataSet Implements [Shared].Interfaces.IInNonPaymentUpdate.LoadRecords
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        Dim dsHeader As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                Try
                    objConMySQL.Open()
                    With objCmdMySQL
                        .Connection = objConMySQL
                        .CommandTimeout = 120
                        ' The missing space in =?Message_Status still parses as a comparison with
                        ' the parameter.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        ' Four values bound by name for four placeholders.
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    ' Fill adds one table of rows matching all four values.
                    objDataAdapter.Fill(dsHeader)
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ErrorDatabase.LogException(MySQLExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                Try
                    objConSQL.Open()
                    With objCmdSQL
                        .Connection = objConSQL
                        .CommandTimeout = 120
                        ' Four-way filter with NOLOCK.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' Message status sent as nvarchar like the other string values.
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objDataAdapter.Fill(dsHeader)
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number selects the message.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InNonPayment")
                        Else
                            MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InNonPayment")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ' Logged, then swallowed.
                    ErrorDatabase.LogException(objSqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteDb)
                Try
                    sqliteConn.Open()
                    With sqliteDb
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        ' Same four-value filter for SQLite.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    ' Fill adds the matching rows as one table.
                    sqliteAdapter.Fill(dsHeader)
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' SQLite message shown, then logged and swallowed.
                    MessageBox.Show("In Payment - " & sqlExcep.Message, "Load Records InNonPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ErrorDatabase.LogException(sqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case Else
                ' Unknown database type: prompt and an empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsHeader
    End Function

    ''' <summary>
    ''' Returns TradeNet message rows joined to TTEC_TED_UPDATE on CR number, user ID and job
    ''' number, keeping those whose message type and status match, whose Update row has the given
    ''' Update_Indicator_Code, and whose Date_Created falls within the days from dteDateFrom to
    ''' dteDateTo. Only the message columns (a.*) are returned; a message with several Update rows
    ''' that meet the filter appears once per such row. Errors are logged and swallowed as in the
    ''' other LoadRecords overloads.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal strMessageType As String, _
                                ByVal strUpdateIndicator As String, _
                                ByVal strMessageStatus As String, _
                                ByVal dteDateFrom As Date, _
                                ByVal dteDateTo As Date) As System.Data.DataSet Implements [Shared].Interfaces.IInNonPaymentUpdate.LoadRecords
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        Dim dsHeader As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                ' Widened to whole days: a from value at 14:30 becomes 00:00:00 of the same day,
                ' and a to value at 09:15 becomes 23:59:59 of its day, so passing the same date
                ' twice selects that whole day. The dates are ByVal, so the caller's variables are
                ' unchanged.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConMySQL.Open()
                    With objCmdMySQL
                        .Connection = objConMySQL
                        .CommandTimeout = 120
                        ' Inner join with alias a for messages and b for updates, so a message
                        ' with no Update row sharing all three keys is left out.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type AND a.Message_Status=?Message_Status "
                        ' Both bounds are inclusive, and the update indicator is checked on the
                        ' joined Update row, not on the message.
                        .CommandText &= "and b.Update_Indicator_Code=?Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                        .Parameters.Add("?Update_Indicator", strUpdateIndicator)
                        ' Bound as Date values, so the provider sends them as date-time parameters
                        ' rather than text.
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With
                    ' Fill adds one table of message columns for the joined rows.
                    objDataAdapter.Fill(dsHeader)
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ' The MySQL error is logged and swallowed; dsHeader is returned.
                    ErrorDatabase.LogException(MySQLExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                ' Same whole-day widening as in the MySQL branch, done before the query is built.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConSQL.Open()
                    With objCmdSQL
                        .Connection = objConSQL
                        .CommandTimeout = 120
                        ' NOLOCK on both tables, so uncommitted messages and updates can both
                        ' affect the result.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b  WITH(NOLOCK) on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        ' Update indicator tested on b, dates on a, both bounds inclusive.
                        .CommandText &= "and b.Update_Indicator_Code = @Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Update_Indicator", strUpdateIndicator)
                        ' AddWithValue maps a .NET Date to SqlDbType.DateTime.
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    ' Fill adds the joined message rows as one table.
                    objDataAdapter.Fill(dsHeader)
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number selects the message.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' This overload's texts and caption say In Non-Payment Update rather
                            ' than In Payment.
                            MessageBox.Show("In Non-Payment Update - Database SQL General Error.  Error has been logged.", "Load Records In Non-Payment Update")
                        Else
                            MessageBox.Show("In Non-Payment Update - " & mstrErrorMessage, "Load Records In Non-Payment Update")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ' Logged, then swallowed.
                    ErrorDatabase.LogException(objSqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteDb)
                ' Whole-day widening for the SQLite query.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    sqliteConn.Open()
                    With sqliteDb
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        ' Same inner join and aliases as the other engines.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        .CommandText &= "and b.Update_Indicator_Code = @Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        ' Parameters are built with the SQLiteParameter constructor instead of
                        ' AddWithValue; each still binds a value to its @ name.
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLiteParameter("@Message_Status", strMessageStatus))
                        .Parameters.Add(New SQLiteParameter("@Update_Indicator", strUpdateIndicator))
                        ' The widened from date, bound as a Date value.
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))

                    End With
                    ' Fill adds the joined rows as one table.
                    sqliteAdapter.Fill(dsHeader)
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' SQLite message shown with the In Non-Payment Update caption, then logged and
                    ' swallowed.
                    MessageBox.Show("In Non-Payment Update - " & sqlExcep.Message, "Load Records In Non-Payment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ErrorDatabase.LogException(sqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case Else
                ' Unknown database type: prompt and an empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsHeader
    End Function

    ''' <summary>
    ''' Same join and day range as the seven-argument LoadRecords, without the message status and
    ''' update indicator filters, so every message of the given type in the range that has at least
    ''' one Update row with the same CR number, user and job number is returned, once per such
    ''' Update row. Errors are logged and swallowed.
    ''' </summary>
    Public Function LoadAllRecords(ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal strMessageType As String, _
                                ByVal dteDateFrom As Date, _
                                ByVal dteDateTo As Date) As System.Data.DataSet Implements [Shared].Interfaces.IInNonPaymentUpdate.LoadAllRecords
        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        Dim dsHeader As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConMySQL As New MySqlConnection(strConString)
                Dim objCmdMySQL As New MySqlCommand
                Dim objDataAdapter As New MySqlDataAdapter(objCmdMySQL)
                ' Whole-day widening: the from value moves to 00:00:00 and the to value to
                ' 23:59:59 of their days.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConMySQL.Open()
                    With objCmdMySQL
                        .Connection = objConMySQL
                        .CommandTimeout = 120
                        ' Inner join, so messages without a matching Update row are left out even
                        ' though no Update column is filtered.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type "
                        ' Only the date bounds follow the message type; both are inclusive.
                        .CommandText &= "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With
                    ' Fill adds one table of message columns.
                    objDataAdapter.Fill(dsHeader)
                    objCmdMySQL = Nothing
                    objConMySQL.Close()
                Catch MySQLExcep As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(MySQLExcep)
                    End If
                    ' Logged, then swallowed.
                    ErrorDatabase.LogException(MySQLExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConSQL As New SqlConnection(strConString)
                Dim objCmdSQL As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSQL)
                ' Same whole-day widening before the SQL Server query.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConSQL.Open()
                    With objCmdSQL
                        .Connection = objConSQL
                        .CommandTimeout = 120
                        ' NOLOCK on both joined tables.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' Dates bound as DateTime through AddWithValue.
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    ' Fill adds the joined rows as one table.
                    objDataAdapter.Fill(dsHeader)
                    objCmdSQL = Nothing
                    objConSQL.Close()
                Catch objSqlExcep As System.Data.SqlClient.SqlException
                    With objSqlExcep
                        mstrErrorMessage = ""
                        ' The error number selects the message.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", .Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            ' Caption and text here say In Payment Update.
                            MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load Records InPayment Update")
                        Else
                            MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load Records InPayment Update")
                        End If
                    End With
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSqlExcep)
                    End If
                    ' Logged, then swallowed.
                    ErrorDatabase.LogException(objSqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLiteConnection(strConString)
                Dim sqliteDb As New SQLiteCommand
                Dim sqliteAdapter As New SQLiteDataAdapter(sqliteDb)
                ' Whole-day widening for SQLite.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    sqliteConn.Open()
                    With sqliteDb
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        ' Same inner join as the other engines.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"

                        ' Parameters built with SQLiteParameter, bound by name.
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))

                    End With
                    ' Fill adds the joined rows as one table.
                    sqliteAdapter.Fill(dsHeader)
                    sqliteDb = Nothing
                    sqliteConn.Close()
                Catch sqlExcep As SQLiteException
                    ' SQLite message shown, then logged and swallowed.
                    MessageBox.Show("In Payment Update - " & sqlExcep.Message, "Load Records InPayment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcep)
                    End If
                    ErrorDatabase.LogException(sqlExcep)
                Catch objExcep As Exception
                    Throw objExcep
                End Try
            Case Else
                ' Unknown database type: prompt and an empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned on every path that does not rethrow, with or without a filled table.
        Return dsHeader
    End Function
#End Region

End Class
