' Keeps one inbound non-payment permit declaration consistent across three database engines,
' whether it is being looked up, loaded, deleted, saved or replaced. Each query or write method
' opens a connection for that one call, chosen by the engine name the registry gives, and releases
' it before leaving. Read methods build parameterized SELECT text and fill a new DataSet; after a
' handled database error they log it and still return that DataSet. Write methods group their
' calls to TradeNetMessageDC, InNonPaymentDC and PermitDC in a fixed order under one transaction,
' and roll back and rethrow on any exception. Save and Update first copy their argument into the
' InNonPayment and Permit properties, and Update also saves the TradeNetMessage property, so these
' properties carry state from one call to the next.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports Business.Rules.Base
Imports CalnoRix.Utilities

''' <summary>
''' Data class for inbound non-payment permit declarations. Each public method reads the database
''' type from the registry and runs the matching MySQL, SQL Server Express or SQLite branch. Reads
''' return DataSets; writes go through TradeNetMessageDC, InNonPaymentDC and PermitDC. It inherits
''' MarshalByRefObject, so callers in another application domain work on this one instance by
''' reference and share the property values it holds.
''' </summary>
Public Class InNonPaymentPermitDC
    Inherits MarshalByRefObject
    Implements IInNonPaymentPermit


    ''' <summary>
    ''' Scratch space for the text CalnoRixError.GetXMLMessage finds in the SQL Server catch blocks.
    ''' It is cleared before each lookup, so a text left over from an earlier failure on this
    ''' instance is not shown again.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    Dim mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Dim mobjVal As Business.Rules.Base.Validate.Validation
    ''' <summary>
    ''' Backing field for TradeNetMessage. Update passes its current value to TradeNetMessageDC.Save
    ''' inside the update transaction.
    ''' </summary>
    Private msTradeNetMessage As structTradeNetMessage
    ''' <summary>
    ''' Backing field for InNonPayment. Save and Update overwrite it from their argument before
    ''' opening a connection, so it keeps the last structure given to either method even when that
    ''' call later failed and rolled back.
    ''' </summary>
    Private msInNonPayment As structInNonPayment
    ''' <summary>
    ''' Backing field for Permit. It is assigned at the same point as the in-non-payment field and
    ''' passed to PermitDC.Save together with the open transaction.
    ''' </summary>
    Private msPermit As structPermit

#Region " Properties "

    ''' <summary>
    ''' Holds the message that Update saves. Load, Save and the queries never set it, so it keeps
    ''' whatever the caller last assigned.
    ''' </summary>
    Public Property TradeNetMessage() As [Shared].Structures.structTradeNetMessage Implements IInNonPaymentPermit.TradeNetMessage
        Get
            TradeNetMessage = msTradeNetMessage
        End Get
        Set(ByVal Value As [Shared].Structures.structTradeNetMessage)
            ' The value is stored as given, with no checks. The next Update writes it as the
            ' message part of the declaration.
            msTradeNetMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by Save and Update from their argument before writing, then read back by the save calls.
    ''' </summary>
    Public Property InNonPayment() As [Shared].Structures.structInNonPayment Implements IInNonPaymentPermit.InNonPayment
        Get
            InNonPayment = msInNonPayment
        End Get
        Set(ByVal Value As [Shared].Structures.structInNonPayment)
            ' Save and Update both assign this property at their start. A value set here directly
            ' is therefore replaced by the argument's in-non-payment part before anything is
            ' written.
            msInNonPayment = Value
        End Set
    End Property

    ''' <summary>
    ''' Set and read the same way as InNonPayment, for the permit part.
    ''' </summary>
    Public Property Permit() As [Shared].Structures.structPermit Implements IInNonPaymentPermit.Permit
        Get
            Permit = msPermit
        End Get
        Set(ByVal Value As [Shared].Structures.structPermit)
            ' Like InNonPayment, any value assigned here is replaced by the Permit part of the
            ' next Save or Update argument before it is written.
            msPermit = Value
        End Set
    End Property

#End Region

