' Reads and writes rows of the TTEC_COMMUNICATION_LOG table through whichever of three providers
' the registry reader names: MySQL, SQL Server (the "SQLEXPRESS" setting) or SQLite. Each database
' method asks CalnoRixRegReader for the provider type, opens its own connection from the matching
' connection string, runs one parameterized command and closes the connection, so no connection or
' transaction is shared between calls. Save and Update copy a structCommunicationLog into the
' public fields of this instance before binding them, and those same fields, with their declared
' attributes, are what GetBusinessRules validates. LoadRecord maps one matching row back into a
' structure, while LoadProxy and LoadRecords hand back raw DataSets. Provider errors are handled
' per branch: some are shown in a message box and logged without being rethrown, others are
' rethrown to the caller.
Imports CLSErr = CalnoRix.Utilities.CalnoRixError
Imports cexep = CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' The debugger steps over the methods of this class instead of into them. Inheriting
''' MarshalByRefObject lets an instance be used from another application domain through a proxy,
''' with its public fields kept on the object's side, so the values Save or Update copy in stay with
''' that one instance.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class CommunicationLogDC
    Inherits MarshalByRefObject
    Implements ICommunicationLog

#Region " Local variables "

    ''' <summary>
    ''' Holds the text CalnoRixError.GetXMLMessage finds for a SQL Server error number. Each
    ''' SqlException handler resets it to an empty string before the lookup and reads it only within
    ''' that same handler, so a message from one failed call never carries over into the next. A
    ''' blank or whitespace-only lookup result selects the general message instead.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    Dim mobjBusErr As Errors.BusinessErrors
    Dim mobjVal As Validate.Validation

#End Region