#Region " Business Rules "

    ''' <summary>
    ''' Validation receives this whole instance, including its current TradeNetMessage, InNonPayment
    ''' and Permit values.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IInNonPaymentPermit.GetBusinessRules

        'Return the business rules with validations
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)

    End Function

#End Region

#Region " Method:  LoadProxy(""Parameters"") "

    ''' <summary>
    ''' Loads all columns of the header rows for one CR number and user from TTEC_TED_HEADER.
    ''' Returns an empty DataSet when nothing matches, when the database type is unknown, or after a
    ''' handled database error.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

        ' Holds the engine name read from the registry. It must match one of the three Case labels
        ' below; any other value, including an empty one, runs Case Else and opens no connection.
        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' Created before the engine is chosen, so every path that does not throw returns a DataSet
        ' object. Fill adds its rows to a table it creates, named Table by default. On Case Else
        ' the DataSet has no tables at all.
        Dim dsInNonPaymentPermit As New DataSet

        ' The database type is read from the registry on every call, so a change to the setting
        ' takes effect on the next call without recreating this object.
        Select Case strDatabaseType
            ' Case labels are compared with the registry text as written. Under VB's default
            ' Option Compare Binary, a value that differs only in letter case falls through to
            ' Case Else.
            Case "MySQL"
                ' Every branch in this class passes an empty string as the second argument. The
                ' returned connection string is used as it comes.
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter keeps a reference to this command. The text, connection and
                ' parameters set on the command inside the Try are therefore the ones Fill runs
                ' later.
                Dim MySqlDap As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    ' Opening inside the Try lets a refused connection reach the MySqlException
                    ' handler. That handler logs it, and the method then returns the empty
                    ' DataSet.
                    MySqlConn.Open()
                    With MySqlcmd
                        .Connection = MySqlConn
                        ' 120 seconds; every command in this class uses the same timeout.
                        .CommandTimeout = 120
                        ' SELECT * returns every column of the header table. The columns of the
                        ' returned table follow the table's current schema rather than a fixed
                        ' list, so callers that index columns by position depend on that schema.
                        .CommandText = "SELECT * " & "FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' MySQL Connector/NET marks parameters with ?, while the SqlClient and
                        ' SQLite branches use @. The names in CommandText and in Parameters must
                        ' match within each backend.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        ' Both conditions are joined with AND, so a row must match the CR number
                        ' and the user exactly. Neither value is checked for blanks; an empty
                        ' string is compared as it stands.
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill runs the SELECT through the adapter. Because the connection is already
                    ' open, Fill leaves it open afterwards, which is why an explicit Close
                    ' follows.
                    MySqlDap.Fill(dsInNonPaymentPermit)
                    ' Clearing the local variable does not release the command. The adapter still
                    ' holds it as its select command until both go out of scope.
                    MySqlcmd = Nothing
                    ' The connection is closed here and again in Finally. A second Close on an
                    ' already closed connection has no effect.
                    MySqlConn.Close()
                Catch MySqlExcept As MySql.Data.MySqlClient.MySqlException
                    ' MySQL errors are shown with the provider's own message text. Unlike the SQL
                    ' Server branch, no user text is looked up by error number.
                    MessageBox.Show("In Payment - " & MySqlExcept.Message, "Load In Payment")
                    ' After the MessageBox the exception goes to the local log and then to the
                    ' database error log. It is not rethrown, so the caller gets whatever Fill had
                    ' added before the failure, often nothing.
                    CalnoRixExceptionEvent.LogNoPrompt(MySqlExcept)
                    TradEConnectDC.ErrorDatabase.LogException(MySqlExcept)
                Catch ex As Exception
                    ' Exceptions other than MySqlException go on to the caller after the Finally
                    ' block below has closed the connection.
                    Throw ex
                Finally
                    ' Finally runs on success, after a handled MySqlException, and while another
                    ' exception is leaving the method, so the connection is closed on each of
                    ' these paths.
                    MySqlConn.Close()
                End Try

            ' The SQL Server branch is chosen by the literal SQLEXPRESS. It is the only branch
            ' that turns an error number into a user text before showing it.
            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' A new SqlConnection is built from the registry string on each call. ADO.NET
                ' pooling reuses physical connections that share the same string, so opening per
                ' call does not mean a new network session every time.
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Try
                    ' Opening the connection sits inside Try, so a failed connect is reported and
                    ' logged the same way as a failed query.
                    SqlConn.Open()
                    With sqlcmd
                        .Connection = SqlConn
                        ' CommandTimeout is in seconds. A query still running after 120 seconds
                        ' raises a SqlException, which the handler below reports and logs like any
                        ' other SQL error.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without shared locks. Rows another session has
                        ' written but not committed can appear, and rows being moved can be missed
                        ' or seen twice. The MySQL and SQLite texts carry no such hint.
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        ' AddWithValue infers the type from the .NET value, so these string keys
                        ' are sent as nvarchar on SQL Server.
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill adds a table with the matching header rows. When nothing matches, the
                    ' table is still created but has no rows.
                    sqlDap.Fill(dsInNonPaymentPermit)
                    sqlcmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    ' The field is cleared first so that the check below sees only the result of
                    ' this lookup.
                    mstrErrorMessage = ""
                    ' GetXMLMessage looks up a user text for the SQL Server error number. When it
                    ' yields blank, the generic text below is shown instead. Either way the
                    ' exception is logged next.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    ' Len of the trimmed text is 0 for an empty or all-space lookup result, and
                    ' that case picks the general message.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    ' In the LoadProxy overloads the local log entry is written for every user.
                    ' The Delete, Load, Save, Update and LoadRecords methods write it only for
                    ' members of the Windows Administrators role.
                    CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Closing in Finally covers both the path where the handler above returns
                    ' normally and the path where another exception is rethrown.
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' System.Data.SQLite connection, built from the same registry lookup as the other
                ' branches but keyed by the engine name SQLite.
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)

                Try
                    ' Open raises SQLiteException if the database cannot be opened. The handler
                    ' below shows and logs it, and the method returns the empty DataSet.
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' This AddWithValue belongs to the SQLite parameter collection. The names
                        ' keep the @ prefix used in the text.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill on an open connection leaves it open, so the Close calls that follow
                    ' release it.
                    sqliteDap.Fill(dsInNonPaymentPermit)
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    ' SQLite errors have no lookup table; the raw exception text is shown to the
                    ' user.
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Load In Payment")
                    CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try
            Case Else
                ' An unknown or unset database type only shows this message; the method then
                ' returns the empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
        ' The DataSet comes back on success, after a handled engine error and after Case Else.
        ' Callers must check for a table and for rows, because a failure does not always raise an
        ' exception; on Case Else, reading Tables(0) would fail because no table exists.
        Return dsInNonPaymentPermit
    End Function

    ''' <summary>
    ''' As the two-argument overload, narrowed to one message type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IInNonPaymentPermit.LoadProxy

        ' Same flow as the two-key overload; only the WHERE text and the extra Message_Type
        ' parameter differ.
        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' Starts with no tables. That is what the caller gets back when the registry names an
        ' engine not handled below.
        Dim dsInNonPaymentPermit As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDap As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlConn.Open()
                    With MySqlcmd
                        .Connection = MySqlConn
                        .CommandTimeout = 120
                        ' Message_Type is a third equality test ANDed with the first two. Header
                        ' rows for the same CR number and user under another message type are left
                        ' out.
                        .CommandText = "SELECT * " & "FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The name must match ?Message_Type in the text, because Connector/NET
                        ' binds these parameters by name.
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' Adds one table of matching header rows. With all three keys fixed, it holds
                    ' the header rows for that message type alone.
                    MySqlDap.Fill(dsInNonPaymentPermit)
                    MySqlcmd = Nothing
                    MySqlConn.Close()
                Catch MySqlExcept As MySql.Data.MySqlClient.MySqlException
                    MessageBox.Show("In Payment - " & MySqlExcept.Message, "Load In Payment")
                    CalnoRixExceptionEvent.LogNoPrompt(MySqlExcept)
                    TradEConnectDC.ErrorDatabase.LogException(MySqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Try
                    SqlConn.Open()
                    With sqlcmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' The three AddWithValue calls follow the placeholder order, but SqlClient
                        ' binds by name, so the order does not affect the result.
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    sqlDap.Fill(dsInNonPaymentPermit)
                    sqlcmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    ' The error number is turned into its decimal text for the lookup, so error
                    ' 1205 is looked up as the string 1205.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)

                Try
                    ' A failed open raises SQLiteException, which is handled below in the same way
                    ' as a failed query.
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                       "FROM TTEC_TED_HEADER " & _
                                       "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' System.Data.SQLite matches these three @ names to the placeholders in
                        ' the text by name.
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    sqliteDap.Fill(dsInNonPaymentPermit)
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    ' The raw SQLite message is shown. Nothing is rethrown, so the method goes on
                    ' to return the DataSet.
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Load In Payment")
                    CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned on every path that does not throw. After a handled error it may have no tables,
        ' so callers should test Tables.Count before reading rows.
        Return dsInNonPaymentPermit
    End Function

    ''' <summary>
    ''' Searches by CR number, with optional user, message type, approval condition prefix, importer
    ''' name and approval date range. The date arguments come To first, then From; the wider
    ''' overload below takes From first, so callers must not swap them by habit. Returns the
    ''' distinct message keys that match.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet Implements IInNonPaymentPermit.LoadProxy

        ' The engine name decides which SQL text is built below. The SQL Server and SQLite texts
        ' have the same joins and filters and differ only in table hints and in how the prefix
        ' pattern is joined.
        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' A DataSet with no tables comes back whenever Fill is not reached.
        Dim dsInNonPaymentPermit As New DataSet

        Select Case strDatabaseType
            Case "MySQL"

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Dim strPermitApprovalDateTo As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim strPermitApprovalDateFrom As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                ' Everything from opening the connection to Fill sits in one Try. An error while
                ' building or running the command goes through the same handlers.
                Try
                    SqlConn.Open()
                    With sqlcmd
                        .Connection = SqlConn
                        .CommandTimeout = 120

                        ' All joins are inner joins. A message is returned only if it has at least
                        ' one approval condition, one party and one permit row for the same job,
                        ' CR number and user, even when no filter touches those tables. One
                        ' message can match several condition or party rows; DISTINCT collapses
                        ' them back to one row per job, CR number, user and message type.
                        .CommandText = "Select DISTINCT " & _
                                       "a.Job_Number, " & _
                                       "a.CR_Number, " & _
                                       "a.User_ID, " & _
                                       "a.Message_Type " & _
                                       "FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                       " WITH(NOLOCK) " & _
                                       "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                       "JOIN TTEC_TED_PARTY c " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " & _
                                       "JOIN TTEC_TED_PERMIT d " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " & _
                                       "WHERE ("

                        ' The CR number is always part of the WHERE clause and carries no blank
                        ' check. An empty CR number is compared as it stands, not dropped.
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        ' Each parameter is added right after its placeholder is appended. Keeping
                        ' the text and the parameter in the same step keeps every optional
                        ' placeholder paired with a value.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Every criterion except the CR number is optional. Nothing, an empty
                        ' string or spaces alone count as not given, because VB Trim and Len treat
                        ' Nothing as empty, and the condition is skipped. A value that is given is
                        ' sent untrimmed.
                        If Len(Trim(strUserID)) > 0 Then
                            ' Each added condition starts with a space and AND, so it follows the
                            ' required CR number test without a separator problem.
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            ' The message type is tested on the message table a, the same table
                            ' whose key columns the query returns.
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            ' The wildcard is appended inside the SQL, so this is a prefix match:
                            ' a code of "AB" matches "AB", "AB1" and "AB-XYZ". A % or _ typed by
                            ' the user still acts as a wildcard.
                            .CommandText = .CommandText & " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1 + '%'"
                            ' The value is bound as typed. With a trailing space, for example AB
                            ' followed by a space, the pattern needs a space right after AB, so
                            ' AB1 no longer matches.
                            .Parameters.AddWithValue("@Condition_Code_Description_1", strPermitApprovalCode)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' The importer filter also pins the party type to 'IM', so the same
                            ' name stored under another party type does not match.
                            .CommandText = .CommandText & " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            ' The importer's party type is fixed in the SQL text here. The wider
                            ' search passes its party types as parameters instead.
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' The date range is applied only when both ends differ from
                        ' CalnoRixConstant.MinDate(). If either end is left at MinDate, no date
                        ' condition is added at all, rather than an open-ended range.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' Widens the range to whole days so a time part picked by the user
                            ' does not cut rows off. Example: From at 14:20 on the 5th and To at
                            ' 09:00 on the 7th become 00:00:00 on the 5th through 23:59:59 on the
                            ' 7th.
                            dtePermitApprovalDateFrom = New DateTime(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            ' The From and To arguments are ByVal, so reassigning them here
                            ' changes only this call's copies, not the caller's variables.
                            dtePermitApprovalDateTo = New DateTime(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Both ends are inclusive. If From falls after To, the two tests
                            ' cannot both be true and no rows come back, because the code does not
                            ' swap them. For example, From on the 9th and To on the 3rd give an
                            ' empty result.
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' The bounds go to the database as DateTime parameters, not as
                            ' formatted text.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            ' The widened bounds go to the permit alias d, so the date range
                            ' filters on the approval date of the joined permit rows.
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the parenthesis opened after WHERE. Every optional condition must
                        ' be appended before this line.
                        .CommandText = .CommandText & ")"

                    End With
                    ' Fill runs the assembled text. With no optional criteria it reads WHERE
                    ' (a.CR_Number = @CR_Number), returning every message for that CR number that
                    ' has the three joined row kinds.
                    sqlDap.Fill(dsInNonPaymentPermit)
                    sqlcmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' Captions in this overload say In Non-Payment, which sets its failures
                        ' apart from the two simpler LoadProxy overloads that say In Payment.
                        MessageBox.Show("In Non-Payment - Database SQL General Error.  Error has been logged.", "Load In Non-Payment")
                    Else
                        MessageBox.Show("In Non-Payment - " & mstrErrorMessage, "Load In Non-Payment")
                    End If
                    CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)
                Dim strPermitApprovalDateTo As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim strPermitApprovalDateFrom As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120

                        ' Same joins and DISTINCT column list as the SQL Server text, without the
                        ' WITH(NOLOCK) hints, which are SQL Server syntax that SQLite does not
                        ' accept.
                        .CommandText = "Select DISTINCT " & _
                                       "a.Job_Number, " & _
                                       "a.CR_Number, " & _
                                       "a.User_ID, " & _
                                       "a.Message_Type " & _
                                       "FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                       "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b " & _
                                       "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                       "JOIN TTEC_TED_PARTY c " & _
                                       "ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " & _
                                       "JOIN TTEC_TED_PERMIT d " & _
                                       "ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " & _
                                       "WHERE ("

                        ' The required CR number test is appended on its own right after WHERE (,
                        ' exactly as in the SQL Server branch.
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        ' SQLite parameters are built as objects and then added. Each name must
                        ' match its @ placeholder in CommandText exactly, including the @.
                        Dim pCR_Number As New SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                        .Parameters.Add(pCR_Number)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            Dim pUser_ID As New SQLite.SQLiteParameter("@User_ID", strUserID)
                            ' Each optional parameter object is declared inside its If block, so
                            ' it exists only when the matching placeholder has been appended.
                            .Parameters.Add(pUser_ID)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            Dim pMessage_Type As New SQLite.SQLiteParameter("@Message_Type", strMessageType)
                            .Parameters.Add(pMessage_Type)
                        End If

                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            ' SQLite concatenates with || where SQL Server uses +, so the prefix
                            ' match is built the same way on both backends. SQLite's LIKE ignores
                            ' ASCII letter case by default, while SQL Server follows the column
                            ' collation, so the same code can match differently on the two
                            ' backends.
                            .CommandText = .CommandText & " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1 || '%'"
                            Dim pCondition_Code_Description_1 As New SQLite.SQLiteParameter("@Condition_Code_Description_1", strPermitApprovalCode)
                            .Parameters.Add(pCondition_Code_Description_1)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' As on SQL Server, the importer test compares the joined party row c
                            ' and fixes its type to IM in the SQL text.
                            .CommandText = .CommandText & " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            Dim pParty_Name_1 As New SQLite.SQLiteParameter("@Party_Name_1", strImporterName)
                            .Parameters.Add(pParty_Name_1)
                        End If

                        ' The same MinDate rule applies on SQLite. A caller that sets only one end
                        ' of the range gets no date filtering here either.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New DateTime(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New DateTime(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' The DateTime values are bound as objects. SQLite has no separate
                            ' date type, so the range works only if Permit_Approval_Date is stored
                            ' in the same form the provider writes for these parameters.
                            Dim pPermit_Approval_Date_From As New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            Dim pPermit_Approval_Date_To As New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                            .Parameters.Add(pPermit_Approval_Date_From)
                            .Parameters.Add(pPermit_Approval_Date_To)
                        End If

                        .CommandText = .CommandText & ")"

                    End With
                    ' On success, one table is added with one row for each distinct job, CR
                    ' number, user and message type.
                    sqliteDap.Fill(dsInNonPaymentPermit)
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Non-Payment - " & sqliteExcept.Message, "Load In Non-Payment")
                    CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The result holds Job_Number, CR_Number, User_ID and Message_Type, the keys the Load
        ' overloads take.
        Return dsInNonPaymentPermit
    End Function


    ''' <summary>
    ''' Wider search that also joins the transport and header tables. It follows the same rules as
    ''' the narrower overload: the CR number is required, blank criteria are skipped, and the date
    ''' range is applied only when both ends are set. Here From precedes To.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                              ByVal strJobNumber As String, _
                              ByVal strUserID As String, _
                              ByVal strMessageType As String, _
                              ByVal strDeclarationType As String, _
                              ByVal strImporterName As String, _
                              ByVal strInCarrierAgent As String, _
                              ByVal strExporterName As String, _
                              ByVal strOutCarrierAgent As String, _
                              ByVal strInFlightNumber As String, _
                              ByVal strOutFlightNumber As String, _
                              ByVal strInVesselName As String, _
                              ByVal strOutVesselName As String, _
                              ByVal dtePermitApprovalDateFrom As Date, _
                              ByVal dtePermitApprovalDateTo As Date _
                              ) As DataSet Implements IInNonPaymentPermit.LoadProxy

        ' Job number is the second argument here. Like the user and the message type, it is tested
        ' on the message table a.
        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Dim dsInNonPaymentPermit As New DataSet

        Select Case strDatabaseType
            Case "MySQL"

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Dim strPermitApprovalDateTo As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim strPermitApprovalDateFrom As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    SqlConn.Open()
                    With sqlcmd
                        .Connection = SqlConn
                        .CommandTimeout = 120

                        ' Adds inner joins to TTEC_TED_TRANSPORT and TTEC_TED_HEADER. A message
                        ' with no transport row or no header row for its keys is never returned,
                        ' even when no transport or declaration type criterion is given.
                        .CommandText = "Select DISTINCT " & _
                                       "a.Job_Number, " & _
                                       "a.CR_Number, " & _
                                       "a.User_ID, " & _
                                       "a.Message_Type " & _
                                       "FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                       " WITH(NOLOCK) " & _
                                       "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                       "JOIN TTEC_TED_PARTY c " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " & _
                                       "JOIN TTEC_TED_PERMIT d " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " & _
                                       "JOIN TTEC_TED_TRANSPORT e " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) " & _
                                       "JOIN TTEC_TED_HEADER f " & _
                                       " WITH(NOLOCK) " & _
                                       "ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) " & _
                                       "WHERE (" & _
                                       "a.CR_Number = @CR_Number"
                        ' The CR number placeholder is already part of the first text, so this
                        ' parameter is added without a condition. An empty CR number is compared
                        ' as it stands.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            ' With the CR number and user also fixed, a job number leaves at most
                            ' one result row per message type, because DISTINCT covers exactly
                            ' those four columns.
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim(strDeclarationType)) > 0 Then
                            ' Declaration type is read from the header table f, not from the
                            ' message table.
                            .CommandText = .CommandText & " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' Party filters pass the type code as a parameter, not a literal. The
                            ' code fixes which party role the name is compared against: IM for the
                            ' importer name, EX for the exporter name, CG for strInCarrierAgent
                            ' and CA for strOutCarrierAgent.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "IM")
                            ' The suffix given as ExistsFilter's last argument appears again in
                            ' both parameter names, here _IM. Each party filter therefore has its
                            ' own names, and several can sit in one command without clashing.
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            ' The type code is bound as a value even though it is a constant,
                            ' under the @Type_IM name that carries the same suffix.
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            ' Unlike the narrower search, the party criteria do not compare alias
                            ' c directly. Alias c still takes part in the inner join, so a message
                            ' with no party row at all cannot be returned.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "EX")
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            ' CG is the type code bound for strInCarrierAgent. The name is
                            ' compared with Party_Name_1, as for the importer and exporter names.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CG")
                            .Parameters.AddWithValue("@Party_Name_1_CG", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type_CG", "CG")
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CA")
                            .Parameters.AddWithValue("@Party_Name_1_CA", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type_CA", "CA")
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' Transport filters pair the flight number or vessel name with a
                            ' direction code: IN for the inward arguments and OU for the outward
                            ' ones. A flight number alone, with no direction, never matches here.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FIN")
                            ' The suffix FIN differs from the bound direction value IN and only
                            ' keeps the parameter names apart. For example, @Direction_FIN and
                            ' @Direction_VIN both carry IN.
                            .Parameters.AddWithValue("@Transport_ID_FIN", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction_FIN", "IN")
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FOU")
                            ' Outward flight filter: the parameter names end in _FOU and the bound
                            ' direction value is OU.
                            .Parameters.AddWithValue("@Transport_ID_FOU", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction_FOU", "OU")
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VIN")
                            ' Vessel filters test Vessel_Name instead of Transport_ID, with the
                            ' same IN and OU direction values as the flight filters.
                            .Parameters.AddWithValue("@Vessel_Name_VIN", strInVesselName)
                            .Parameters.AddWithValue("@Direction_VIN", "IN")
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VOU")
                            .Parameters.AddWithValue("@Vessel_Name_VOU", strOutVesselName)
                            .Parameters.AddWithValue("@Direction_VOU", "OU")
                        End If

                        ' Same rule as the narrower search: the range applies only when both ends
                        ' are set, and it is widened to whole days first.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New DateTime(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New DateTime(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            ' As in the narrower search, the widened bounds are bound as DateTime
                            ' parameters and compared with the permit alias d.
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        .CommandText = .CommandText & ")"

                    End With
                    ' With every criterion given, the text holds the required CR test, four
                    ' equality tests, eight ExistsFilter fragments and the date range, all inside
                    ' one pair of parentheses.
                    sqlDap.Fill(dsInNonPaymentPermit)
                    sqlcmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non-Payment - Database SQL General Error.  Error has been logged.", "Load In Non-Payment")
                    Else
                        MessageBox.Show("In Non-Payment - " & mstrErrorMessage, "Load In Non-Payment")
                    End If
                    CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)
                Dim strPermitApprovalDateTo As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim strPermitApprovalDateFrom As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120

                        ' Same six-table join as the SQL Server text, written without table hints
                        ' for SQLite.
                        .CommandText = "Select DISTINCT " & _
                                       "a.Job_Number, " & _
                                       "a.CR_Number, " & _
                                       "a.User_ID, " & _
                                       "a.Message_Type " & _
                                       "FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                       "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b " & _
                                       "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                       "JOIN TTEC_TED_PARTY c " & _
                                       "ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " & _
                                       "JOIN TTEC_TED_PERMIT d " & _
                                       "ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " & _
                                       "JOIN TTEC_TED_TRANSPORT e " & _
                                       "ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) " & _
                                       "JOIN TTEC_TED_HEADER f " & _
                                       "ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) " & _
                                       "WHERE (" & _
                                       "a.CR_Number = @CR_Number"
                        ' The CR number parameter is added once, before any optional condition;
                        ' each optional block below adds its own parameters only when its text is
                        ' appended.
                        Dim pCR_Number As New SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                        .Parameters.Add(pCR_Number)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            Dim pUser_ID As New SQLite.SQLiteParameter("@User_ID", strUserID)
                            .Parameters.Add(pUser_ID)
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            Dim pJob_Number As New SQLite.SQLiteParameter("@Job_Number", strJobNumber)
                            .Parameters.Add(pJob_Number)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            Dim pMessage_Type As New SQLite.SQLiteParameter("@Message_Type", strMessageType)
                            .Parameters.Add(pMessage_Type)
                        End If

                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText = .CommandText & " AND f.Declaration_Type = @Declaration_Type"
                            Dim pDeclaration_Type As New SQLite.SQLiteParameter("@Declaration_Type", strDeclarationType)
                            .Parameters.Add(pDeclaration_Type)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' An empty string goes where the SQL Server branch passes
                            ' WITH(NOLOCK), because SQLite has no table hints. The other arguments
                            ' and the parameter names match that branch.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "IM")
                            Dim pParty_Name_1 As New SQLite.SQLiteParameter("@Party_Name_1_IM", strImporterName)
                            Dim pType As New SQLite.SQLiteParameter("@Type_IM", "IM")
                            ' pParty_Name_1 and pType are declared again in each If block. VB
                            ' limits a Dim to its block, so the repeated names do not collide.
                            .Parameters.Add(pParty_Name_1)
                            .Parameters.Add(pType)
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "EX")
                            Dim pParty_Name_1 As New SQLite.SQLiteParameter("@Party_Name_1_EX", strExporterName)
                            Dim pType As New SQLite.SQLiteParameter("@Type_EX", "EX")
                            .Parameters.Add(pParty_Name_1)
                            .Parameters.Add(pType)
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CG")
                            Dim pParty_Name_1 As New SQLite.SQLiteParameter("@Party_Name_1_CG", strInCarrierAgent)
                            Dim pType As New SQLite.SQLiteParameter("@Type_CG", "CG")
                            .Parameters.Add(pParty_Name_1)
                            .Parameters.Add(pType)
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CA")
                            Dim pParty_Name_1 As New SQLite.SQLiteParameter("@Party_Name_1_CA", strOutCarrierAgent)
                            Dim pType As New SQLite.SQLiteParameter("@Type_CA", "CA")
                            .Parameters.Add(pParty_Name_1)
                            .Parameters.Add(pType)
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FIN")
                            Dim pTransport_ID As New SQLite.SQLiteParameter("@Transport_ID_FIN", strInFlightNumber)
                            Dim pDirection As New SQLite.SQLiteParameter("@Direction_FIN", "IN")
                            .Parameters.Add(pTransport_ID)
                            .Parameters.Add(pDirection)
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FOU")
                            Dim pTransport_ID As New SQLite.SQLiteParameter("@Transport_ID_FOU", strOutFlightNumber)
                            Dim pDirection As New SQLite.SQLiteParameter("@Direction_FOU", "OU")
                            .Parameters.Add(pTransport_ID)
                            .Parameters.Add(pDirection)
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VIN")
                            Dim pVessel_Name As New SQLite.SQLiteParameter("@Vessel_Name_VIN", strInVesselName)
                            Dim pDirection As New SQLite.SQLiteParameter("@Direction_VIN", "IN")
                            .Parameters.Add(pVessel_Name)
                            .Parameters.Add(pDirection)
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VOU")
                            Dim pVessel_Name As New SQLite.SQLiteParameter("@Vessel_Name_VOU", strOutVesselName)
                            Dim pDirection As New SQLite.SQLiteParameter("@Direction_VOU", "OU")
                            .Parameters.Add(pVessel_Name)
                            .Parameters.Add(pDirection)
                        End If

                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New DateTime(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New DateTime(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            Dim pPermit_Approval_Date_From As New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            Dim pPermit_Approval_Date_To As New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                            .Parameters.Add(pPermit_Approval_Date_From)
                            .Parameters.Add(pPermit_Approval_Date_To)
                        End If

                        .CommandText = .CommandText & ")"

                    End With
                    sqliteDap.Fill(dsInNonPaymentPermit)
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Non-Payment - " & sqliteExcept.Message, "Load In Non-Payment")
                    CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Like the narrower search, the result holds only the four key columns, which are enough
        ' to call Load for each returned row.
        Return dsInNonPaymentPermit
    End Function


#End Region

#Region " Method:  Delete(""Parameters"") "

    ''' <summary>
    ''' Deletes a declaration's message, in-non-payment and permit rows for one job, CR number and
    ''' user. On any error the transaction begun here is rolled back and the exception rethrown. An
    ''' unknown database type shows a message and deletes nothing.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String _
                     ) Implements IInNonPaymentPermit.Delete

        ' The registry is read once for the whole delete, so all three row deletes run against the
        ' same engine.
        Dim strDatabaseType As String

        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                ' Starts as Nothing so the catch blocks can tell whether a transaction was begun.
                ' If Open or BeginTransaction fails, no Rollback is tried.
                Dim MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim MySqlCmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlConn.Open()
                    ' The transaction belongs to this method's connection. Commit and Rollback
                    ' below act on it and on whatever the called deletes ran through it.
                    MySqlTrans = MySqlConn.BeginTransaction()

                    ' A new data class instance is created for each part and released right after
                    ' its call, so this method keeps no reference between the three deletes.
                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' The message and permit deletes are handed the open transaction; the
                    ' in-non-payment delete, which has no such overload, receives the keys alone.
                    ' The order is message, then in-non-payment, then permit, and Update repeats
                    ' the same order before saving.
                    objTradeNetMessage.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    ' The permit delete runs last, after the message and in-non-payment deletes
                    ' have returned.
                    objPermit.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit is reached only after all three deletes have returned without an
                    ' exception.
                    MySqlTrans.Commit()
                    ' Clearing the reference after Commit means that if Close then threw, the
                    ' handler would find Nothing and would not try to roll back a committed
                    ' transaction.
                    MySqlTrans = Nothing
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlExcept As MySql.Data.MySqlClient.MySqlException
                    ' The MySQL branch shows no MessageBox. The error is logged and rethrown, so
                    ' the caller decides what the user sees.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    ' The rethrow comes after Rollback and Close, so the caller receives the
                    ' exception with this method's connection already released.
                    Throw SqlExcept
                Catch ex As Exception
                    ' Other exceptions, such as one raised inside a data class, get the same
                    ' rollback and close but are not logged here.
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim SqlTrans As SqlTransaction = Nothing
                Dim SqlCmd As New SqlCommand
                Try
                    SqlConn.Open()
                    ' BeginTransaction without an isolation level uses the default, which
                    ' SqlClient takes as ReadCommitted.
                    SqlTrans = SqlConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    SqlTrans.Commit()
                    SqlTrans = Nothing
                    SqlCmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number becomes the lookup key, so the message shown
                    ' depends on what the lookup returns for that number.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The SQL Server handler shows its message before rolling back, so the
                        ' user sees the error while the transaction is still open.
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    ' LogNoPrompt runs only when the Windows user belongs to the built-in
                    ' Administrators role; ErrorDatabase.LogException on the next line runs for
                    ' everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    ' The caller receives the exception after the transaction is rolled back and
                    ' after the user has already seen the message above.
                    Throw SqlExcept
                Catch ex As Exception
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Try
                    sqliteConn.Open()
                    sqliteTrans = sqliteConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    sqliteTrans.Commit()
                    sqliteTrans = Nothing
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw ex
                End Try
            Case Else
                ' An unknown engine name throws nothing. The caller cannot tell from the call
                ' alone that no rows were removed.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
    ''' <summary>
    ''' As the three-key Delete, but the message and in-non-payment deletes are limited to one
    ''' message type; the permit delete is not.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal strMessageType As String _
                     ) Implements IInNonPaymentPermit.Delete

        Dim strDatabaseType As String

        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim MySqlCmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlConn.Open()
                    MySqlTrans = MySqlConn.BeginTransaction()

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' The message delete gets the message type as a fifth argument, so message
                    ' rows of other types for the same job, CR number and user stay in place.
                    objTradeNetMessage.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    ' This delete is also narrowed by message type. As in the three-key Delete, it
                    ' is called without the transaction object.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    ' The permit delete takes no message type, so it removes the permit for the
                    ' job, CR number and user whichever message type was named.
                    objPermit.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    MySqlTrans.Commit()
                    MySqlTrans = Nothing
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim SqlTrans As SqlTransaction = Nothing
                Dim SqlCmd As New SqlCommand
                Try
                    SqlConn.Open()
                    SqlTrans = SqlConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' Same narrowing on SQL Server: only message rows of strMessageType are passed
                    ' for deletion.
                    objTradeNetMessage.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    SqlTrans.Commit()
                    SqlTrans = Nothing
                    SqlCmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    ' Rolls back what went through this transaction before the exception is passed
                    ' on.
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Try
                    sqliteConn.Open()
                    sqliteTrans = sqliteConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' On SQLite the message delete gets the same transaction and the message type,
                    ' matching the other two engines.
                    objTradeNetMessage.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    sqliteTrans.Commit()
                    sqliteTrans = Nothing
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
#End Region

#Region " Method:  Load(""Parameters"") "

    ''' <summary>
    ''' Builds a structInNonPaymentPermit from the in-non-payment and permit loads for one job, CR
    ''' number and user. For an unknown database type, the structure is returned as New left it.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String _
                        ) As [Shared].Structures.structInNonPaymentPermit Implements IInNonPaymentPermit.Load

        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        ' Returned as is when no branch fills it, so callers receive an empty structure rather
        ' than Nothing.
        Dim objInNonPaymentPermit As New [Shared].Structures.structInNonPaymentPermit

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDap As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)
                Dim dsInNonPaymentPermit As New DataSet
                ' Declared outside the Try so both catch blocks can test it before calling
                ' Rollback.
                Dim MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Try
                    MySqlConn.Open()
                    MySqlTrans = MySqlConn.BeginTransaction()

                    ' The in-non-payment part is loaded first and stored in the structure's
                    ' InNonPayment member.
                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    ' The transaction begun above is not passed to either load; it only brackets
                    ' the two calls and is committed once both have returned.
                    objInNonPaymentPermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    ' The permit load uses the same three keys. The two parts are loaded one after
                    ' the other into the local structure.
                    objInNonPaymentPermit.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Nothing is written through this connection in Load, so the commit only
                    ' closes the bracket opened above.
                    MySqlTrans.Commit()
                    MySqlConn.Close()

                Catch SqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    dsInNonPaymentPermit = Nothing
                    ' Rollback here ends the open transaction before the connection closes; this
                    ' method itself issues no writes to undo.
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlConn.Close()
                    ' Unlike the LoadProxy searches, Load rethrows database errors, so a failed
                    ' load reaches the caller as an exception rather than as an empty structure.
                    Throw SqlExcept
                Catch ex As Exception
                    dsInNonPaymentPermit = Nothing
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlConn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Dim dsInNonPaymentPermit As New DataSet
                Dim SqlTrans As SqlTransaction = Nothing
                Try
                    SqlConn.Open()

                    SqlTrans = SqlConn.BeginTransaction


                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    ' On SQL Server the in-non-payment part is loaded with the keys alone, outside
                    ' the transaction object begun above.
                    objInNonPaymentPermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objInNonPaymentPermit.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    SqlTrans.Commit()
                    SqlConn.Close()

                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    dsInNonPaymentPermit = Nothing
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    dsInNonPaymentPermit = Nothing
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlConn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)
                Dim dsInNonPaymentPermit As New DataSet
                Dim sqliteTrans As SQLite.SQLiteTransaction = Nothing
                Try
                    sqliteConn.Open()
                    sqliteTrans = sqliteConn.BeginTransaction

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    ' The same two loads run on SQLite, in the same order, with the same three
                    ' keys.
                    objInNonPaymentPermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objInNonPaymentPermit.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    sqliteTrans.Commit()
                    sqliteConn.Close()

                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                    dsInNonPaymentPermit = Nothing
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    dsInNonPaymentPermit = Nothing
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteConn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objInNonPaymentPermit
    End Function
    ''' <summary>
    ''' As the three-key Load, with the in-non-payment load limited to one message type.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String, _
                         ByVal strMessageType As String _
                        ) As [Shared].Structures.structInNonPaymentPermit Implements IInNonPaymentPermit.Load

        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        Dim objInNonPaymentPermit As New [Shared].Structures.structInNonPaymentPermit

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDap As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)
                Dim dsInNonPaymentPermit As New DataSet
                Dim MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Try
                    MySqlConn.Open()
                    MySqlTrans = MySqlConn.BeginTransaction()

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPaymentPermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    ' The permit load does not receive strMessageType, so the same permit is
                    ' loaded whatever message type is asked for.
                    objInNonPaymentPermit.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    MySqlTrans.Commit()
                    MySqlConn.Close()

                Catch SqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    dsInNonPaymentPermit = Nothing
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    dsInNonPaymentPermit = Nothing
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlConn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Dim dsInNonPaymentPermit As New DataSet
                Dim SqlTrans As SqlTransaction = Nothing
                Try
                    SqlConn.Open()

                    SqlTrans = SqlConn.BeginTransaction


                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    ' The message type reaches the in-non-payment load here, while the permit load
                    ' below receives only the three keys.
                    objInNonPaymentPermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objInNonPaymentPermit.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    SqlTrans.Commit()
                    SqlConn.Close()

                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    dsInNonPaymentPermit = Nothing
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    dsInNonPaymentPermit = Nothing
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlConn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)
                Dim dsInNonPaymentPermit As New DataSet
                Dim sqliteTrans As SQLite.SQLiteTransaction = Nothing
                Try
                    sqliteConn.Open()
                    sqliteTrans = sqliteConn.BeginTransaction

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPaymentPermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objInNonPaymentPermit.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    sqliteTrans.Commit()
                    sqliteConn.Close()

                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                    dsInNonPaymentPermit = Nothing
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    dsInNonPaymentPermit = Nothing
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteConn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return objInNonPaymentPermit
    End Function

#End Region

#Region " Method:  Save(""Parameters"") "

    ''' <summary>
    ''' Saves the in-non-payment and permit parts of sInNonPaymentPermit. No message row is written
    ''' here; Update is the path that saves TradeNetMessage.
    ''' </summary>
    Public Sub Save(ByVal sInNonPaymentPermit As [Shared].Structures.structInNonPaymentPermit) Implements IInNonPaymentPermit.Save

        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        ' Copies the parts into this instance's properties before saving. After the call,
        ' InNonPayment and Permit hold the values of the last Save or Update, and concurrent calls
        ' on one instance would overwrite each other's values.
        InNonPayment = sInNonPaymentPermit.InNonPayment
        Permit = sInNonPaymentPermit.Permit

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim MySqlCmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlConn.Open()
                    ' The transaction is begun before either part is saved. If the permit save
                    ' fails after the in-non-payment save has returned, the handlers' Rollback
                    ' covers whatever went through this transaction.
                    MySqlTrans = MySqlConn.BeginTransaction()

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    ' The in-non-payment part is saved before the permit, and Commit runs only if
                    ' both saves return.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    ' The permit save receives the transaction and the Permit property value
                    ' copied in above. The in-non-payment save receives no transaction.
                    objPermit.Save(MySqlTrans, Permit)
                    objPermit = Nothing

                    MySqlTrans.Commit()
                    MySqlTrans = Nothing
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim SqlTrans As SqlTransaction = Nothing
                Dim SqlCmd As New SqlCommand
                Try
                    SqlConn.Open()
                    SqlTrans = SqlConn.BeginTransaction


                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    ' On SQL Server the in-non-payment part is saved first, from the property,
                    ' without the transaction object.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Save(SqlTrans, Permit)
                    objPermit = Nothing

                    SqlTrans.Commit()
                    SqlTrans = Nothing
                    SqlCmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Save In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Save In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw ex
                End Try
            Case "SQLite"

                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Try
                    sqliteConn.Open()
                    sqliteTrans = sqliteConn.BeginTransaction

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Save(sqliteTrans, Permit)
                    objPermit = Nothing

                    sqliteTrans.Commit()
                    sqliteTrans = Nothing
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Save In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw ex
                End Try
            Case Else
                ' An unknown engine saves nothing, yet InNonPayment and Permit were already
                ' overwritten from the argument at the top of the method.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