#Region " Properties "

    ''' <summary>
    ''' One half of the key of a log entry, used together with UserID. The attributes declare it
    ''' required, non-null and at most 15 characters; Save and Update do not call GetBusinessRules
    ''' themselves, so these rules are checked only when a caller asks for them.
    ''' </summary>
    <Attributes.DisplayNameAttribute("CR Number")> _
    <Attributes.NotEmptyAttribute()> _
    <Attributes.MaxLength(15)> _
    <Attributes.NotNull()> _
    Public CRNumber As String

    ''' <summary>
    ''' Other half of the key; required, non-null and at most 20 characters by its attributes. Every
    ''' UPDATE, DELETE and filtered SELECT in this class matches on User_ID and CR_Number together,
    ''' so entries with the same CR number under another user are never changed or deleted here.
    ''' </summary>
    <Attributes.DisplayNameAttribute("User ID")> _
    <Attributes.NotEmptyAttribute()> _
    <Attributes.NotNull()> _
    <Attributes.MaxLength(20)> _
    Public UserID As String

    ''' <summary>
    ''' Single-character code limited only by length; unlike the keys it carries no not-empty or
    ''' not-null attribute, so an empty string or Nothing passes its declared rules.
    ''' </summary>
    <Attributes.DisplayNameAttribute("Transaction Type")> _
    <Attributes.MaxLength(1)> _
    Public TransactionType As String

    ''' <summary>
    ''' Limited to 6 characters and otherwise optional; on SQL Server, Save and Update write Nothing
    ''' here as NULL, while an empty string is stored as an empty string.
    ''' </summary>
    <Attributes.DisplayNameAttribute("Message Type")> _
    <Attributes.MaxLength(6)> _
    Public MessageType As String

    ''' <summary>
    ''' Allowed up to 70 characters, wider than RecipientID's 50; the two limits are independent, so
    ''' a 60-character value fits here but would exceed the limit declared on RecipientID.
    ''' </summary>
    <Attributes.DisplayNameAttribute("Sender ID")> _
    <Attributes.MaxLength(70)> _
    Public SenderID As String

    <Attributes.DisplayNameAttribute("Recipient ID")> _
    <Attributes.MaxLength(50)> _
    Public RecipientID As String

    ''' <summary>
    ''' A date equal to CalnoRixConstant.MinDate() means "no value" and is stored as NULL. The
    ''' same holds for DeliveryDateTime and NotificationDateTime.
    ''' </summary>
    <Attributes.DisplayNameAttribute("Start DateTime")> _
    Public StartDateTime As Date

    ''' <summary>
    ''' A 16-bit value, so only -32768 to 32767 fit; the same width is used when it is read back in
    ''' LoadRecord.
    ''' </summary>
    <Attributes.DisplayNameAttribute("Sequence Number")> _
    Public SequenceNumber As Short

    <Attributes.DisplayNameAttribute("Delivery DateTime")> _
    Public DeliveryDateTime As Date

    ''' <summary>
    ''' Text up to 50 characters. LoadRecord reads a NULL column through Convert.ToString, so a
    ''' value saved as Nothing on SQL Server comes back as an empty string, not as Nothing.
    ''' </summary>
    <Attributes.DisplayNameAttribute("Error Code")> _
    <Attributes.MaxLength(50)> _
    Public ErrorCode As String

    ''' <summary>
    ''' One-character status with no not-empty rule. Only Nothing is mapped to DBNull on SQL Server,
    ''' so an empty string here is written as an empty string rather than NULL.
    ''' </summary>
    <Attributes.DisplayNameAttribute("Communication Status")> _
    <Attributes.MaxLength(1)> _
    Public CommunicationStatus As String

    <Attributes.DisplayNameAttribute("Message Size")> _
    Public MessageSize As Long

    <Attributes.DisplayNameAttribute("Notification Type")> _
    <Attributes.MaxLength(10)> _
    Public NotificationType As String

    <Attributes.DisplayNameAttribute("Notification DateTime")> _
    Public NotificationDateTime As Date

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Validates the public fields of this instance as they stand, through the attributes declared
    ''' on them. Within this class only Save and Update fill those fields from a structure, so on a
    ''' fresh instance the check sees Nothing in every text field; after Save or Update it sees
    ''' exactly the values that were bound to the command.
    ''' </summary>
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements ICommunicationLog.GetBusinessRules
        Return Validate.Validation.GetBusinessRules(Me)
    End Function
    ''' <summary>
    ''' Deletes the log entries keyed by CR number and user ID in the configured database. MySQL
    ''' errors are logged and swallowed; SQL Server and SQLite errors are also shown to the user.
    ''' </summary>
    Public Sub Delete(ByVal strCRNumber As String, ByVal strUserID As String) _
            Implements ICommunicationLog.Delete
        Dim strDataMgmtType As String = ""

        'Call DMI
        strDataMgmtType = CalnoRixRegReader.getDatabaseType()

        ' The provider name from the registry selects the branch, and each branch builds its own
        ' connection string and connection. An unrecognised name only shows a message box, so
        ' nothing is deleted and no exception reaches the caller.
        Select Case strDataMgmtType

            Case "MySQL"
                ' The connection string and the connection object are created before the Try, so a
                ' failure in getConnString or in the connection constructor propagates straight to
                ' the caller, bypassing the handlers and the Finally below.
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strCnString)
                Dim MySqlCommCommunicationLog As New MySql.Data.MySqlClient.MySqlCommand

                Try

                    MySqlConn.Open()

                    With MySqlCommCommunicationLog
                        .Connection = MySqlConn
                        ' The MySQL provider takes ? as the parameter prefix; the names in the SQL
                        ' text and those given to Parameters.Add must use the same prefix, while
                        ' the SQL Server and SQLite branches use @.
                        .CommandText = "DELETE " & _
                                        "FROM TTEC_COMMUNICATION_LOG " & _
                                        "WHERE (User_ID = ?User_ID AND CR_Number = ?CR_Number)"

                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        ' ExecuteNonQuery deletes every row that matches both keys, whether that
                        ' is none, one or several. The affected-row count it returns is discarded,
                        ' so a key pair that matches nothing completes without any sign to the
                        ' caller.
                        .ExecuteNonQuery()
                    End With

                    MySqlCommCommunicationLog = Nothing

                    ' The connection is closed here on success and again in Finally; a second
                    ' Close on a closed ADO.NET connection has no effect. The Finally call is the
                    ' one that covers an exception thrown by Open or ExecuteNonQuery.
                    MySqlConn.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException

                    ' For MySQL, LogNoPrompt is called without the administrator test the SQL
                    ' Server and SQLite branches apply, so every user's MySQL errors reach both
                    ' loggers.
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    ' Any exception that is not a MySqlException is rethrown, and the Finally
                    ' block still closes the connection as it propagates.
                    Throw ex

                Finally

                    MySqlConn.Close()

                End Try

            ' SQL Server branch, selected by the configuration value "SQLEXPRESS". Here a
            ' SqlException is shown to the user and logged instead of being rethrown.
            Case "SQLEXPRESS"

                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                ' SqlClient pools connections unless the connection string turns pooling off, so
                ' Close returns the physical connection to the pool and the fresh connection each
                ' method opens is cheap after the first.
                Dim SqlConn As New SqlClient.SqlConnection(strCnString)
                Dim SqlCommCommunicationLog As New SqlClient.SqlCommand

                Try

                    SqlConn.Open()

                    With SqlCommCommunicationLog
                        .Connection = SqlConn
                        ' 120 seconds for the DELETE itself; SqlCommand's own default is 30.
                        ' Opening the connection keeps the timeout set in the connection string.
                        .CommandTimeout = 120
                        .CommandText = "DELETE " & _
                                        "FROM TTEC_COMMUNICATION_LOG " & _
                                        "WHERE (User_ID = @User_ID AND CR_Number = @CR_Number)"

                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .ExecuteNonQuery()
                    End With

                    SqlCommCommunicationLog = Nothing

                    SqlConn.Close()

                Catch ex As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' The message lookup is keyed by the provider name and the SQL Server error
                    ' number. The literal "SQLEXPRESS" equals strDataMgmtType in this branch,
                    ' which is what the Load methods pass instead. A number that has an entry
                    ' produces "Communication Log - " followed by that entry; a number without one
                    ' gives a blank result and so the general message.
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Communication Log - Database SQL General Error.  Error has been logged.", "Delete Communication Log")
                    Else
                        System.Windows.Forms.MessageBox.Show("Communication Log - " & mstrErrorMessage, "Delete Communication Log")
                    End If

                    ' The message box is modal, so the logging below waits until the user closes
                    ' it. LogNoPrompt runs only when My.User reports the built-in Administrator
                    ' role, whereas ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SqlConn.Close()

                End Try

            ' SQLite branch. Its handler shows the provider's own exception message, because no
            ' lookup by error number is made for SQLite.
            Case "SQLite"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SQLiteConn As New SQLite.SQLiteConnection(strCnString)
                Dim SQLiteCommCommunicationLog As New SQLite.SQLiteCommand

                Try

                    SQLiteConn.Open()

                    With SQLiteCommCommunicationLog
                        .Connection = SQLiteConn
                        ' SQLite also gets a 120-second CommandTimeout; the MySQL branches set
                        ' none and run with that provider's default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE " & _
                                        "FROM TTEC_COMMUNICATION_LOG " & _
                                        "WHERE (User_ID = @User_ID AND CR_Number = @CR_Number)"

                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .ExecuteNonQuery()
                    End With

                    SQLiteCommCommunicationLog = Nothing

                    SQLiteConn.Close()

                Catch ex As SQLite.SQLiteException

                    MessageBox.Show("Communication Log - " & ex.Message, "Delete Communication Log")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SQLiteConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select
    End Sub
    ''' <summary>
    ''' Returns every row of TTEC_COMMUNICATION_LOG, unfiltered, in a new DataSet. Fill puts the
    ''' rows into one table named "Table", reached as Tables(0). When the provider name is unknown,
    ''' or when a SQL Server or SQLite error is caught before Fill runs, the DataSet comes back with
    ''' no tables, so indexing Tables(0) needs a Tables.Count test first.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements ICommunicationLog.LoadProxy
        Dim strDataMgmtType As String = ""

        'Call DMI
        strDataMgmtType = CalnoRixRegReader.getDatabaseType()

        ' Created before the Select so that every branch fills the same object and the single
        ' Return at the end serves all cases, including the unknown-provider case, where it stays
        ' empty.
        Dim dtsLoadRecord As New DataSet

        Select Case strDataMgmtType

            Case "MySQL"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strCnString)
                Dim MySqlCommCommunicationLog As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter is built around the command before the command has a connection or
                ' text. It keeps a reference to that same command object, so the settings made in
                ' the With block below are the ones Fill uses.
                Dim MySqlDataAdapterCommunicationLog As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlCommCommunicationLog)

                Try

                    MySqlConn.Open()

                    With MySqlCommCommunicationLog
                        .Connection = MySqlConn
                        .CommandText = "SELECT * FROM TTEC_COMMUNICATION_LOG"
                    End With

                    ' Fill runs on a connection that is already open and leaves it open, which is
                    ' why the explicit Close calls follow. Given a closed connection, Fill would
                    ' open and close it on its own.
                    MySqlDataAdapterCommunicationLog.Fill(dtsLoadRecord)

                    MySqlCommCommunicationLog = Nothing

                    MySqlConn.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException

                    ' Unlike the MySQL branch of Delete, a MySqlException here is rethrown, so the
                    ' caller sees the failure and receives no DataSet.
                    Throw ex

                Catch ex As Exception

                    Throw ex

                Finally

                    MySqlConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SqlCommCommunicationLog As New SqlClient.SqlCommand
                Dim SqlConn As New SqlClient.SqlConnection(strCnString)
                Dim SqlDataAdapterCommunicationLog As New SqlClient.SqlDataAdapter(SqlCommCommunicationLog)

                Try

                    SqlConn.Open()

                    With SqlCommCommunicationLog
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets the read go ahead without shared locks, so it does not
                        ' wait on concurrent writers but can return rows from transactions that
                        ' have not yet committed. The MySQL and SQLite queries carry no such hint.
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_COMMUNICATION_LOG WITH(NOLOCK)"
                    End With

                    SqlDataAdapterCommunicationLog.Fill(dtsLoadRecord)

                    SqlCommCommunicationLog = Nothing

                    SqlConn.Close()

                Catch ex As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage( _
                            strDataMgmtType, ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show( _
                            "Communication Log - Database SQL General Error.  Error has been logged.", _
                            "Load Communication Log")
                    Else
                        MessageBox.Show( _
                                "Communication Log - " & mstrErrorMessage, _
                                "Load Communication Log")
                    End If

                    ' The role test here goes through Thread.CurrentPrincipal with the name
                    ' "Administrators", a different check from the My.User built-in-role test used
                    ' in Delete, Save and Update. Its result depends on which principal the
                    ' current thread carries.
                    If System.Threading.Thread.CurrentPrincipal.IsInRole("Administrators") Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SqlConn.Close()

                End Try

            Case "SQLite"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SQLiteConn As New SQLite.SQLiteConnection(strCnString)
                Dim SQLiteCommCommunicationLog As New SQLite.SQLiteCommand
                Dim SQLiteDataAdapterCommunicationLog As New SQLite.SQLiteDataAdapter(SQLiteCommCommunicationLog)

                Try

                    SQLiteConn.Open()

                    With SQLiteCommCommunicationLog
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_COMMUNICATION_LOG"
                    End With

                    SQLiteDataAdapterCommunicationLog.Fill(dtsLoadRecord)

                    SQLiteCommCommunicationLog = Nothing

                    SQLiteConn.Close()

                Catch ex As SQLite.SQLiteException

                    MessageBox.Show("Communication Log - " & ex.Message, _
                                     "Load Communication Log")

                    If System.Threading.Thread.CurrentPrincipal.IsInRole("Administrators") Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SQLiteConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' On every path that does not rethrow, the caller receives a DataSet object, never
        ' Nothing.
        Return dtsLoadRecord

    End Function
    ''' <summary>
    ''' Reads one log entry by CR number and user ID into a structure. NULL dates come back as
    ''' CalnoRixConstant.MinDate() and NULL text comes back as empty strings.
    ''' </summary>
    Public Function LoadRecord(ByVal strCRNumber As String _
                            , ByVal strUserID As String) As structCommunicationLog _
            Implements ICommunicationLog.LoadRecord
        Dim strDataMgmtType As String = ""
        ' Created with New before any query, so when no row matches, the provider is unknown, or
        ' an error is caught and not rethrown, the caller gets this structure with its fields as
        ' New leaves them.
        Dim sCommunicationLog As New structCommunicationLog

        'Call DMI
        strDataMgmtType = CalnoRixRegReader.getDatabaseType()

        Dim dtsLoadRecord As New DataSet

        Select Case strDataMgmtType

            Case "MySQL"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strCnString)
                Dim MySqlCommCommunicationLog As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDataAdapterCommunicationLog As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlCommCommunicationLog)

                Try

                    MySqlConn.Open()

                    With MySqlCommCommunicationLog
                        .Connection = MySqlConn
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_COMMUNICATION_LOG " & _
                                        "WHERE (User_ID = ?User_ID AND CR_Number = ?CR_Number)"

                        ' The caller's keys are bound as given, with no trimming or case change,
                        ' so whether a row matches follows the database's own comparison rules for
                        ' these columns.
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?CR_Number", strCRNumber)
                    End With

                    ' Every matching row is read into the DataSet, even though only the first one
                    ' is used below.
                    MySqlDataAdapterCommunicationLog.Fill(dtsLoadRecord)

                    MySqlCommCommunicationLog = Nothing

                    MySqlConn.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException

                    ' A MySqlException propagates to the caller here, so in that case no structure
                    ' is returned at all.
                    Throw ex

                Catch ex As Exception

                    Throw ex

                Finally

                    MySqlConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SqlCommCommunicationLog As New SqlClient.SqlCommand
                Dim SqlConn As New SqlClient.SqlConnection(strCnString)
                Dim SqlDataAdapterCommunicationLog As New SqlClient.SqlDataAdapter(SqlCommCommunicationLog)

                Try

                    SqlConn.Open()

                    With SqlCommCommunicationLog
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_COMMUNICATION_LOG WITH(NOLOCK) " & _
                                        "WHERE (User_ID = @User_ID AND CR_Number = @CR_Number)"

                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    End With

                    SqlDataAdapterCommunicationLog.Fill(dtsLoadRecord)

                    SqlCommCommunicationLog = Nothing

                    SqlConn.Close()

                Catch ex As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage( _
                            strDataMgmtType, ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show( _
                            "Communication Log - Database SQL General Error.  Error has been logged.", _
                            "Load Communication Log")
                    Else
                        MessageBox.Show( _
                                "Communication Log - " & mstrErrorMessage, _
                                "Load Communication Log")
                    End If

                    If System.Threading.Thread.CurrentPrincipal.IsInRole("Administrators") Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SqlConn.Close()

                End Try

            Case "SQLite"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SQLiteConn As New SQLite.SQLiteConnection(strCnString)
                Dim SQLiteCommCommunicationLog As New SQLite.SQLiteCommand
                Dim SQLiteDataAdapterCommunicationLog As New SQLite.SQLiteDataAdapter(SQLiteCommCommunicationLog)

                Try

                    SQLiteConn.Open()

                    With SQLiteCommCommunicationLog
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_COMMUNICATION_LOG " & _
                                        "WHERE (User_ID = @User_ID AND CR_Number = @CR_Number)"

                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    End With

                    SQLiteDataAdapterCommunicationLog.Fill(dtsLoadRecord)

                    SQLiteCommCommunicationLog = Nothing

                    SQLiteConn.Close()

                Catch ex As SQLite.SQLiteException

                    MessageBox.Show("Communication Log - " & ex.Message, _
                                     "Load Communication Log")

                    If System.Threading.Thread.CurrentPrincipal.IsInRole("Administrators") Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SQLiteConn.Close()

                End Try

            ' An unknown provider name leaves dtsLoadRecord without tables, and the Tables.Count
            ' test below turns that into the default structure.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' Both tests are needed. The unknown-provider path and a failure before Fill leave the
        ' DataSet with no tables, while a key pair with no match gives a table with zero rows.
        ' Example: Tables.Count 1 and Rows.Count 0 skips the mapping and returns the default
        ' structure.
        If dtsLoadRecord.Tables.Count > 0 AndAlso dtsLoadRecord.Tables(0).Rows.Count > 0 Then
            ' Only the first row is mapped and any further matches are ignored. The queries have
            ' no ORDER BY, so which matching row comes first is not fixed.
            With dtsLoadRecord.Tables(0).Rows(0)
                ' These names must match the columns that SELECT * returns; a column missing from
                ' the table makes Item throw ArgumentException.
                sCommunicationLog.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCommunicationLog.UserID = Convert.ToString(.Item("User_ID"))
                sCommunicationLog.TransactionType = Convert.ToString(.Item("Transaction_Type"))
                sCommunicationLog.MessageType = Convert.ToString(.Item("Message_Type"))
                sCommunicationLog.SenderID = Convert.ToString(.Item("Sender_ID"))
                sCommunicationLog.RecipientID = Convert.ToString(.Item("Recipient_ID"))
                ' NULL dates become CalnoRixConstant.MinDate(), the same marker Save and
                ' Update test before writing NULL. A record read here and saved again
                ' therefore keeps its empty dates empty instead of storing a real date.
                If IsDBNull(.Item("Start_Date_Time")) Then
                    sCommunicationLog.StartDateTime = CalnoRixConstant.MinDate()
                Else
                    ' Convert.ToDateTime accepts either a DateTime value or a date string, parsing
                    ' text with the current culture, so the mapping works whether the provider
                    ' hands back a typed date or text.
                    sCommunicationLog.StartDateTime = Convert.ToDateTime(.Item("Start_Date_Time"))
                End If
                ' Unlike the dates, Sequence_Number is converted directly. Convert.ToInt16 throws
                ' InvalidCastException for a NULL column, and OverflowException for a stored value
                ' outside -32768 to 32767, such as 40000.
                sCommunicationLog.SequenceNumber = Convert.ToInt16(.Item("Sequence_Number"))
                If IsDBNull(.Item("Delivery_Date_Time")) Then
                    sCommunicationLog.DeliveryDateTime = CalnoRixConstant.MinDate()
                Else
                    sCommunicationLog.DeliveryDateTime = Convert.ToDateTime(.Item("Delivery_Date_Time"))
                End If
                sCommunicationLog.ErrorCode = Convert.ToString(.Item("Error_Code"))
                sCommunicationLog.CommunicationStatus = Convert.ToString(.Item("Communication_Status"))
                ' Message_Size is also converted directly. Convert.ToInt64 throws
                ' InvalidCastException on NULL, and a stored 4096 of any integer width becomes
                ' 4096L.
                sCommunicationLog.MessageSize = Convert.ToInt64(.Item("Message_Size"))
                sCommunicationLog.NotificationType = Convert.ToString(.Item("Notification_Type"))
                If IsDBNull(.Item("Notification_Date_Time")) Then
                    sCommunicationLog.NotificationDateTime = CalnoRixConstant.MinDate()
                Else
                    sCommunicationLog.NotificationDateTime = Convert.ToDateTime(.Item("Notification_Date_Time"))
                End If
            End With
        End If

        ' This releases only the method's own reference to the DataSet; the structure being
        ' returned already holds the values read from the row.
        dtsLoadRecord = Nothing

        Return sCommunicationLog

    End Function
    ''' <summary>
    ''' Inserts one new row built from sCommunicationLog and hands its two key values back through
    ''' the ByRef arguments, overwriting whatever the caller passed in them. The structure is first
    ''' copied into this instance's fields, and the parameters are then read from those fields, so
    ''' afterwards the instance mirrors the saved entry. No check for an existing key is made
    ''' beforehand; whether a duplicate INSERT fails depends on the table's own constraints.
    ''' </summary>
    Public Sub Save(ByVal sCommunicationLog As structCommunicationLog _
            , ByRef strCRNumber As String _
            , ByRef strUserID As String) _
            Implements ICommunicationLog.Save

        ' The keys are copied out before anything else, so the caller's variables receive the
        ' structure's CR number and user ID even when the insert later fails or the provider name
        ' is unknown.
        strUserID = sCommunicationLog.UserID
        strCRNumber = sCommunicationLog.CRNumber

        ' The parameters below read from Me, not from the structure, so every field the INSERT
        ' binds must be copied here first.
        Me.UserID = sCommunicationLog.UserID
        Me.CRNumber = sCommunicationLog.CRNumber
        Me.TransactionType = sCommunicationLog.TransactionType
        Me.MessageType = sCommunicationLog.MessageType
        Me.SenderID = sCommunicationLog.SenderID
        Me.RecipientID = sCommunicationLog.RecipientID
        Me.StartDateTime = sCommunicationLog.StartDateTime
        Me.SequenceNumber = sCommunicationLog.SequenceNumber
        Me.DeliveryDateTime = sCommunicationLog.DeliveryDateTime
        Me.ErrorCode = sCommunicationLog.ErrorCode
        Me.CommunicationStatus = sCommunicationLog.CommunicationStatus
        Me.MessageSize = sCommunicationLog.MessageSize
        Me.NotificationType = sCommunicationLog.NotificationType
        Me.NotificationDateTime = sCommunicationLog.NotificationDateTime

        Dim strDataMgmtType As String = ""

        strDataMgmtType = CalnoRixRegReader.getDatabaseType()

        Select Case strDataMgmtType

            Case "MySQL"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strCnString)
                Dim MySqlCommCommunicationLog As New MySql.Data.MySqlClient.MySqlCommand

                Try

                    MySqlConn.Open()

                    With MySqlCommCommunicationLog
                        .Connection = MySqlConn
                        ' Fourteen columns and fourteen placeholders. A column added to the table
                        ' has to go into the column list, the VALUES list and the parameters in
                        ' all three branches.
                        .CommandText = "INSERT INTO TTEC_COMMUNICATION_LOG " & _
                                        "( CR_Number, User_ID, Transaction_Type, Message_Type, Sender_ID, Recipient_ID" & _
                                        ", Start_Date_Time, Sequence_Number, Delivery_Date_Time, Error_Code, Communication_Status" & _
                                        ", Message_Size, Notification_Type, Notification_Date_Time) " & _
                                        "VALUES ( ?CR_Number, ?User_ID, ?Transaction_Type, ?Message_Type, ?Sender_ID, ?Recipient_ID" & _
                                        ", ?Start_Date_Time, ?Sequence_Number, ?Delivery_Date_Time, ?Error_Code" & _
                                        ", ?Communication_Status, ?Message_Size, ?Notification_Type, ?Notification_Date_Time)"
                        ' The keys come from the ByRef arguments set at the top, so at this point
                        ' they equal Me.CRNumber and Me.UserID.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Transaction_Type", Me.TransactionType)
                        .Parameters.Add("?Message_Type", Me.MessageType)
                        .Parameters.Add("?Sender_ID", Me.SenderID)
                        .Parameters.Add("?Recipient_ID", Me.RecipientID)
                        ' A date equal to CalnoRixConstant.MinDate() is the marker for "no
                        ' value" and is written as NULL. LoadRecord turns NULL back into the
                        ' same marker, so the test here and the NULL checks there must stay in
                        ' step in all three providers.
                        If Me.StartDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Start_Date_Time", DBNull.Value)
                        Else
                            .Parameters.Add("?Start_Date_Time", Me.StartDateTime)
                        End If
                        .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                        If Me.DeliveryDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Delivery_Date_Time", DBNull.Value)
                        Else
                            .Parameters.Add("?Delivery_Date_Time", Me.DeliveryDateTime)
                        End If
                        .Parameters.Add("?Error_Code", Me.ErrorCode)
                        .Parameters.Add("?Communication_Status", Me.CommunicationStatus)
                        .Parameters.Add("?Message_Size", Me.MessageSize)
                        .Parameters.Add("?Notification_Type", Me.NotificationType)
                        If Me.NotificationDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Notification_Date_Time", DBNull.Value)
                        Else
                            .Parameters.Add("?Notification_Date_Time", Me.NotificationDateTime)
                        End If
                        ' The INSERT runs as a single statement on its own connection, with no
                        ' surrounding transaction.
                        .ExecuteNonQuery()
                    End With

                    MySqlCommCommunicationLog = Nothing

                    MySqlConn.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException

                    ' MySQL errors from Save are rethrown to the caller, while the SQL Server and
                    ' SQLite branches show and log theirs and then return normally.
                    Throw ex

                Catch ex As Exception

                    Throw ex

                Finally

                    MySqlConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SqlConn As New SqlClient.SqlConnection(strCnString)
                Dim SqlCommCommunicationLog As New SqlClient.SqlCommand

                Try

                    SqlConn.Open()

                    With SqlCommCommunicationLog
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO " & _
                                        "TTEC_COMMUNICATION_LOG ( CR_Number, User_ID, Transaction_Type, Message_Type, Sender_ID, Recipient_ID" & _
                                        ", Start_Date_Time, Sequence_Number, Delivery_Date_Time, Error_Code, Communication_Status" & _
                                        ", Message_Size, Notification_Type, Notification_Date_Time) " & _
                                        "VALUES ( @CR_Number, @User_ID, @Transaction_Type, @Message_Type, @Sender_ID, @Recipient_ID" & _
                                        ", @Start_Date_Time, @Sequence_Number, @Delivery_Date_Time, @Error_Code" & _
                                        ", @Communication_Status, @Message_Size, @Notification_Type, @Notification_Date_Time)"
                        ' AddWithValue takes the database type from the .NET type of each
                        ' value. A text field left as Nothing is passed as DBNull.Value, so
                        ' its column is stored as NULL.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' IIf evaluates both of its arguments and returns Object, so the value
                        ' handed to AddWithValue is either DBNull.Value or the string itself. An
                        ' empty string is not Nothing and is stored as an empty string.
                        .Parameters.AddWithValue("@Transaction_Type", IIf(Me.TransactionType Is Nothing, DBNull.Value, Me.TransactionType))
                        .Parameters.AddWithValue("@Message_Type", IIf(Me.MessageType Is Nothing, DBNull.Value, Me.MessageType))
                        .Parameters.AddWithValue("@Sender_ID", IIf(Me.SenderID Is Nothing, DBNull.Value, Me.SenderID))
                        .Parameters.AddWithValue("@Recipient_ID", IIf(Me.RecipientID Is Nothing, DBNull.Value, Me.RecipientID))
                        If Me.StartDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Start_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date_Time", Me.StartDateTime)
                        End If
                        ' A Short value makes AddWithValue infer a smallint parameter, and the
                        ' Long MessageSize below infers bigint.
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        If Me.DeliveryDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Delivery_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Delivery_Date_Time", Me.DeliveryDateTime)
                        End If
                        .Parameters.AddWithValue("@Error_Code", IIf(Me.ErrorCode Is Nothing, DBNull.Value, Me.ErrorCode))
                        .Parameters.AddWithValue("@Communication_Status", IIf(Me.CommunicationStatus Is Nothing, DBNull.Value, Me.CommunicationStatus))
                        .Parameters.AddWithValue("@Message_Size", Me.MessageSize)
                        .Parameters.AddWithValue("@Notification_Type", IIf(Me.NotificationType Is Nothing, DBNull.Value, Me.NotificationType))
                        If Me.NotificationDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Notification_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Notification_Date_Time", Me.NotificationDateTime)
                        End If
                        .ExecuteNonQuery()
                    End With

                    SqlCommCommunicationLog = Nothing

                    SqlConn.Close()

                Catch ex As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage( _
                            "SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show( _
                            "Communication Log - Database SQL General Error.  Error has been logged.", _
                            "Save Communication Log")
                    Else
                        MessageBox.Show( _
                                "Communication Log - " & mstrErrorMessage, _
                                "Save Communication Log")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SqlConn.Close()

                End Try

            Case "SQLite"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SQLiteConn As New SQLite.SQLiteConnection(strCnString)
                Dim SQLiteCommCommunicationLog As New SQLite.SQLiteCommand

                Try

                    SQLiteConn.Open()

                    With SQLiteCommCommunicationLog
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        ' The same fourteen-column INSERT as the SQL Server branch with @
                        ' placeholders, but here the string fields are passed straight from Me
                        ' without the IIf wrapping.
                        .CommandText = "INSERT INTO " & _
                                        "TTEC_COMMUNICATION_LOG ( CR_Number, User_ID, Transaction_Type, Message_Type, Sender_ID, Recipient_ID" & _
                                        ", Start_Date_Time, Sequence_Number, Delivery_Date_Time, Error_Code, Communication_Status" & _
                                        ", Message_Size, Notification_Type, Notification_Date_Time) " & _
                                        "VALUES ( @CR_Number, @User_ID, @Transaction_Type, @Message_Type, @Sender_ID, @Recipient_ID" & _
                                        ", @Start_Date_Time, @Sequence_Number, @Delivery_Date_Time, @Error_Code" & _
                                        ", @Communication_Status, @Message_Size, @Notification_Type, @Notification_Date_Time)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Transaction_Type", Me.TransactionType)
                        .Parameters.AddWithValue("@Message_Type", Me.MessageType)
                        .Parameters.AddWithValue("@Sender_ID", Me.SenderID)
                        .Parameters.AddWithValue("@Recipient_ID", Me.RecipientID)
                        If Me.StartDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Start_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date_Time", Me.StartDateTime)
                        End If
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        If Me.DeliveryDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Delivery_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Delivery_Date_Time", Me.DeliveryDateTime)
                        End If
                        .Parameters.AddWithValue("@Error_Code", Me.ErrorCode)
                        .Parameters.AddWithValue("@Communication_Status", Me.CommunicationStatus)
                        .Parameters.AddWithValue("@Message_Size", Me.MessageSize)
                        .Parameters.AddWithValue("@Notification_Type", Me.NotificationType)
                        If Me.NotificationDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Notification_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Notification_Date_Time", Me.NotificationDateTime)
                        End If
                        .ExecuteNonQuery()
                    End With

                    SQLiteCommCommunicationLog = Nothing

                    SQLiteConn.Close()

                Catch ex As SQLite.SQLiteException

                    ' A SQLite failure in Save is shown with the provider's message and logged,
                    ' and the Sub then returns. By then the caller's ByRef keys already hold the
                    ' structure's values, even though no row was stored.
                    MessageBox.Show("Communication Log - " & ex.Message, "Save Communication Log")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SQLiteConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub
    ''' <summary>
    ''' Writes sCommunicationLog over the entries keyed by the caller's strCRNumber and strUserID.
    ''' The ByRef arguments are left as passed.
    ''' </summary>
    Public Sub Update(ByVal sCommunicationLog As structCommunicationLog _
                , ByRef strCRNumber As String _
                , ByRef strUserID As String) _
            Implements ICommunicationLog.Update

        ' The ByRef keys are not overwritten here, unlike in Save. The entries changed below are
        ' those of the caller's strCRNumber and strUserID, while the structure's CRNumber and UserID
        ' only reach the fields of this instance.
        Me.UserID = sCommunicationLog.UserID
        Me.CRNumber = sCommunicationLog.CRNumber
        Me.TransactionType = sCommunicationLog.TransactionType
        Me.MessageType = sCommunicationLog.MessageType
        Me.SenderID = sCommunicationLog.SenderID
        Me.RecipientID = sCommunicationLog.RecipientID
        Me.StartDateTime = sCommunicationLog.StartDateTime
        Me.SequenceNumber = sCommunicationLog.SequenceNumber
        Me.DeliveryDateTime = sCommunicationLog.DeliveryDateTime
        Me.ErrorCode = sCommunicationLog.ErrorCode
        Me.CommunicationStatus = sCommunicationLog.CommunicationStatus
        Me.MessageSize = sCommunicationLog.MessageSize
        Me.NotificationType = sCommunicationLog.NotificationType
        Me.NotificationDateTime = sCommunicationLog.NotificationDateTime

        Dim strDataMgmtType As String = ""

        'Call DMI
        strDataMgmtType = CalnoRixRegReader.getDatabaseType()

        Select Case strDataMgmtType

            Case "MySQL"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strCnString)
                Dim MySqlCommCommunicationLog As New MySql.Data.MySqlClient.MySqlCommand

                Try

                    MySqlConn.Open()

                    With MySqlCommCommunicationLog
                        .Connection = MySqlConn
                        ' The SET list names all twelve non-key columns, so an update always
                        ' rewrites every one of them, including setting a date to NULL when the
                        ' structure holds the MinDate marker.
                        .CommandText = "UPDATE TTEC_COMMUNICATION_LOG " & _
                                        "SET Transaction_Type = ?Transaction_Type, Message_Type = ?Message_Type, Sender_ID = ?Sender_ID, Recipient_ID = ?Recipient_ID" & _
                                        ", Start_Date_Time = ?Start_Date_Time, Sequence_Number = ?Sequence_Number, Delivery_Date_Time = ?Delivery_Date_Time, Error_Code = ?Error_Code" & _
                                        ", Communication_Status = ?Communication_Status, Message_Size = ?Message_Size, Notification_Type = ?Notification_Type" & _
                                        ", Notification_Date_Time = ?Notification_Date_Time " & _
                                        "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' The key parameters are added first although they come last in the SQL
                        ' text; binding is by name, so the order within the collection does not
                        ' matter.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Transaction_Type", Me.TransactionType)
                        .Parameters.Add("?Message_Type", Me.MessageType)
                        .Parameters.Add("?Sender_ID", Me.SenderID)
                        .Parameters.Add("?Recipient_ID", Me.RecipientID)
                        If Me.StartDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Start_Date_Time", DBNull.Value)
                        Else
                            .Parameters.Add("?Start_Date_Time", Me.StartDateTime)
                        End If
                        .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                        If Me.DeliveryDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Delivery_Date_Time", DBNull.Value)
                        Else
                            .Parameters.Add("?Delivery_Date_Time", Me.DeliveryDateTime)
                        End If
                        .Parameters.Add("?Error_Code", Me.ErrorCode)
                        .Parameters.Add("?Communication_Status", Me.CommunicationStatus)
                        .Parameters.Add("?Message_Size", Me.MessageSize)
                        .Parameters.Add("?Notification_Type", Me.NotificationType)
                        If Me.NotificationDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Notification_Date_Time", DBNull.Value)
                        Else
                            .Parameters.Add("?Notification_Date_Time", Me.NotificationDateTime)
                        End If
                        ' If no row has both keys, the UPDATE changes nothing, and because the
                        ' affected count is discarded, Update returns without error. It does not
                        ' fall back to inserting a row.
                        .ExecuteNonQuery()
                    End With

                    MySqlCommCommunicationLog = Nothing

                    MySqlConn.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException

                    Throw ex

                Catch ex As Exception

                    Throw ex

                Finally

                    MySqlConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SqlConn As New SqlClient.SqlConnection(strCnString)
                Dim SqlCommCommunicationLog As New SqlClient.SqlCommand

                Try

                    SqlConn.Open()

                    With SqlCommCommunicationLog
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_COMMUNICATION_LOG " & _
                                        "SET Transaction_Type = @Transaction_Type, Message_Type = @Message_Type, Sender_ID = @Sender_ID, Recipient_ID = @Recipient_ID" & _
                                        ", Start_Date_Time = @Start_Date_Time, Sequence_Number = @Sequence_Number, Delivery_Date_Time = @Delivery_Date_Time, Error_Code = @Error_Code" & _
                                        ", Communication_Status = @Communication_Status, Message_Size = @Message_Size, Notification_Type = @Notification_Type" & _
                                        ", Notification_Date_Time = @Notification_Date_Time " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Transaction_Type", IIf(Me.TransactionType Is Nothing, DBNull.Value, Me.TransactionType))
                        .Parameters.AddWithValue("@Message_Type", IIf(Me.MessageType Is Nothing, DBNull.Value, Me.MessageType))
                        .Parameters.AddWithValue("@Sender_ID", IIf(Me.SenderID Is Nothing, DBNull.Value, Me.SenderID))
                        .Parameters.AddWithValue("@Recipient_ID", IIf(Me.RecipientID Is Nothing, DBNull.Value, Me.RecipientID))
                        If Me.StartDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Start_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date_Time", Me.StartDateTime)
                        End If
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        If Me.DeliveryDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Delivery_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Delivery_Date_Time", Me.DeliveryDateTime)
                        End If
                        .Parameters.AddWithValue("@Error_Code", IIf(Me.ErrorCode Is Nothing, DBNull.Value, Me.ErrorCode))
                        .Parameters.AddWithValue("@Communication_Status", IIf(Me.CommunicationStatus Is Nothing, DBNull.Value, Me.CommunicationStatus))
                        .Parameters.AddWithValue("@Message_Size", Me.MessageSize)
                        .Parameters.AddWithValue("@Notification_Type", IIf(Me.NotificationType Is Nothing, DBNull.Value, Me.NotificationType))
                        If Me.NotificationDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Notification_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Notification_Date_Time", Me.NotificationDateTime)
                        End If
                        .ExecuteNonQuery()
                    End With

                    SqlCommCommunicationLog = Nothing

                    SqlConn.Close()

                Catch ex As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage( _
                            "SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show( _
                            "Communication Log - Database SQL General Error.  Error has been logged.", _
                            "Update Communication Log")
                    Else
                        MessageBox.Show( _
                                "Communication Log - " & mstrErrorMessage, _
                                "Update Communication Log")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SqlConn.Close()

                End Try

            Case "SQLite"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SQLiteConn As New SQLite.SQLiteConnection(strCnString)
                Dim SQLiteCommCommunicationLog As New SQLite.SQLiteCommand

                Try

                    SQLiteConn.Open()

                    With SQLiteCommCommunicationLog
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_COMMUNICATION_LOG " & _
                                        "SET Transaction_Type = @Transaction_Type, Message_Type = @Message_Type, Sender_ID = @Sender_ID, Recipient_ID = @Recipient_ID" & _
                                        ", Start_Date_Time = @Start_Date_Time, Sequence_Number = @Sequence_Number, Delivery_Date_Time = @Delivery_Date_Time, Error_Code = @Error_Code" & _
                                        ", Communication_Status = @Communication_Status, Message_Size = @Message_Size, Notification_Type = @Notification_Type" & _
                                        ", Notification_Date_Time = @Notification_Date_Time " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Transaction_Type", Me.TransactionType)
                        .Parameters.AddWithValue("@Message_Type", Me.MessageType)
                        .Parameters.AddWithValue("@Sender_ID", Me.SenderID)
                        .Parameters.AddWithValue("@Recipient_ID", Me.RecipientID)
                        If Me.StartDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Start_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date_Time", Me.StartDateTime)
                        End If
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        If Me.DeliveryDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Delivery_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Delivery_Date_Time", Me.DeliveryDateTime)
                        End If
                        .Parameters.AddWithValue("@Error_Code", Me.ErrorCode)
                        .Parameters.AddWithValue("@Communication_Status", Me.CommunicationStatus)
                        .Parameters.AddWithValue("@Message_Size", Me.MessageSize)
                        .Parameters.AddWithValue("@Notification_Type", Me.NotificationType)
                        If Me.NotificationDateTime = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Notification_Date_Time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Notification_Date_Time", Me.NotificationDateTime)
                        End If
                        .ExecuteNonQuery()
                    End With

                    SQLiteCommCommunicationLog = Nothing

                    SQLiteConn.Close()

                Catch ex As SQLite.SQLiteException

                    ' As in Save, a SQLite failure is shown and logged, and the Sub then returns
                    ' normally; the failed single statement leaves the row as it was.
                    MessageBox.Show("Communication Log - " & ex.Message, "Update Communication Log")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SQLiteConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub
    ''' <summary>
    ''' Returns every row that matches both keys in a DataSet, whereas LoadRecord maps only the
    ''' first match into a structure. Rows keep their database values here, so NULL columns stay
    ''' DBNull in the DataTable instead of becoming MinDate or empty strings. An unknown provider,
    ''' or a SQL Server or SQLite error caught before Fill, leaves the DataSet without tables; MySQL
    ''' errors are rethrown.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String _
                    , ByVal strUserID As String) As DataSet _
            Implements ICommunicationLog.LoadRecords
        Dim strDataMgmtType As String = ""

        'Call DMI
        strDataMgmtType = CalnoRixRegReader.getDatabaseType()

        Dim dtsLoadRecords As New DataSet

        Select Case strDataMgmtType

            Case "MySQL"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim MySqlConn As New MySql.Data.MySqlClient.MySqlConnection(strCnString)
                Dim MySqlCommCommunicationLog As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlDataAdapterCommunicationLog As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlCommCommunicationLog)

                Try

                    MySqlConn.Open()

                    With MySqlCommCommunicationLog
                        .Connection = MySqlConn
                        ' The WHERE clause lists CR_Number before User_ID, the reverse of
                        ' LoadRecord's text. The two conditions are joined by AND, so the order
                        ' does not change which rows come back.
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_COMMUNICATION_LOG " & _
                                        "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    MySqlDataAdapterCommunicationLog.Fill(dtsLoadRecords)

                    MySqlCommCommunicationLog = Nothing

                    MySqlConn.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException

                    Throw ex

                Catch ex As Exception

                    Throw ex

                Finally

                    MySqlConn.Close()

                End Try

            Case "SQLEXPRESS"

                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SqlCommCommunicationLog As New SqlClient.SqlCommand
                Dim SqlConn As New SqlClient.SqlConnection(strCnString)
                Dim SqlDataAdapterCommunicationLog As New SqlClient.SqlDataAdapter(SqlCommCommunicationLog)

                Try

                    SqlConn.Open()

                    With SqlCommCommunicationLog
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_COMMUNICATION_LOG WITH(NOLOCK) " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    SqlDataAdapterCommunicationLog.Fill(dtsLoadRecords)

                    SqlCommCommunicationLog = Nothing

                    SqlConn.Close()

                Catch ex As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage( _
                            strDataMgmtType, ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show( _
                            "Communication Log - Database SQL General Error.  Error has been logged.", _
                            "Load Communication Log")
                    Else
                        MessageBox.Show( _
                                "Communication Log - " & mstrErrorMessage, _
                                "Load Communication Log")
                    End If

                    If System.Threading.Thread.CurrentPrincipal.IsInRole("Administrators") Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SqlConn.Close()

                End Try

            Case "SQLite"
                Dim strCnString As String = CalnoRixRegReader.getConnString(strDataMgmtType, "")
                Dim SQLiteConn As New SQLite.SQLiteConnection(strCnString)
                Dim SQLiteCommCommunicationLog As New SQLite.SQLiteCommand
                Dim SQLiteDataAdapterCommunicationLog As New SQLite.SQLiteDataAdapter(SQLiteCommCommunicationLog)

                Try

                    SQLiteConn.Open()

                    With SQLiteCommCommunicationLog
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                        "FROM TTEC_COMMUNICATION_LOG " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    SQLiteDataAdapterCommunicationLog.Fill(dtsLoadRecords)

                    SQLiteCommCommunicationLog = Nothing

                    SQLiteConn.Close()

                Catch ex As SQLite.SQLiteException

                    MessageBox.Show("Communication Log - " & ex.Message, _
                                     "Load Communication Log")

                    If System.Threading.Thread.CurrentPrincipal.IsInRole("Administrators") Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                Catch ex As Exception

                    Throw ex

                Finally

                    SQLiteConn.Close()

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' As with LoadProxy, a DataSet object is returned whenever the method returns at all. A
        ' result with zero rows and a result with no tables both mean nothing was read.
        Return dtsLoadRecords

    End Function

#End Region

End Class