#Region " Method:  Update(""Parameters"") "

    ''' <summary>
    ''' Replaces a declaration wholesale. It deletes the message, in-non-payment and permit rows for
    ''' the given keys, then saves all three again, between BeginTransaction and Commit on MySQL,
    ''' SQL Server Express or SQLite. The key arguments are ByRef, but this method never assigns
    ''' them, so callers get them back unchanged.
    ''' </summary>
    Public Sub Update(ByVal sInNonPaymentPermit As [Shared].Structures.structInNonPaymentPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IInNonPaymentPermit.Update
        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        ' Copied before the engine is checked, so even a call that saves nothing leaves these
        ' properties holding the new structure.
        InNonPayment = sInNonPaymentPermit.InNonPayment
        Permit = sInNonPaymentPermit.Permit

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim MySqlCmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlConn.Open()
                    ' One transaction spans the deletes and the saves, so a failure during a save
                    ' also rolls back the deletes that went through it.
                    MySqlTrans = MySqlConn.BeginTransaction()

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' The deletes use the key arguments, but the saves use the keys carried inside
                    ' the structures. An update can therefore move a declaration to new keys: the
                    ' old rows go under strJobNumber, strCRNumber and strUserID, and the new rows
                    ' land under whatever the structures hold.
                    objTradeNetMessage.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save
                    objTradeNetMessage = New TradeNetMessageDC
                    ' TradeNetMessage is not taken from sInNonPaymentPermit. It is whatever this
                    ' instance's TradeNetMessage property held before the call, so the caller must
                    ' set that property first. If it was never set, the structure's default value
                    ' is saved.
                    objTradeNetMessage.Save(MySqlTrans, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objInNonPayment = New InNonPaymentDC
                    ' The in-non-payment part is saved from the InNonPayment property, again
                    ' without the transaction object, as with its delete above.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objPermit = New PermitDC
                    ' Permit is saved last, from the Permit property copied in at the top of the
                    ' method.
                    objPermit.Save(MySqlTrans, Permit)
                    objPermit = Nothing

                    ' Commit runs only after all three deletes and all three saves have returned.
                    ' Any exception before this line jumps to the rollback below.
                    MySqlTrans.Commit()
                    MySqlTrans = Nothing
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    ' Update on MySQL shows no MessageBox, so the caller's handling is the only
                    ' report of the failure the user gets.
                    Throw SqlExcept
                Catch ex As Exception
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim SqlTrans As SqlTransaction = Nothing
                Dim SqlCmd As New SqlCommand
                Try
                    SqlConn.Open()
                    SqlTrans = SqlConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' Same six calls in the same order as the MySQL branch: three deletes with the
                    ' argument keys, then three saves from the properties.
                    objTradeNetMessage.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save
                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(SqlTrans, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objInNonPayment = New InNonPaymentDC
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objPermit = New PermitDC
                    objPermit.Save(SqlTrans, Permit)
                    objPermit = Nothing

                    SqlTrans.Commit()
                    SqlTrans = Nothing
                    SqlCmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw ex
                End Try
            Case "SQLite"

                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Try
                    sqliteConn.Open()
                    sqliteTrans = sqliteConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' SQLite repeats the same delete-then-save order inside its own transaction.
                    objTradeNetMessage.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save
                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(sqliteTrans, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objInNonPayment = New InNonPaymentDC
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objPermit = New PermitDC
                    objPermit.Save(sqliteTrans, Permit)
                    objPermit = Nothing

                    sqliteTrans.Commit()
                    sqliteTrans = Nothing
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' As the four-key Update, with the message and in-non-payment deletes limited to
    ''' strMessageType. The permit delete still removes the permit for the job, CR number and user,
    ''' and all three parts are then saved again.
    ''' </summary>
    Public Sub Update(ByVal sInNonPaymentPermit As [Shared].Structures.structInNonPaymentPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements IInNonPaymentPermit.Update
        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        InNonPayment = sInNonPaymentPermit.InNonPayment
        Permit = sInNonPaymentPermit.Permit

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim MySqlCmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlConn.Open()
                    MySqlTrans = MySqlConn.BeginTransaction()

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    ' Only message rows of strMessageType are deleted. Rows of other message types
                    ' for the same keys are left alone by the update.
                    objTradeNetMessage.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    ' The permit delete is not narrowed by strMessageType, so the permit for the
                    ' job, CR number and user is removed and then saved again from Permit,
                    ' whatever message type is being updated.
                    objPermit.Delete(MySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save
                    objTradeNetMessage = New TradeNetMessageDC
                    ' The saved message comes from the TradeNetMessage property, as in the
                    ' four-key Update, and is written through the same transaction.
                    objTradeNetMessage.Save(MySqlTrans, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objInNonPayment = New InNonPaymentDC
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objPermit = New PermitDC
                    objPermit.Save(MySqlTrans, Permit)
                    objPermit = Nothing

                    MySqlTrans.Commit()
                    MySqlTrans = Nothing
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    If MySqlTrans IsNot Nothing Then MySqlTrans.Rollback()
                    MySqlTrans = Nothing
                    MySqlConn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim SqlTrans As SqlTransaction = Nothing
                Dim SqlCmd As New SqlCommand
                Try
                    SqlConn.Open()
                    SqlTrans = SqlConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(SqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save
                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(SqlTrans, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objInNonPayment = New InNonPaymentDC
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objPermit = New PermitDC
                    objPermit.Save(SqlTrans, Permit)
                    objPermit = Nothing

                    SqlTrans.Commit()
                    SqlTrans = Nothing
                    SqlCmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw SqlExcept
                Catch ex As Exception
                    If SqlTrans IsNot Nothing Then SqlTrans.Rollback()
                    SqlTrans = Nothing
                    SqlConn.Close()
                    Throw ex
                End Try
            Case "SQLite"

                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteTrans As SQLite.SQLiteTransaction = Nothing
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Try
                    sqliteConn.Open()
                    sqliteTrans = sqliteConn.BeginTransaction

                    Dim objTradeNetMessage As [Shared].Interfaces.ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessage = Nothing

                    Dim objInNonPayment As [Shared].Interfaces.IInNonPayment = New InNonPaymentDC
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objPermit As [Shared].Interfaces.IPermit = New PermitDC
                    objPermit.Delete(sqliteTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save
                    objTradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessage.Save(sqliteTrans, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    objInNonPayment = New InNonPaymentDC
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objPermit = New PermitDC
                    objPermit.Save(sqliteTrans, Permit)
                    objPermit = Nothing

                    sqliteTrans.Commit()
                    sqliteTrans = Nothing
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    ' On SQLite the raw exception text is shown, then the update is rolled back
                    ' and the exception rethrown to the caller.
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    If sqliteTrans IsNot Nothing Then sqliteTrans.Rollback()
                    sqliteTrans = Nothing
                    sqliteConn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region " Method:  LoadRecords(""Parameters"") "

    ''' <summary>
    ''' Returns every column of the message rows for one CR number, user and message type. After a
    ''' handled SQL Server or SQLite error, the user has seen a message and an empty or partly
    ''' filled DataSet is returned.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IInNonPaymentPermit.LoadRecords

        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' Starts empty. On Case Else it is returned with no tables, and after a handled error it
        ' holds whatever Fill managed to add.
        Dim dsInNonPaymentPermit As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDap As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlConn.Open()
                    With MySqlcmd
                        .Connection = MySqlConn
                        .CommandTimeout = 120
                        ' Reads the message table directly, without joins. A message row is
                        ' returned even when it has no permit, party or approval condition rows,
                        ' unlike the LoadProxy searches.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' Adds one table with a row for each matching message row and all of its
                    ' columns.
                    MySqlDap.Fill(dsInNonPaymentPermit)
                    MySqlcmd = Nothing
                    MySqlConn.Close()
                Catch MySqlExcept As MySql.Data.MySqlClient.MySqlException
                    ' The MySQL handler shows no MessageBox. The failure is logged and not
                    ' rethrown, and the caller receives the DataSet as Fill left it.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(MySqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(MySqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Try
                    SqlConn.Open()
                    With sqlcmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" & _
                                       " WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' All three keys are equality tests, so a blank message type matches only rows
                    ' whose message type is stored as that same blank value.
                    sqlDap.Fill(dsInNonPaymentPermit)
                    sqlcmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InNonPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InNonPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" & _
                                       " WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    sqliteDap.Fill(dsInNonPaymentPermit)
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Load Records InNonPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' An empty table can mean no matching rows or a handled database error, and the return
        ' value alone does not tell them apart.
        Return dsInNonPaymentPermit
    End Function
    ''' <summary>
    ''' As the three-argument LoadRecords, further limited to one message status.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements IInNonPaymentPermit.LoadRecords

        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Dim dsInNonPaymentPermit As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDap As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlConn.Open()
                    With MySqlcmd
                        .Connection = MySqlConn
                        .CommandTimeout = 120
                        ' Message_Status is a fourth exact test on top of the CR number, user and
                        ' message type, bound as ?Message_Status.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    MySqlDap.Fill(dsInNonPaymentPermit)
                    MySqlcmd = Nothing
                    MySqlConn.Close()
                Catch MySqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(MySqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(MySqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                Try
                    SqlConn.Open()
                    With sqlcmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" & _
                                       " WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' Four named parameters, one for each placeholder. A placeholder without a
                        ' matching parameter would fail at Fill with a SqlException, which the
                        ' handler below reports.
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    sqlDap.Fill(dsInNonPaymentPermit)
                    sqlcmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InNonPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InNonPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)

                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" & _
                                       " WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    sqliteDap.Fill(dsInNonPaymentPermit)
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Payment - " & sqliteExcept.Message, "Load Records InNonPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsInNonPaymentPermit
    End Function

	  ''' <summary>
	  ''' Method:  LoadRecords("Parameters")
	  ''' </summary>
	  ''' <param name="strCRNumber">CR Number</param>
	  ''' <param name="strUserID">User ID</param>
	  ''' <param name="strMessageType">Message Type</param>
	  ''' <param name="dteDateFrom">Date From</param>
	  ''' <param name="dteDateTo">Date To</param>

    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements IInNonPaymentPermit.LoadRecords

        ' Returns the message rows for one CR number, user and message type whose permit approval
        ' date lies within the given days. The dates are widened to whole days in every branch
        ' before the command is built.
        Dim strDatabaseType As String
        '---Get the type of database from the registry---
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Dim dsInNonPaymentPermit As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(sConnectionString)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDap As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)
                ' The dates are widened here, before the connection opens, by the same rule the
                ' SQL Server and SQLite branches use.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    MySqlConn.Open()
                    With MySqlcmd
                        .Connection = MySqlConn
                        .CommandTimeout = 120
                        ' Inner join on CR number, job number and user, so only messages with at
                        ' least one permit row whose approval date lies in the range are returned.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText = .CommandText & "(a.CR_Number = b.CR_number "
                        .CommandText = .CommandText & "and a.Job_Number = b.Job_Number "
                        .CommandText = .CommandText & "and a.User_ID = b.User_ID) "
                        .CommandText = .CommandText & "where (a.CR_Number = ?CR_Number and a.User_ID = ?User_ID and a.Message_Type = ?Message_Type "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date >= ?DateFrom "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date <= ?DateTo)"

                        ' The parameters are added in a different order from the placeholders,
                        ' with User_ID before CR_Number. Connector/NET binds ? names by name, so
                        ' the order does not matter.
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?Message_Type", strMessageType)
                        ' The widened DateTime values are bound directly, with no string
                        ' formatting in between.
                        .Parameters.Add("?DateFrom", dteDateFrom)
                        .Parameters.Add("?DateTo", dteDateTo)

                    End With
                    MySqlDap.Fill(dsInNonPaymentPermit)
                    MySqlcmd = Nothing
                    MySqlConn.Close()
                Catch MySqlExcept As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(MySqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(MySqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SqlConn As New SqlConnection(sConnectionString)
                Dim sqlcmd As New SqlCommand
                Dim sqlDap As New SqlDataAdapter(sqlcmd)
                ' Both ends are widened to whole days before the query: From becomes midnight of
                ' its day and To becomes 23:59:59 of its day, for example To at 09:00 on the 7th
                ' becomes 23:59:59 on the 7th. Unlike the search overloads, there is no MinDate
                ' check, so the range is always applied.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    SqlConn.Open()
                    With sqlcmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        ' Only a.* is selected and there is no DISTINCT, so a message row appears
                        ' once for every permit row of its job, CR number and user whose approval
                        ' date falls in the range.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a " & _
                                       " WITH(NOLOCK) " & _
                                       "JOIN TTEC_TED_PERMIT b " & _
                                       " WITH(NOLOCK) " & _
                                       "on "
                        .CommandText = .CommandText & "(a.CR_Number = b.CR_number "
                        .CommandText = .CommandText & "and a.Job_Number = b.Job_Number "
                        .CommandText = .CommandText & "and a.User_ID = b.User_ID) "
                        .CommandText = .CommandText & "where ("
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date <=  @DateTo)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                        .Parameters.AddWithValue("@DateTo", dteDateTo)
                    End With
                    ' If one message has two permit rows in range, for example approvals on the
                    ' 5th and the 6th within a range from the 5th to the 7th, the message row
                    ' appears twice in the table.
                    sqlDap.Fill(dsInNonPaymentPermit)
                    sqlcmd = Nothing
                    SqlConn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non-Payment - Database SQL General Error.  Error has been logged.", "Load Records In Non-Payment Permit")
                    Else
                        MessageBox.Show("In Non-Payment - " & mstrErrorMessage, "Load Records In Non-Payment Permit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlConn.Close()
                End Try
            Case "SQLite"
                Dim sConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqliteConn As New SQLite.SQLiteConnection(sConnectionString)
                Dim sqliteCmd As New SQLite.SQLiteCommand
                Dim sqliteDap As New SQLite.SQLiteDataAdapter(sqliteCmd)
                ' Same whole-day widening as the SQL Server branch, done before the connection is
                ' opened.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    sqliteConn.Open()
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText = .CommandText & "(a.CR_Number = b.CR_number "
                        .CommandText = .CommandText & "and a.Job_Number = b.Job_Number "
                        .CommandText = .CommandText & "and a.User_ID = b.User_ID) "
                        .CommandText = .CommandText & "where ("

                        .CommandText = .CommandText & "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date <=  @DateTo)"
                        ' SQLite parameters are built first and then added in placeholder order.
                        ' They bind by name, not by position.
                        Dim pCR_Number As New SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                        Dim pUser_ID As New SQLite.SQLiteParameter("@User_ID", strUserID)
                        Dim pMessage_Type As New SQLite.SQLiteParameter("@Message_Type", strMessageType)
                        ' DateFrom and DateTo carry the widened values. On SQLite the comparison
                        ' with Permit_Approval_Date works on the stored form of those dates, as in
                        ' the SQLite searches.
                        Dim pDateFrom As New SQLite.SQLiteParameter("@DateFrom", dteDateFrom)
                        Dim pDateTo As New SQLite.SQLiteParameter("@DateTo", dteDateTo)

                        .Parameters.Add(pCR_Number)
                        .Parameters.Add(pUser_ID)
                        .Parameters.Add(pMessage_Type)
                        .Parameters.Add(pDateFrom)
                        .Parameters.Add(pDateTo)
                    End With
                    sqliteDap.Fill(dsInNonPaymentPermit)
                    sqliteCmd = Nothing
                    sqliteConn.Close()
                Catch sqliteExcept As SQLite.SQLiteException
                    MessageBox.Show("In Non-Payment - " & sqliteExcept.Message, "Load Records In Non-Payment Permit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqliteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqliteConn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned on every path that does not throw, including Case Else, where it has no tables.
        Return dsInNonPaymentPermit
    End Function

#End Region

End Class
