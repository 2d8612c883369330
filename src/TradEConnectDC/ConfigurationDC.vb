' Stores and retrieves company configuration records in TTEC_CONFIGURATION_CODE for the
' IConfiguration interface: LoadProxy and LoadRecord read, Save inserts, Update rewrites the row
' found by its CR number, and Delete and DeleteProxy remove rows. Data comes in as a
' structConfiguration and is copied into the attributed public fields. Those fields are then bound
' as named parameters, so after a write the instance holds the last values sent and
' GetBusinessRules judges them. LoadRecord runs the other way: it reads one row into a new
' structure, trims text, turns NULL text into empty strings and turns NULL dates into
' CalnoRixConstant.MinDate, which the writes turn back into NULL. Each call opens and closes its
' own connection and does not depend on an earlier call, so the only state kept between calls is
' the public fields and the last looked-up error text.
Imports TradEConnectShared
Imports TradEConnectShared.Structures

''' <summary>
''' ConfigurationDC reads and writes rows of TTEC_CONFIGURATION_CODE, keyed by company CR number.
''' Every public method reads the database type on each call and runs one of three near-identical
''' branches: MySQL, SQL Server Express ("SQLEXPRESS") or SQLite. A change to a column, placeholder
''' or mapping has to be made in all three branches, and for writes in both Save and Update.
''' Inheriting MarshalByRefObject lets the object be used by reference across an application-domain
''' boundary. Callers reaching it that way share this instance's fields.
''' </summary>
Public Class ConfigurationDC
    Inherits MarshalByRefObject
    Implements Interfaces.IConfiguration

    ''' <summary>
    ''' Holds the text looked up for the most recent SQL Server error number. It is instance state,
    ''' so two calls on the same instance overwrite each other's value.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

#Region " Business Rule Properties "

    ''' <summary>
    ''' The attributes on these public fields are the rules GetBusinessRules checks. The database
    ''' schema is not consulted. For example, a 21-character CR number breaks the MaxLength(20) rule
    ''' here. Save and Update fill these fields from the passed structure before writing.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company CR Number"), _
    Business.Rules.Base.Attributes.NotNullAttribute(), _
    Business.Rules.Base.Attributes.NotEmptyAttribute(), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(20)> _
    Public CompanyCRNumber As String

    ''' <summary>
    ''' Besides the CR number, this and Company Address 1 are the only fields with NotNull and
    ''' NotEmpty. A blank first name line is reported by GetBusinessRules, while a blank second line
    ''' passes.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company Name 1"), _
    Business.Rules.Base.Attributes.NotNullAttribute(), _
    Business.Rules.Base.Attributes.NotEmptyAttribute(), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public CompanyName1 As String

    ''' <summary>
    ''' Only the length is checked, so Nothing and "" both pass here. A 36-character value is the
    ''' shortest that breaks the rule.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company Name 2"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public CompanyName2 As String

    ''' <summary>
    ''' LoadRecord returns "" for a NULL Company_Address_1. If such a row is loaded and then saved,
    ''' the copied "" breaks NotEmpty when GetBusinessRules runs afterwards, even though the write
    ''' itself succeeds.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company Address 1"), _
    Business.Rules.Base.Attributes.NotNullAttribute(), _
    Business.Rules.Base.Attributes.NotEmptyAttribute(), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public CompanyAddress1 As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company Address 2"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public CompanyAddress2 As String

    ''' <summary>
    ''' Save copies values without trimming, so trailing spaces typed by a user reach both this rule
    ''' and the database. Only LoadRecord strips them on the way back.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company Address 3"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public CompanyAddress3 As String

    ''' <summary>
    ''' Phone and fax numbers are kept as text with a 25-character limit. Spaces, dashes or a
    ''' leading plus sign are stored as typed, and nothing here checks that the rest are digits.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Telephone Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(25)> _
    Public CompanyTelephoneNumber As String

    ''' <summary>
    ''' The company fax shares the telephone's 25-character limit. ContactPersonFaxNumber below has
    ''' the same limit but is a separate column, and nothing copies one into the other.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company Fax Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(25)> _
    Public CompanyFaxNumber As String

    ''' <summary>
    ''' This field carries no length or null attribute, unlike the company name and address fields
    ''' around it.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Company GST Registration Number")> _
    Public CompanyGSTRegistrationNumber As String

    ''' <summary>
    ''' The field itself starts at 0. Save and Update overwrite it from the structure before
    ''' binding, so only the structure's value ever reaches the database.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Declaring Agent Indicator")> _
    Public DeclaringAgentIndicator As Integer

    ''' <summary>
    ''' The numeric fields from here to CargoRemovalDurationExport carry only a display name and no
    ''' range attribute. Any lower or upper limit, such as refusing a negative duration, has to come
    ''' from the caller.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("IBG Limit")> _
    Public IBGLimit As Double

    ''' <summary>
    ''' Held as Double, so sums of amounts carry binary rounding. For example, 0.1 + 0.2 gives
    ''' 0.30000000000000004, so an equality test against a decimal literal can fail even when the
    ''' stored value looks equal.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("GST Relief Amount")> _
    Public GSTReliefAmount As Double

    ''' <summary>
    ''' This field holds only whole numbers, so a rate with a fractional part cannot be carried in
    ''' it.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("GST Rate"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(2)> _
    Public GSTRate As Integer

    ''' <summary>
    ''' Nothing in this class fixes the unit of the duration. The integer is stored and returned
    ''' exactly as given.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Cargo Removal Duraction Import")> _
    Public CargoRemovalDurationImport As Integer

    ''' <summary>
    ''' Bound and read in the same way as the import duration. The two values are independent, and
    ''' nothing checks one against the other.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Cargo Removal Duration Export")> _
    Public CargoRemovalDurationExport As Integer

    ''' <summary>
    ''' The three directory fields allow 100 characters, twice the limit of the third-party
    ''' directories below.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("System Directory"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(100)> _
    Public SystemDirectory As String

    ''' <summary>
    ''' Stored only as text. This class never opens or checks the folder, so a path that does not
    ''' exist is written without complaint.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Database Directory"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(100)> _
    Public DatabaseDirectory As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Communication Directory"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(100)> _
    Public CommunicationDirectory As String

    ''' <summary>
    ''' Each of the three third-party slots is a name and a directory, both limited to 50
    ''' characters.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Third Party Software 1"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(50)> _
    Public ThirdPartySoftware1 As String

    ''' <summary>
    ''' A 60-character directory breaks this rule, although SystemDirectory above would accept the
    ''' same path because its limit is 100.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Third Party Software 1 Directory"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(50)> _
    Public ThirdPartySoftware1Directory As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Third Party Software 2"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(50)> _
    Public ThirdPartySoftware2 As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Third Party Software 2 Directory"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(50)> _
    Public ThirdPartySoftware2Directory As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Third Party Software 3"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(50)> _
    Public ThirdPartySoftware3 As String

    ''' <summary>
    ''' Slot 3 is the last third-party pair in the table. Adding a slot means adding the column to
    ''' all three INSERT texts and all three UPDATE texts, to every parameter list, to the field
    ''' copies in Save and Update, and to LoadRecord's mapping.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Third Party Software 3 Directory"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(50)> _
    Public ThirdPartySoftware3Directory As String

    ''' <summary>
    ''' This is the shortest length rule in the class: an 11-character title breaks MaxLength(10).
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Title"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(10)> _
    Public ContactPersonTitle As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Name"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public ContactPersonName As String

    ''' <summary>
    ''' Free text up to 20 characters. No list of allowed values is enforced here.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Nationality"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(20)> _
    Public ContactPersonNationality As String

    ''' <summary>
    ''' Kept as text rather than a number, so leading zeros and letters in an identity number
    ''' survive the round trip.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person IC Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(20)> _
    Public ContactPersonICNumber As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Telephone Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(25)> _
    Public ContactPersonTelephoneNumber As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Handphone Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(25)> _
    Public ContactPersonHandphoneNumber As String

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Fax Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(25)> _
    Public ContactPersonFaxNumber As String

    ''' <summary>
    ''' Limited to 15 characters. It is a separate column from ContactPersonEmail, and nothing links
    ''' the two.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Mailbox"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(15)> _
    Public ContactPersonMailbox As String

    ''' <summary>
    ''' Only the length is checked. No attribute tests the address format, so any text of up to 35
    ''' characters passes.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Contact Person Email"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(35)> _
    Public ContactPersonEmail As String

    ''' <summary>
    ''' MinDate from CalnoRixConstant stands for "no installation date". LoadRecord turns a NULL column
    ''' into MinDate, and Save and Update turn MinDate back into NULL.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Installation Date")> _
    Public InstallationDate As Date

    ''' <summary>
    ''' A value set here is never stored. Every insert and update writes the current local time to
    ''' Time_Stamp instead.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> _
    Public TimeStamp As Date

#End Region

#Region " Generated Business Rule Code "

    ''' <summary>
    ''' This runs the attribute rules against this instance's current field values, not against any
    ''' structure. On a fresh instance the string fields are Nothing, so rules such as NotNull on
    ''' CompanyCRNumber report errors until Save or Update has copied values in.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements TradEConnectShared.Interfaces.IConfiguration.GetBusinessRules
        ' Validation receives Me and reads the rule attributes from the fields of this object. A
        ' rule attribute added to a field above is therefore picked up here with no other change.
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region

    ''' <summary>
    ''' Returns every configuration row in one DataSet table. On a SQL Server or SQLite error, and
    ''' on an unknown database type, the method shows a message and still returns. Callers must
    ''' check Tables.Count before indexing.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements Interfaces.IConfiguration.LoadProxy
        ' The three texts differ only in dialect. WITH(NOLOCK) is SQL Server table-hint syntax
        ' that MySQL and SQLite would reject, which is why each engine keeps its own string.
        Const strSelectProc As String = _
            " SELECT * " & _
            " FROM TTEC_CONFIGURATION_CODE"

        ' NOLOCK reads without taking shared locks, so a row another session is still writing can
        ' be seen before it commits.
        Const strSelectSQL As String = _
            " SELECT * " & _
            " FROM TTEC_CONFIGURATION_CODE WITH(NOLOCK)"

        ' This is the same text as the MySQL one. SQLite takes the plain SELECT without any table
        ' hint.
        Const strSelectSQLite As String = _
            " SELECT * " & _
            " FROM TTEC_CONFIGURATION_CODE"

        ' The value is compared with the literal Case labels below. Any other value, including an
        ' empty one, reaches Case Else.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Created before the Select so that every path, including Case Else and a swallowed error,
        ' has a DataSet to return. It starts with zero tables and gains one only if Fill runs.
        Dim objDS As DataSet = New DataSet()

        Select Case strDBType
            Case "MySQL"
                ' Loads use the one-argument getConnString. The write methods call the
                ' two-argument form with an empty second argument.
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                ' The connection constructor parses the connection string, and this line lies
                ' before the Try. A malformed string therefore fails here and goes straight to the
                ' caller, without the catches or the Finally.
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                ' The command is created empty because the adapter on the next line takes it as
                ' its SelectCommand. Its connection and text are set inside the Try, before Fill.
                Dim objCommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter keeps a reference to objCommand, so Fill runs whatever Connection
                ' and CommandText the command holds at the moment Fill is called.
                Dim objDataAdapter As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objCommand)
                ' Open is inside the Try, so a server that cannot be reached goes through the same
                ' catches as a failed query, and the Finally still closes the connection.
                Try
                    ' The connection is opened explicitly, and DataAdapter.Fill leaves a
                    ' connection in the state it found it. The Close below is therefore what
                    ' releases it after a successful read.
                    conn.Open()
                    With objCommand
                        ' The command must be tied to the opened connection before Fill. With no
                        ' connection, Fill raises InvalidOperationException rather than a provider
                        ' exception, and that goes through the general Exception catch.
                        .Connection = conn
                        .CommandText = strSelectProc
                    End With

                    ' Fill adds a table named "Table" holding every returned row. When nothing
                    ' matches, the table still exists but has no rows.
                    objDataAdapter.Fill(objDS)

                    ' This clears only the local reference. The adapter still holds the command,
                    ' and the connection is unaffected until the next line closes it.
                    objCommand = Nothing
                    ' Closing here and again in Finally does no harm, because an ADO.NET
                    ' connection allows Close to be called more than once.
                    conn.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    ' MySQL errors go back to the caller with no message box or log entry, unlike
                    ' the SQL Server and SQLite branches.
                    Throw (myException)
                Catch myException As Exception
                    Throw (myException)
                Finally
                    ' Runs on success, after a swallowed error and after a rethrow, so once the
                    ' constructor has succeeded the connection is not left open on any path.
                    conn.Close()
                End Try
            ' The same literal is passed to GetXMLMessage in the catch below, so the user-facing
            ' texts come from the set kept under SQLEXPRESS.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConn)
                Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim objDataAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(objCommand)
                Try
                    ' If Open fails, for example because the server cannot be reached, the
                    ' SqlException goes to the catch below like a query error. LoadProxy then
                    ' still returns, with a DataSet that has no table.
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        ' The 120-second timeout applies only to the SQL Server and SQLite
                        ' branches. The MySQL branches keep the provider's default.
                        .CommandTimeout = 120
                        .CommandText = strSelectSQL
                    End With

                    objDataAdapter.Fill(objDS)

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SqlClient.SqlException
                    ' The SQL Server error number is looked up to get a user-facing text. A blank
                    ' result falls back to the generic message below.
                    mstrErrorMessage = ""

                    'Save the error to log.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    ' GetXMLMessage must not return Nothing here. Trim on Nothing throws, and an
                    ' exception raised inside this Catch is not caught by the Catch below it, so
                    ' it would reach the caller. A text of only spaces counts as blank and
                    ' produces the generic message.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The caption names the operation, so the same error number shows as Load
                        ' Configuration here and under a different caption in the other methods.
                        ' MessageBox.Show blocks until the user dismisses it, so the method does
                        ' not return before then.
                        MessageBox.Show("Configuration - Database SQL General Error.  Error has been logged.", _
                            "Load Configuration")
                    Else
                        ' The looked-up text is prefixed with "Configuration - " so the user can
                        ' see which data class failed. The provider's own exception message is not
                        ' shown in this branch.
                        MessageBox.Show("Configuration - " & mstrErrorMessage, "Load Configuration")
                    End If
                    ' LogNoPrompt runs only when the Windows user is in the built-in
                    ' Administrators role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ' The exception is not rethrown, so execution continues to Return. The caller
                    ' gets a DataSet that may hold no table at all.
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim objCommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim objDataAdapter As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strSelectSQLite
                    End With

                    objDataAdapter.Fill(objDS)

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text. There is no number
                    ' lookup as in the SQL Server branch.
                    MessageBox.Show("Configuration - " & myException.Message, _
                        "Load Configuration")
                    ' Same logging rule as SQL Server: the extra entry is written for
                    ' administrators only, and ErrorDatabase always gets the exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try

            ' No query runs here. The empty DataSet is returned, and nothing apart from the
            ' message box signals the bad setting.
            Case Else
                ' This message has no caption and names neither the operation nor the value that
                ' was read. To trace it, compare what getDatabaseType returned with the three Case
                ' labels.
                MessageBox.Show("Please check configuration.")
        End Select

        ' The DataSet is not disposed here, so it belongs to the caller from this point on.
        Return objDS

    End Function

    ''' <summary>
    ''' Removes every row of TTEC_CONFIGURATION_CODE, whatever its CR number. All three statements
    ''' are identical because a plain DELETE without WHERE is valid in each engine.
    ''' </summary>
    Public Sub DeleteProxy() Implements Interfaces.IConfiguration.DeleteProxy
        ' The three texts are identical, but each branch reads only its own constant. An edit such
        ' as adding a WHERE clause takes effect only in the branch whose constant was changed.
        Const strDeleteProc As String = _
            "DELETE FROM TTEC_CONFIGURATION_CODE"

        Const strDeleteSQL As String = _
            "DELETE FROM TTEC_CONFIGURATION_CODE"

        Const strDeleteSQLite As String = _
            "DELETE FROM TTEC_CONFIGURATION_CODE"

        ' The database type is read on every call, so a change to that setting applies from the
        ' next call without creating a new instance.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDBType
            Case "MySQL"
                ' Writes pass an empty second argument to getConnString. New write paths should do
                ' the same so they connect exactly as the existing ones do.
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                ' There is no adapter here. ExecuteNonQuery runs the statement directly on the
                ' open connection.
                Dim objCommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandText = strDeleteProc
                        ' The affected-row count is discarded. Deleting from an empty table
                        ' completes without any signal.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    Throw (myException)
                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConn)
                Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        ' The timeout counts seconds of command execution, not of connecting. A
                        ' delete blocked by another session's locks fails after 120 seconds with a
                        ' timeout SqlException, which the catch below reports.
                        .CommandTimeout = 120
                        .CommandText = strDeleteSQL
                        ' No transaction is opened, so the delete is committed as soon as it
                        ' succeeds and the caller has no way to roll it back.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SqlClient.SqlException
                    ' SQL Server failures are shown and logged, then the method returns normally.
                    ' The caller cannot tell that rows were left in place.
                    mstrErrorMessage = ""

                    'Save the error to log.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Configuration - Database SQL General Error.  Error has been logged.", _
                            "Delete All Configuration")
                    Else
                        ' The caption Delete All Configuration tells the user that the table-wide
                        ' delete failed, not the single-row Delete.
                        MessageBox.Show("Configuration - " & mstrErrorMessage, "Delete All Configuration")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ' This runs only after the user has dismissed the message box, so the log
                    ' entry is written once the dialog is closed.
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim objCommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strDeleteSQLite
                        ' SQLite locks the whole database file while writing. If another
                        ' connection holds that lock, the provider raises SQLiteException, which
                        ' the catch below shows.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SQLite.SQLiteException
                    ' Only the provider's Message is shown. No error code is looked up, unlike the
                    ' SQL Server branch.
                    MessageBox.Show("Configuration - " & myException.Message, _
                        "Delete All Configuration")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try

            ' Nothing is deleted for an unrecognised database type. Only the message box reports
            ' it.
            Case Else
                ' Like LoadProxy, this reports an unknown database type only through the message
                ' box. DeleteProxy returns nothing for a caller to check.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Deletes the rows whose Company_CR_Number equals the argument. If no row matches, zero rows
    ''' are affected and no error is raised.
    ''' </summary>
    Public Sub Delete(ByVal strCompanyCRNumber As String) Implements Interfaces.IConfiguration.Delete
        ' MySQL placeholders use the ? prefix, while SQL Server and SQLite use @. The name added
        ' to Parameters must match its placeholder, prefix included, or the statement fails for an
        ' unbound name.
        Const strDeleteProc As String = _
            "DELETE FROM TTEC_CONFIGURATION_CODE" & _
            " WHERE (Company_CR_Number = ?Company_CR_Number)"

        ' SQL Server and SQLite both use the @ prefix, so this text and the SQLite one differ only
        ' in the name of the constant.
        Const strDeleteSQL As String = _
            "DELETE FROM TTEC_CONFIGURATION_CODE" & _
            " WHERE (Company_CR_Number = @Company_CR_Number)"

        Const strDeleteSQLite As String = _
            "DELETE FROM TTEC_CONFIGURATION_CODE" & _
            " WHERE (Company_CR_Number = @Company_CR_Number)"

        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandText = strDeleteProc
                        ' Binding the value as a parameter keeps the CR number out of the SQL
                        ' text. A number containing a quote character is compared literally and
                        ' does not end the string.
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                        ' No confirmation or existence check comes before this. The delete is
                        ' applied as soon as the statement runs.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    Throw (myException)
                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConn)
                Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strDeleteSQL
                        ' AddWithValue infers the SQL type from the .NET value. A String is sent
                        ' as nvarchar.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        ' Every row with this CR number is removed, not just one. Save does not
                        ' prevent duplicates, so one call can remove several rows.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SqlClient.SqlException
                    ' The failure is reported and logged, but Delete still returns normally to the
                    ' caller.
                    mstrErrorMessage = ""

                    'Save the error to log.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Configuration - Database SQL General Error.  Error has been logged.", _
                            "Delete Configuration")
                    Else
                        MessageBox.Show("Configuration - " & mstrErrorMessage, "Delete Configuration")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim objCommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strDeleteSQLite
                        ' Under SQLite's default BINARY collation the comparison is exact, so case
                        ' and trailing spaces must match the stored value for the row to be
                        ' deleted.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SQLite.SQLiteException
                    MessageBox.Show("Configuration - " & myException.Message, _
                        "Delete Configuration")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Reads the configuration row for one CR number into a structConfiguration. If no row matches,
    ''' or the SQL Server or SQLite query fails, the structure is returned as constructed, with no
    ''' field set by this method.
    ''' </summary>
    Public Function LoadRecord(ByVal strCompanyCRNumber As String) As structConfiguration Implements Interfaces.IConfiguration.LoadRecord
        ' There is no LIMIT or TOP, so every matching row is transferred even though only the
        ' first one is read.
        Const strSelectProc As String = _
            " SELECT * " & _
            " FROM TTEC_CONFIGURATION_CODE" & _
            " WHERE (Company_CR_Number = ?Company_CR_Number)"

        ' This is the only dialect with the NOLOCK hint. It has the same uncommitted-read effect
        ' as in LoadProxy.
        Const strSelectSQL As String = _
            " SELECT * " & _
            " FROM TTEC_CONFIGURATION_CODE WITH(NOLOCK)" & _
            " WHERE (Company_CR_Number = @Company_CR_Number)"

        Const strSelectSQLite As String = _
            " SELECT * " & _
            " FROM TTEC_CONFIGURATION_CODE" & _
            " WHERE (Company_CR_Number = @Company_CR_Number)"

        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' A new DataSet is made on each call. It is dropped at the end, after the first row's
        ' values have been converted into the structure.
        Dim objDS As DataSet = New DataSet()
        ' This structure is returned unchanged when the guard after the Select finds no row.
        Dim sConfiguration As structConfiguration = New structConfiguration

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim objDataAdapter As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandText = strSelectProc
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                    End With

                    objDataAdapter.Fill(objDS)

                    objCommand = Nothing
                    conn.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    Throw (myException)
                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConn)
                Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim objDataAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strSelectSQL
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With

                    objDataAdapter.Fill(objDS)

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SqlClient.SqlException
                    ' After this branch reports an error, the guard below sees no rows, and the
                    ' empty structure is returned.
                    mstrErrorMessage = ""

                    'Save the error to log.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Configuration - Database SQL General Error.  Error has been logged.", _
                            "Load Configuration")
                    Else
                        MessageBox.Show("Configuration - " & mstrErrorMessage, "Load Configuration")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim objCommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim objDataAdapter As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(objCommand)
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strSelectSQLite
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With

                    objDataAdapter.Fill(objDS)

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SQLite.SQLiteException
                    ' A missing table or column in the SQLite file shows up as the provider's
                    ' text. A schema mismatch therefore looks to the user like any other SQLite
                    ' error.
                    MessageBox.Show("Configuration - " & myException.Message, _
                        "Load Configuration")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try

            Case Else
                ' After this message the guard below finds no table and returns the empty
                ' structure. The caller cannot tell an unknown database type from a CR number that
                ' is not found.
                MessageBox.Show("Please check configuration.")
        End Select

        ' This guards two cases: an error path where Fill added no table, and a query that matched
        ' nothing. Only the first row is read. If one CR number appears in several rows, the
        ' others are ignored, and the query has no ORDER BY to fix which row comes first.
        If objDS.Tables.Count > 0 AndAlso objDS.Tables(0).Rows.Count > 0 Then
            ' Columns are read by name, so their order in the table does not matter. A renamed or
            ' missing column makes Item raise ArgumentException, which reaches the caller because
            ' this block is outside every Try.
            With objDS.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so nullable text columns
                ' come back as "" and never as Nothing. Trim also strips any padding, so a value
                ' read here may be shorter than the stored one.
                sConfiguration.CompanyCRNumber = Convert.ToString(.Item("Company_CR_Number")).Trim
                sConfiguration.CompanyName1 = Convert.ToString(.Item("Company_Name_1")).Trim
                ' A NULL Company_Name_2 comes back as "". Saving the loaded structure again writes
                ' "", so a load-and-save cycle turns a NULL in this column into an empty string.
                sConfiguration.CompanyName2 = Convert.ToString(.Item("Company_Name_2")).Trim
                sConfiguration.CompanyAddress1 = Convert.ToString(.Item("Company_Address_1")).Trim
                sConfiguration.CompanyAddress2 = Convert.ToString(.Item("Company_Address_2")).Trim
                sConfiguration.CompanyAddress3 = Convert.ToString(.Item("Company_Address_3")).Trim
                sConfiguration.CompanyTelephoneNumber = Convert.ToString(.Item("Company_Telephone_Number")).Trim
                sConfiguration.CompanyFaxNumber = Convert.ToString(.Item("Company_Fax_Number")).Trim
                sConfiguration.CompanyGSTRegistrationNumber = Convert.ToString(.Item("Company_GST_Registration_Number")).Trim
                ' Unlike the text columns, these six numeric conversions throw
                ' InvalidCastException on DBNull. A NULL in any of them makes LoadRecord fail even
                ' though the query itself succeeded. Convert.ToInt32 rounds a fractional source to
                ' the nearest even integer: 6.5 becomes 6 and 7.5 becomes 8.
                sConfiguration.DeclaringAgentIndicator = Convert.ToInt32(.Item("Declaring_Agent_Indicator"))
                ' The IBG limit and relief amount are read as Double. A decimal column converts to
                ' the nearest binary value, so 0.1 is held as roughly 0.1000000000000000055.
                sConfiguration.IBGLimit = Convert.ToDouble(.Item("IBG_Limit"))
                sConfiguration.GSTReliefAmount = Convert.ToDouble(.Item("GST_Relief_Amount"))
                ' If the column holds text, Convert.ToInt32 parses it: "7" converts, but "7%"
                ' throws FormatException, outside any Try.
                sConfiguration.GSTRate = Convert.ToInt32(.Item("GST_Rate"))
                ' A value outside the Int32 range, coming from a wider numeric column, raises
                ' OverflowException here. It goes to the caller, since no Try covers this block.
                sConfiguration.CargoRemovalDurationImport = Convert.ToInt32(.Item("Cargo_Removal_Duration_Import"))
                sConfiguration.CargoRemovalDurationExport = Convert.ToInt32(.Item("Cargo_Removal_Duration_Export"))
                sConfiguration.SystemDirectory = Convert.ToString(.Item("System_Directory")).Trim
                sConfiguration.DatabaseDirectory = Convert.ToString(.Item("Database_Directory")).Trim
                sConfiguration.CommunicationDirectory = Convert.ToString(.Item("Communication_Directory")).Trim
                ' The column names spell Third_Party_Software1 with no underscore before the
                ' digit. The INSERT and UPDATE column lists use the same spelling, and all of them
                ' must match the table exactly.
                sConfiguration.ThirdPartySoftware1 = Convert.ToString(.Item("Third_Party_Software1")).Trim
                sConfiguration.ThirdPartySoftware1Directory = Convert.ToString(.Item("Third_Party_Software1_Directory")).Trim
                sConfiguration.ThirdPartySoftware2 = Convert.ToString(.Item("Third_Party_Software2")).Trim
                sConfiguration.ThirdPartySoftware2Directory = Convert.ToString(.Item("Third_Party_Software2_Directory")).Trim
                sConfiguration.ThirdPartySoftware3 = Convert.ToString(.Item("Third_Party_Software3")).Trim
                sConfiguration.ThirdPartySoftware3Directory = Convert.ToString(.Item("Third_Party_Software3_Directory")).Trim
                sConfiguration.ContactPersonTitle = Convert.ToString(.Item("Contact_Person_Title")).Trim
                sConfiguration.ContactPersonName = Convert.ToString(.Item("Contact_Person_Name")).Trim
                sConfiguration.ContactPersonNationality = Convert.ToString(.Item("Contact_Person_Nationality")).Trim
                sConfiguration.ContactPersonICNumber = Convert.ToString(.Item("Contact_Person_IC_Number")).Trim
                sConfiguration.ContactPersonTelephoneNumber = Convert.ToString(.Item("Contact_Person_Telephone_Number")).Trim
                sConfiguration.ContactPersonHandphoneNumber = Convert.ToString(.Item("Contact_Person_Handphone_Number")).Trim
                sConfiguration.ContactPersonFaxNumber = Convert.ToString(.Item("Contact_Person_Fax_Number")).Trim
                sConfiguration.ContactPersonMailbox = Convert.ToString(.Item("Contact_Person_Mailbox")).Trim
                sConfiguration.ContactPersonEmail = Convert.ToString(.Item("Contact_Person_Email")).Trim
                ' Date cannot hold NULL, so a NULL column maps to the CalnoRixConstant.MinDate
                ' sentinel. Save and Update map that sentinel back to NULL, so a missing
                ' installation date survives a load-and-save round trip.
                If IsDBNull(.Item("Installation_Date")) Then
                    sConfiguration.InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    ' Convert.ToDateTime returns a DateTime value as it is. A text value is parsed
                    ' with the current culture, so the same stored text can be read differently on
                    ' machines with different regional settings.
                    sConfiguration.InstallationDate = Convert.ToDateTime(.Item("Installation_Date"))
                End If
                ' The same sentinel rule applies to Time_Stamp, although a value read here is
                ' never written back. Writes always store the current time.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sConfiguration.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sConfiguration.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        ' This drops only the local reference. The returned structure holds converted values and
        ' does not refer to the DataSet or its rows.
        objDS = Nothing

        ' A caller can detect "not found" only from the field values. A match always assigns
        ' CompanyCRNumber from the row, while a miss leaves whatever the structConfiguration
        ' constructor put there.
        Return sConfiguration

    End Function

    ''' <summary>
    ''' Inserts a new row from the structure and never updates an existing one. Nothing here checks
    ''' for a row with the same CR number before the insert runs.
    ''' </summary>
    Public Sub Save(ByVal sConfiguration As structConfiguration) Implements Interfaces.IConfiguration.Save
        ' Columns are paired with values by position, so the column list and the VALUES list must
        ' stay in the same order. The parameters added below are matched by name and may come in
        ' any order.
        Const strInsertProc As String = _
            "INSERT INTO TTEC_CONFIGURATION_CODE (" & _
            " Company_CR_Number," & _
            " Company_Name_1," & _
            " Company_Name_2," & _
            " Company_Address_1," & _
            " Company_Address_2," & _
            " Company_Address_3," & _
            " Company_Telephone_Number," & _
            " Company_Fax_Number," & _
            " Company_GST_Registration_Number," & _
            " Declaring_Agent_Indicator," & _
            " IBG_Limit," & _
            " GST_Relief_Amount," & _
            " Cargo_Removal_Duration_Import," & _
            " Cargo_Removal_Duration_Export," & _
            " GST_Rate," & _
            " System_Directory," & _
            " Database_Directory," & _
            " Communication_Directory," & _
            " Third_Party_Software1," & _
            " Third_Party_Software1_Directory," & _
            " Third_Party_Software2," & _
            " Third_Party_Software2_Directory," & _
            " Third_Party_Software3," & _
            " Third_Party_Software3_Directory," & _
            " Contact_Person_Title," & _
            " Contact_Person_Name," & _
            " Contact_Person_Nationality," & _
            " Contact_Person_IC_Number," & _
            " Contact_Person_Telephone_Number," & _
            " Contact_Person_Handphone_Number," & _
            " Contact_Person_Fax_Number," & _
            " Contact_Person_Mailbox," & _
            " Contact_Person_Email," & _
            " Installation_Date," & _
            " Time_Stamp" & _
            ") VALUES (" & _
            " ?Company_CR_Number," & _
            " ?Company_Name_1," & _
            " ?Company_Name_2," & _
            " ?Company_Address_1," & _
            " ?Company_Address_2," & _
            " ?Company_Address_3," & _
            " ?Company_Telephone_Number," & _
            " ?Company_Fax_Number," & _
            " ?Company_GST_Registration_Number," & _
            " ?Declaring_Agent_Indicator," & _
            " ?IBG_Limit," & _
            " ?GST_Relief_Amount," & _
            " ?Cargo_Removal_Duration_Import," & _
            " ?Cargo_Removal_Duration_Export," & _
            " ?GST_Rate," & _
            " ?System_Directory," & _
            " ?Database_Directory," & _
            " ?Communication_Directory," & _
            " ?Third_Party_Software1," & _
            " ?Third_Party_Software1_Directory," & _
            " ?Third_Party_Software2," & _
            " ?Third_Party_Software2_Directory," & _
            " ?Third_Party_Software3," & _
            " ?Third_Party_Software3_Directory," & _
            " ?Contact_Person_Title," & _
            " ?Contact_Person_Name," & _
            " ?Contact_Person_Nationality," & _
            " ?Contact_Person_IC_Number," & _
            " ?Contact_Person_Telephone_Number," & _
            " ?Contact_Person_Handphone_Number," & _
            " ?Contact_Person_Fax_Number," & _
            " ?Contact_Person_Mailbox," & _
            " ?Contact_Person_Email," & _
            " ?Installation_Date," & _
            " ?Time_Stamp" & _
            ")"

        ' This is the MySQL text with @ in place of ?. Each of the three texts lists 35 columns
        ' and 35 placeholders, and all three branches bind 35 parameters.
        Const strInsertSQL As String = _
            "INSERT INTO TTEC_CONFIGURATION_CODE (" & _
            " Company_CR_Number," & _
            " Company_Name_1," & _
            " Company_Name_2," & _
            " Company_Address_1," & _
            " Company_Address_2," & _
            " Company_Address_3," & _
            " Company_Telephone_Number," & _
            " Company_Fax_Number," & _
            " Company_GST_Registration_Number," & _
            " Declaring_Agent_Indicator," & _
            " IBG_Limit," & _
            " GST_Relief_Amount," & _
            " Cargo_Removal_Duration_Import," & _
            " Cargo_Removal_Duration_Export," & _
            " GST_Rate," & _
            " System_Directory," & _
            " Database_Directory," & _
            " Communication_Directory," & _
            " Third_Party_Software1," & _
            " Third_Party_Software1_Directory," & _
            " Third_Party_Software2," & _
            " Third_Party_Software2_Directory," & _
            " Third_Party_Software3," & _
            " Third_Party_Software3_Directory," & _
            " Contact_Person_Title," & _
            " Contact_Person_Name," & _
            " Contact_Person_Nationality," & _
            " Contact_Person_IC_Number," & _
            " Contact_Person_Telephone_Number," & _
            " Contact_Person_Handphone_Number," & _
            " Contact_Person_Fax_Number," & _
            " Contact_Person_Mailbox," & _
            " Contact_Person_Email," & _
            " Installation_Date," & _
            " Time_Stamp" & _
            ") VALUES (" & _
            " @Company_CR_Number," & _
            " @Company_Name_1," & _
            " @Company_Name_2," & _
            " @Company_Address_1," & _
            " @Company_Address_2," & _
            " @Company_Address_3," & _
            " @Company_Telephone_Number," & _
            " @Company_Fax_Number," & _
            " @Company_GST_Registration_Number," & _
            " @Declaring_Agent_Indicator," & _
            " @IBG_Limit," & _
            " @GST_Relief_Amount," & _
            " @Cargo_Removal_Duration_Import," & _
            " @Cargo_Removal_Duration_Export," & _
            " @GST_Rate," & _
            " @System_Directory," & _
            " @Database_Directory," & _
            " @Communication_Directory," & _
            " @Third_Party_Software1," & _
            " @Third_Party_Software1_Directory," & _
            " @Third_Party_Software2," & _
            " @Third_Party_Software2_Directory," & _
            " @Third_Party_Software3," & _
            " @Third_Party_Software3_Directory," & _
            " @Contact_Person_Title," & _
            " @Contact_Person_Name," & _
            " @Contact_Person_Nationality," & _
            " @Contact_Person_IC_Number," & _
            " @Contact_Person_Telephone_Number," & _
            " @Contact_Person_Handphone_Number," & _
            " @Contact_Person_Fax_Number," & _
            " @Contact_Person_Mailbox," & _
            " @Contact_Person_Email," & _
            " @Installation_Date," & _
            " @Time_Stamp" & _
            ")"

        Const strInsertSQLite As String = _
            "INSERT INTO TTEC_CONFIGURATION_CODE (" & _
            " Company_CR_Number," & _
            " Company_Name_1," & _
            " Company_Name_2," & _
            " Company_Address_1," & _
            " Company_Address_2," & _
            " Company_Address_3," & _
            " Company_Telephone_Number," & _
            " Company_Fax_Number," & _
            " Company_GST_Registration_Number," & _
            " Declaring_Agent_Indicator," & _
            " IBG_Limit," & _
            " GST_Relief_Amount," & _
            " Cargo_Removal_Duration_Import," & _
            " Cargo_Removal_Duration_Export," & _
            " GST_Rate," & _
            " System_Directory," & _
            " Database_Directory," & _
            " Communication_Directory," & _
            " Third_Party_Software1," & _
            " Third_Party_Software1_Directory," & _
            " Third_Party_Software2," & _
            " Third_Party_Software2_Directory," & _
            " Third_Party_Software3," & _
            " Third_Party_Software3_Directory," & _
            " Contact_Person_Title," & _
            " Contact_Person_Name," & _
            " Contact_Person_Nationality," & _
            " Contact_Person_IC_Number," & _
            " Contact_Person_Telephone_Number," & _
            " Contact_Person_Handphone_Number," & _
            " Contact_Person_Fax_Number," & _
            " Contact_Person_Mailbox," & _
            " Contact_Person_Email," & _
            " Installation_Date," & _
            " Time_Stamp" & _
            ") VALUES (" & _
            " @Company_CR_Number," & _
            " @Company_Name_1," & _
            " @Company_Name_2," & _
            " @Company_Address_1," & _
            " @Company_Address_2," & _
            " @Company_Address_3," & _
            " @Company_Telephone_Number," & _
            " @Company_Fax_Number," & _
            " @Company_GST_Registration_Number," & _
            " @Declaring_Agent_Indicator," & _
            " @IBG_Limit," & _
            " @GST_Relief_Amount," & _
            " @Cargo_Removal_Duration_Import," & _
            " @Cargo_Removal_Duration_Export," & _
            " @GST_Rate," & _
            " @System_Directory," & _
            " @Database_Directory," & _
            " @Communication_Directory," & _
            " @Third_Party_Software1," & _
            " @Third_Party_Software1_Directory," & _
            " @Third_Party_Software2," & _
            " @Third_Party_Software2_Directory," & _
            " @Third_Party_Software3," & _
            " @Third_Party_Software3_Directory," & _
            " @Contact_Person_Title," & _
            " @Contact_Person_Name," & _
            " @Contact_Person_Nationality," & _
            " @Contact_Person_IC_Number," & _
            " @Contact_Person_Telephone_Number," & _
            " @Contact_Person_Handphone_Number," & _
            " @Contact_Person_Fax_Number," & _
            " @Contact_Person_Mailbox," & _
            " @Contact_Person_Email," & _
            " @Installation_Date," & _
            " @Time_Stamp" & _
            ")"

        ' The type is read before the field copy below, but the copy runs whatever the type is.
        ' Even the Case Else path leaves this instance holding the new values although nothing is
        ' written.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' Values are copied into the public fields before binding, so this instance keeps the last
        ' values written and GetBusinessRules checks those. Save itself never calls
        ' GetBusinessRules.
        CompanyCRNumber = sConfiguration.CompanyCRNumber
        CompanyName1 = sConfiguration.CompanyName1
        CompanyName2 = sConfiguration.CompanyName2
        CompanyAddress1 = sConfiguration.CompanyAddress1
        CompanyAddress2 = sConfiguration.CompanyAddress2
        CompanyAddress3 = sConfiguration.CompanyAddress3
        CompanyTelephoneNumber = sConfiguration.CompanyTelephoneNumber
        CompanyFaxNumber = sConfiguration.CompanyFaxNumber
        CompanyGSTRegistrationNumber = sConfiguration.CompanyGSTRegistrationNumber
        DeclaringAgentIndicator = sConfiguration.DeclaringAgentIndicator
        IBGLimit = sConfiguration.IBGLimit
        GSTReliefAmount = sConfiguration.GSTReliefAmount
        GSTRate = sConfiguration.GSTRate
        CargoRemovalDurationImport = sConfiguration.CargoRemovalDurationImport
        CargoRemovalDurationExport = sConfiguration.CargoRemovalDurationExport
        SystemDirectory = sConfiguration.SystemDirectory
        DatabaseDirectory = sConfiguration.DatabaseDirectory
        CommunicationDirectory = sConfiguration.CommunicationDirectory
        ThirdPartySoftware1 = sConfiguration.ThirdPartySoftware1
        ThirdPartySoftware1Directory = sConfiguration.ThirdPartySoftware1Directory
        ThirdPartySoftware2 = sConfiguration.ThirdPartySoftware2
        ThirdPartySoftware2Directory = sConfiguration.ThirdPartySoftware2Directory
        ThirdPartySoftware3 = sConfiguration.ThirdPartySoftware3
        ThirdPartySoftware3Directory = sConfiguration.ThirdPartySoftware3Directory
        ContactPersonTitle = sConfiguration.ContactPersonTitle
        ContactPersonName = sConfiguration.ContactPersonName
        ContactPersonNationality = sConfiguration.ContactPersonNationality
        ContactPersonICNumber = sConfiguration.ContactPersonICNumber
        ContactPersonTelephoneNumber = sConfiguration.ContactPersonTelephoneNumber
        ContactPersonHandphoneNumber = sConfiguration.ContactPersonHandphoneNumber
        ContactPersonFaxNumber = sConfiguration.ContactPersonFaxNumber
        ContactPersonMailbox = sConfiguration.ContactPersonMailbox
        ContactPersonEmail = sConfiguration.ContactPersonEmail
        ' The sentinel checks below compare this field with CalnoRixConstant.MinDate. To store
        ' NULL, the caller must pass exactly that value, and any other date is treated as a real
        ' installation date.
        InstallationDate = sConfiguration.InstallationDate
        ' TimeStamp is copied for completeness only. The statement always binds Now to Time_Stamp.
        TimeStamp = sConfiguration.TimeStamp

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandText = strInsertProc
                        ' MySQL parameters are matched to the ?-placeholders by name, so these Add
                        ' calls do not have to follow the column order.
                        .Parameters.Add("?Company_CR_Number", CompanyCRNumber)
                        ' Save does not trim or normalise strings, so trailing spaces from an
                        ' input form are stored. They are removed only when LoadRecord reads the
                        ' row back.
                        .Parameters.Add("?Company_Name_1", CompanyName1)
                        .Parameters.Add("?Company_Name_2", CompanyName2)
                        .Parameters.Add("?Company_Address_1", CompanyAddress1)
                        .Parameters.Add("?Company_Address_2", CompanyAddress2)
                        .Parameters.Add("?Company_Address_3", CompanyAddress3)
                        .Parameters.Add("?Company_Telephone_Number", CompanyTelephoneNumber)
                        .Parameters.Add("?Company_Fax_Number", CompanyFaxNumber)
                        .Parameters.Add("?Company_GST_Registration_Number", CompanyGSTRegistrationNumber)
                        .Parameters.Add("?Declaring_Agent_Indicator", DeclaringAgentIndicator)
                        ' The Double is sent as a floating-point value. If the column has a fixed
                        ' decimal scale, the server rounds the value to that scale when storing
                        ' it.
                        .Parameters.Add("?IBG_Limit", IBGLimit)
                        .Parameters.Add("?GST_Relief_Amount", GSTReliefAmount)
                        .Parameters.Add("?GST_Rate", GSTRate)
                        .Parameters.Add("?Cargo_Removal_Duration_Import", CargoRemovalDurationImport)
                        .Parameters.Add("?Cargo_Removal_Duration_Export", CargoRemovalDurationExport)
                        .Parameters.Add("?System_Directory", SystemDirectory)
                        .Parameters.Add("?Database_Directory", DatabaseDirectory)
                        .Parameters.Add("?Communication_Directory", CommunicationDirectory)
                        .Parameters.Add("?Third_Party_Software1", ThirdPartySoftware1)
                        .Parameters.Add("?Third_Party_Software1_Directory", ThirdPartySoftware1Directory)
                        .Parameters.Add("?Third_Party_Software2", ThirdPartySoftware2)
                        .Parameters.Add("?Third_Party_Software2_Directory", ThirdPartySoftware2Directory)
                        .Parameters.Add("?Third_Party_Software3", ThirdPartySoftware3)
                        .Parameters.Add("?Third_Party_Software3_Directory", ThirdPartySoftware3Directory)
                        .Parameters.Add("?Contact_Person_Title", ContactPersonTitle)
                        .Parameters.Add("?Contact_Person_Name", ContactPersonName)
                        .Parameters.Add("?Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.Add("?Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.Add("?Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.Add("?Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.Add("?Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.Add("?Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.Add("?Contact_Person_Email", ContactPersonEmail)
                        ' MinDate means "no installation date" and is written as NULL. LoadRecord
                        ' reads that NULL back as MinDate.
                        If InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Installation_Date", DBNull.Value)
                        Else
                            ' Any other date is sent as given, including its time of day. How much
                            ' of it is kept depends on the column's type.
                            .Parameters.Add("?Installation_Date", InstallationDate)
                        End If
                        ' Time_Stamp is always the local clock at the moment of writing, and the
                        ' TimeStamp copied above is never bound. Now carries no time-zone offset,
                        ' so rows written from machines in different zones cannot be compared
                        ' directly.
                        .Parameters.Add("?Time_Stamp", Now)
                        ' If the table has a unique key on Company_CR_Number, a second Save for
                        ' the same number fails here with a MySqlException that goes to the
                        ' caller. Without such a key, a second row is added.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    Throw (myException)
                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConn)
                Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strInsertSQL
                        ' SqlClient does not send a parameter whose Value is Nothing, and SQL
                        ' Server then reports it as not supplied. Every string field must
                        ' therefore hold at least "" when this branch runs. A structure filled by
                        ' LoadRecord always meets this, because Convert.ToString never yields
                        ' Nothing.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@Company_Telephone_Number", CompanyTelephoneNumber)
                        .Parameters.AddWithValue("@Company_Fax_Number", CompanyFaxNumber)
                        .Parameters.AddWithValue("@Company_GST_Registration_Number", CompanyGSTRegistrationNumber)
                        .Parameters.AddWithValue("@Declaring_Agent_Indicator", DeclaringAgentIndicator)
                        ' AddWithValue maps each .NET type to an SQL type: Integer goes as int and
                        ' Double as float, whatever the column's declared type.
                        .Parameters.AddWithValue("@IBG_Limit", IBGLimit)
                        .Parameters.AddWithValue("@GST_Relief_Amount", GSTReliefAmount)
                        .Parameters.AddWithValue("@GST_Rate", GSTRate)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Import", CargoRemovalDurationImport)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Export", CargoRemovalDurationExport)
                        .Parameters.AddWithValue("@System_Directory", SystemDirectory)
                        .Parameters.AddWithValue("@Database_Directory", DatabaseDirectory)
                        .Parameters.AddWithValue("@Communication_Directory", CommunicationDirectory)
                        .Parameters.AddWithValue("@Third_Party_Software1", ThirdPartySoftware1)
                        .Parameters.AddWithValue("@Third_Party_Software1_Directory", ThirdPartySoftware1Directory)
                        .Parameters.AddWithValue("@Third_Party_Software2", ThirdPartySoftware2)
                        .Parameters.AddWithValue("@Third_Party_Software2_Directory", ThirdPartySoftware2Directory)
                        .Parameters.AddWithValue("@Third_Party_Software3", ThirdPartySoftware3)
                        .Parameters.AddWithValue("@Third_Party_Software3_Directory", ThirdPartySoftware3Directory)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name", ContactPersonName)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        ' The same MinDate-to-NULL rule as in the MySQL branch.
                        If InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            ' DBNull.Value, unlike Nothing, makes SqlClient send an explicit NULL
                            ' rather than leave the parameter unsent.
                            .Parameters.AddWithValue("@Installation_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Installation_Date", Now)
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Now)
                        ' A key or NOT NULL violation surfaces here as a SqlException with its own
                        ' error number. The catch turns that number into a message through
                        ' GetXMLMessage.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SqlClient.SqlException
                    ' A failed insert is shown and logged, then Save returns normally. The caller
                    ' is not told that no row was added.
                    mstrErrorMessage = ""

                    'Save the error to log.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Configuration - Database SQL General Error.  Error has been logged.", _
                            "Save Configuration")
                    Else
                        MessageBox.Show("Configuration - " & mstrErrorMessage, "Save Configuration")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim objCommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strInsertSQLite
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@Company_Telephone_Number", CompanyTelephoneNumber)
                        .Parameters.AddWithValue("@Company_Fax_Number", CompanyFaxNumber)
                        .Parameters.AddWithValue("@Company_GST_Registration_Number", CompanyGSTRegistrationNumber)
                        .Parameters.AddWithValue("@Declaring_Agent_Indicator", DeclaringAgentIndicator)
                        ' SQLite converts a bound value to suit the column's declared affinity. A
                        ' Double of 5.0 sent to an INTEGER-affinity column is stored as the
                        ' integer 5, while 5.5 stays a real number.
                        .Parameters.AddWithValue("@IBG_Limit", IBGLimit)
                        .Parameters.AddWithValue("@GST_Relief_Amount", GSTReliefAmount)
                        .Parameters.AddWithValue("@GST_Rate", GSTRate)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Import", CargoRemovalDurationImport)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Export", CargoRemovalDurationExport)
                        .Parameters.AddWithValue("@System_Directory", SystemDirectory)
                        .Parameters.AddWithValue("@Database_Directory", DatabaseDirectory)
                        .Parameters.AddWithValue("@Communication_Directory", CommunicationDirectory)
                        .Parameters.AddWithValue("@Third_Party_Software1", ThirdPartySoftware1)
                        .Parameters.AddWithValue("@Third_Party_Software1_Directory", ThirdPartySoftware1Directory)
                        .Parameters.AddWithValue("@Third_Party_Software2", ThirdPartySoftware2)
                        .Parameters.AddWithValue("@Third_Party_Software2_Directory", ThirdPartySoftware2Directory)
                        .Parameters.AddWithValue("@Third_Party_Software3", ThirdPartySoftware3)
                        .Parameters.AddWithValue("@Third_Party_Software3_Directory", ThirdPartySoftware3Directory)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name", ContactPersonName)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        If InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Installation_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Installation_Date", Now)
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Now)
                        ' SQLite runs this statement in its own implicit transaction, so the
                        ' insert is committed as soon as the call returns.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SQLite.SQLiteException
                    ' SQLite failures are shown and logged without being rethrown. Save returns as
                    ' if it had completed.
                    MessageBox.Show("Configuration - " & myException.Message, _
                        "Save Configuration")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try

            ' Nothing is inserted for an unrecognised database type.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' This overwrites every column except Company_CR_Number on the row whose CR number equals
    ''' sConfiguration.CompanyCRNumber. The CR number itself cannot be changed this way. Moving a
    ''' record to a new CR number needs Delete followed by Save. If no row matches, zero rows change
    ''' and nothing reports it.
    ''' </summary>
    Public Sub Update(ByVal sConfiguration As structConfiguration, ByRef strCompanyCRNumber As String) Implements Interfaces.IConfiguration.Update
        ' Company_CR_Number appears only in the WHERE clause, so it selects the row and is never
        ' overwritten. It is bound last below, which is fine because binding is by name.
        Const strUpdateProc As String = _
            "UPDATE TTEC_CONFIGURATION_CODE SET" & _
            " Company_Name_1 = ?Company_Name_1," & _
            " Company_Name_2 = ?Company_Name_2," & _
            " Company_Address_1 = ?Company_Address_1," & _
            " Company_Address_2 = ?Company_Address_2," & _
            " Company_Address_3 = ?Company_Address_3," & _
            " Company_Telephone_Number = ?Company_Telephone_Number," & _
            " Company_Fax_Number = ?Company_Fax_Number," & _
            " Company_GST_Registration_Number = ?Company_GST_Registration_Number," & _
            " Declaring_Agent_Indicator = ?Declaring_Agent_Indicator," & _
            " IBG_Limit = ?IBG_Limit," & _
            " GST_Rate = ?GST_Rate," & _
            " GST_Relief_Amount = ?GST_Relief_Amount," & _
            " Cargo_Removal_Duration_Import = ?Cargo_Removal_Duration_Import," & _
            " Cargo_Removal_Duration_Export = ?Cargo_Removal_Duration_Export," & _
            " System_Directory = ?System_Directory," & _
            " Database_Directory = ?Database_Directory," & _
            " Communication_Directory = ?Communication_Directory," & _
            " Third_Party_Software1 = ?Third_Party_Software1," & _
            " Third_Party_Software1_Directory = ?Third_Party_Software1_Directory," & _
            " Third_Party_Software2 = ?Third_Party_Software2," & _
            " Third_Party_Software2_Directory = ?Third_Party_Software2_Directory," & _
            " Third_Party_Software3 = ?Third_Party_Software3," & _
            " Third_Party_Software3_Directory = ?Third_Party_Software3_Directory," & _
            " Contact_Person_Title = ?Contact_Person_Title," & _
            " Contact_Person_Name = ?Contact_Person_Name," & _
            " Contact_Person_Nationality = ?Contact_Person_Nationality," & _
            " Contact_Person_IC_Number = ?Contact_Person_IC_Number," & _
            " Contact_Person_Telephone_Number = ?Contact_Person_Telephone_Number," & _
            " Contact_Person_Handphone_Number = ?Contact_Person_Handphone_Number," & _
            " Contact_Person_Fax_Number = ?Contact_Person_Fax_Number," & _
            " Contact_Person_Mailbox = ?Contact_Person_Mailbox," & _
            " Contact_Person_Email = ?Contact_Person_Email," & _
            " Installation_Date = ?Installation_Date," & _
            " Time_Stamp = ?Time_Stamp" & _
            " WHERE (Company_CR_Number = ?Company_CR_Number)"

        ' This SET list puts GST_Rate before GST_Relief_Amount, while the INSERT lists it after
        ' the durations. Each statement binds by name, so the two lists do not need the same
        ' order.
        Const strUpdateSQL As String = _
            "UPDATE TTEC_CONFIGURATION_CODE SET" & _
            " Company_Name_1 = @Company_Name_1," & _
            " Company_Name_2 = @Company_Name_2," & _
            " Company_Address_1 = @Company_Address_1," & _
            " Company_Address_2 = @Company_Address_2," & _
            " Company_Address_3 = @Company_Address_3," & _
            " Company_Telephone_Number = @Company_Telephone_Number," & _
            " Company_Fax_Number = @Company_Fax_Number," & _
            " Company_GST_Registration_Number = @Company_GST_Registration_Number," & _
            " Declaring_Agent_Indicator = @Declaring_Agent_Indicator," & _
            " IBG_Limit = @IBG_Limit," & _
            " GST_Rate = @GST_Rate," & _
            " GST_Relief_Amount = @GST_Relief_Amount," & _
            " Cargo_Removal_Duration_Import = @Cargo_Removal_Duration_Import," & _
            " Cargo_Removal_Duration_Export = @Cargo_Removal_Duration_Export," & _
            " System_Directory = @System_Directory," & _
            " Database_Directory = @Database_Directory," & _
            " Communication_Directory = @Communication_Directory," & _
            " Third_Party_Software1 = @Third_Party_Software1," & _
            " Third_Party_Software1_Directory = @Third_Party_Software1_Directory," & _
            " Third_Party_Software2 = @Third_Party_Software2," & _
            " Third_Party_Software2_Directory = @Third_Party_Software2_Directory," & _
            " Third_Party_Software3 = @Third_Party_Software3," & _
            " Third_Party_Software3_Directory = @Third_Party_Software3_Directory," & _
            " Contact_Person_Title = @Contact_Person_Title," & _
            " Contact_Person_Name = @Contact_Person_Name," & _
            " Contact_Person_Nationality = @Contact_Person_Nationality," & _
            " Contact_Person_IC_Number = @Contact_Person_IC_Number," & _
            " Contact_Person_Telephone_Number = @Contact_Person_Telephone_Number," & _
            " Contact_Person_Handphone_Number = @Contact_Person_Handphone_Number," & _
            " Contact_Person_Fax_Number = @Contact_Person_Fax_Number," & _
            " Contact_Person_Mailbox = @Contact_Person_Mailbox," & _
            " Contact_Person_Email = @Contact_Person_Email," & _
            " Installation_Date = @Installation_Date," & _
            " Time_Stamp = @Time_Stamp" & _
            " WHERE (Company_CR_Number = @Company_CR_Number)"

        Const strUpdateSQLite As String = _
           "UPDATE TTEC_CONFIGURATION_CODE SET" & _
           " Company_Name_1 = @Company_Name_1," & _
           " Company_Name_2 = @Company_Name_2," & _
           " Company_Address_1 = @Company_Address_1," & _
           " Company_Address_2 = @Company_Address_2," & _
           " Company_Address_3 = @Company_Address_3," & _
           " Company_Telephone_Number = @Company_Telephone_Number," & _
           " Company_Fax_Number = @Company_Fax_Number," & _
           " Company_GST_Registration_Number = @Company_GST_Registration_Number," & _
           " Declaring_Agent_Indicator = @Declaring_Agent_Indicator," & _
           " IBG_Limit = @IBG_Limit," & _
           " GST_Rate = @GST_Rate," & _
           " GST_Relief_Amount = @GST_Relief_Amount," & _
           " Cargo_Removal_Duration_Import = @Cargo_Removal_Duration_Import," & _
           " Cargo_Removal_Duration_Export = @Cargo_Removal_Duration_Export," & _
           " System_Directory = @System_Directory," & _
           " Database_Directory = @Database_Directory," & _
           " Communication_Directory = @Communication_Directory," & _
           " Third_Party_Software1 = @Third_Party_Software1," & _
           " Third_Party_Software1_Directory = @Third_Party_Software1_Directory," & _
           " Third_Party_Software2 = @Third_Party_Software2," & _
           " Third_Party_Software2_Directory = @Third_Party_Software2_Directory," & _
           " Third_Party_Software3 = @Third_Party_Software3," & _
           " Third_Party_Software3_Directory = @Third_Party_Software3_Directory," & _
           " Contact_Person_Title = @Contact_Person_Title," & _
           " Contact_Person_Name = @Contact_Person_Name," & _
           " Contact_Person_Nationality = @Contact_Person_Nationality," & _
           " Contact_Person_IC_Number = @Contact_Person_IC_Number," & _
           " Contact_Person_Telephone_Number = @Contact_Person_Telephone_Number," & _
           " Contact_Person_Handphone_Number = @Contact_Person_Handphone_Number," & _
           " Contact_Person_Fax_Number = @Contact_Person_Fax_Number," & _
           " Contact_Person_Mailbox = @Contact_Person_Mailbox," & _
           " Contact_Person_Email = @Contact_Person_Email," & _
           " Installation_Date = @Installation_Date," & _
           " Time_Stamp = @Time_Stamp" & _
           " WHERE (Company_CR_Number = @Company_CR_Number)"

        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' The same copy into the public fields as in Save. After Update, GetBusinessRules checks
        ' the values just written.
        CompanyCRNumber = sConfiguration.CompanyCRNumber
        CompanyName1 = sConfiguration.CompanyName1
        CompanyName2 = sConfiguration.CompanyName2
        CompanyAddress1 = sConfiguration.CompanyAddress1
        CompanyAddress2 = sConfiguration.CompanyAddress2
        CompanyAddress3 = sConfiguration.CompanyAddress3
        CompanyTelephoneNumber = sConfiguration.CompanyTelephoneNumber
        CompanyFaxNumber = sConfiguration.CompanyFaxNumber
        CompanyGSTRegistrationNumber = sConfiguration.CompanyGSTRegistrationNumber
        DeclaringAgentIndicator = sConfiguration.DeclaringAgentIndicator
        IBGLimit = sConfiguration.IBGLimit
        GSTReliefAmount = sConfiguration.GSTReliefAmount
        GSTRate = sConfiguration.GSTRate
        CargoRemovalDurationImport = sConfiguration.CargoRemovalDurationImport
        CargoRemovalDurationExport = sConfiguration.CargoRemovalDurationExport
        SystemDirectory = sConfiguration.SystemDirectory
        DatabaseDirectory = sConfiguration.DatabaseDirectory
        CommunicationDirectory = sConfiguration.CommunicationDirectory
        ThirdPartySoftware1 = sConfiguration.ThirdPartySoftware1
        ThirdPartySoftware1Directory = sConfiguration.ThirdPartySoftware1Directory
        ThirdPartySoftware2 = sConfiguration.ThirdPartySoftware2
        ThirdPartySoftware2Directory = sConfiguration.ThirdPartySoftware2Directory
        ThirdPartySoftware3 = sConfiguration.ThirdPartySoftware3
        ThirdPartySoftware3Directory = sConfiguration.ThirdPartySoftware3Directory
        ContactPersonTitle = sConfiguration.ContactPersonTitle
        ContactPersonName = sConfiguration.ContactPersonName
        ContactPersonNationality = sConfiguration.ContactPersonNationality
        ContactPersonICNumber = sConfiguration.ContactPersonICNumber
        ContactPersonTelephoneNumber = sConfiguration.ContactPersonTelephoneNumber
        ContactPersonHandphoneNumber = sConfiguration.ContactPersonHandphoneNumber
        ContactPersonFaxNumber = sConfiguration.ContactPersonFaxNumber
        ContactPersonMailbox = sConfiguration.ContactPersonMailbox
        ContactPersonEmail = sConfiguration.ContactPersonEmail
        InstallationDate = sConfiguration.InstallationDate
        TimeStamp = sConfiguration.TimeStamp

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCommand As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandText = strUpdateProc
                        ' Parameters are matched by name. The Add order follows the SET list only
                        ' for readability.
                        .Parameters.Add("?Company_Name_1", CompanyName1)
                        .Parameters.Add("?Company_Name_2", CompanyName2)
                        .Parameters.Add("?Company_Address_1", CompanyAddress1)
                        .Parameters.Add("?Company_Address_2", CompanyAddress2)
                        .Parameters.Add("?Company_Address_3", CompanyAddress3)
                        .Parameters.Add("?Company_Telephone_Number", CompanyTelephoneNumber)
                        .Parameters.Add("?Company_Fax_Number", CompanyFaxNumber)
                        .Parameters.Add("?Company_GST_Registration_Number", CompanyGSTRegistrationNumber)
                        .Parameters.Add("?Declaring_Agent_Indicator", DeclaringAgentIndicator)
                        .Parameters.Add("?IBG_Limit", IBGLimit)
                        .Parameters.Add("?GST_Rate", GSTRate)
                        .Parameters.Add("?GST_Relief_Amount", GSTReliefAmount)
                        .Parameters.Add("?Cargo_Removal_Duration_Import", CargoRemovalDurationImport)
                        .Parameters.Add("?Cargo_Removal_Duration_Export", CargoRemovalDurationExport)
                        .Parameters.Add("?System_Directory", SystemDirectory)
                        .Parameters.Add("?Database_Directory", DatabaseDirectory)
                        .Parameters.Add("?Communication_Directory", CommunicationDirectory)
                        .Parameters.Add("?Third_Party_Software1", ThirdPartySoftware1)
                        .Parameters.Add("?Third_Party_Software1_Directory", ThirdPartySoftware1Directory)
                        .Parameters.Add("?Third_Party_Software2", ThirdPartySoftware2)
                        .Parameters.Add("?Third_Party_Software2_Directory", ThirdPartySoftware2Directory)
                        .Parameters.Add("?Third_Party_Software3", ThirdPartySoftware3)
                        .Parameters.Add("?Third_Party_Software3_Directory", ThirdPartySoftware3Directory)
                        .Parameters.Add("?Contact_Person_Title", ContactPersonTitle)
                        .Parameters.Add("?Contact_Person_Name", ContactPersonName)
                        .Parameters.Add("?Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.Add("?Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.Add("?Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.Add("?Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.Add("?Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.Add("?Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.Add("?Contact_Person_Email", ContactPersonEmail)
                        ' MinDate is written as NULL. Any other date is written as given, so an
                        ' update keeps the installation date carried in the structure.
                        If InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Installation_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Installation_Date", InstallationDate)
                        End If
                        ' Time_Stamp is refreshed from the local clock on every update, whatever
                        ' the structure holds.
                        .Parameters.Add("?Time_Stamp", Now)
                        ' This is the key parameter. It selects the row to change and is not part
                        ' of SET.
                        .Parameters.Add("?Company_CR_Number", CompanyCRNumber)
                        ' The row count is discarded, so an Update whose CR number matches nothing
                        ' looks like success. To choose between Save and Update, a caller can
                        ' first test for the row with LoadRecord.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    Throw (myException)
                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConn)
                Dim objCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strUpdateSQL
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@Company_Telephone_Number", CompanyTelephoneNumber)
                        .Parameters.AddWithValue("@Company_Fax_Number", CompanyFaxNumber)
                        .Parameters.AddWithValue("@Company_GST_Registration_Number", CompanyGSTRegistrationNumber)
                        .Parameters.AddWithValue("@Declaring_Agent_Indicator", DeclaringAgentIndicator)
                        .Parameters.AddWithValue("@IBG_Limit", IBGLimit)
                        .Parameters.AddWithValue("@GST_Rate", GSTRate)
                        .Parameters.AddWithValue("@GST_Relief_Amount", GSTReliefAmount)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Import", CargoRemovalDurationImport)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Export", CargoRemovalDurationExport)
                        .Parameters.AddWithValue("@System_Directory", SystemDirectory)
                        .Parameters.AddWithValue("@Database_Directory", DatabaseDirectory)
                        .Parameters.AddWithValue("@Communication_Directory", CommunicationDirectory)
                        .Parameters.AddWithValue("@Third_Party_Software1", ThirdPartySoftware1)
                        .Parameters.AddWithValue("@Third_Party_Software1_Directory", ThirdPartySoftware1Directory)
                        .Parameters.AddWithValue("@Third_Party_Software2", ThirdPartySoftware2)
                        .Parameters.AddWithValue("@Third_Party_Software2_Directory", ThirdPartySoftware2Directory)
                        .Parameters.AddWithValue("@Third_Party_Software3", ThirdPartySoftware3)
                        .Parameters.AddWithValue("@Third_Party_Software3_Directory", ThirdPartySoftware3Directory)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name", ContactPersonName)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        ' The same MinDate-to-NULL rule. Any other date is stored unchanged.
                        If InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Installation_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Installation_Date", InstallationDate)
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Now)
                        ' The key parameter. Without it, SQL Server reports @Company_CR_Number as
                        ' not supplied.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        ' If several rows share the CR number, all of them receive the same
                        ' values, because nothing limits the UPDATE to one row.
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SqlClient.SqlException
                    ' A failed update is shown and logged, then Update returns normally. The
                    ' caller is not told the row was left unchanged.
                    mstrErrorMessage = ""

                    'Save the error to log.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Configuration - Database SQL General Error.  Error has been logged.", _
                            "Update Configuration")
                    Else
                        MessageBox.Show("Configuration - " & mstrErrorMessage, "Update Configuration")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConn)
                Dim objCommand As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Try
                    conn.Open()
                    With objCommand
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = strUpdateSQLite
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@Company_Telephone_Number", CompanyTelephoneNumber)
                        .Parameters.AddWithValue("@Company_Fax_Number", CompanyFaxNumber)
                        .Parameters.AddWithValue("@Company_GST_Registration_Number", CompanyGSTRegistrationNumber)
                        .Parameters.AddWithValue("@Declaring_Agent_Indicator", DeclaringAgentIndicator)
                        .Parameters.AddWithValue("@IBG_Limit", IBGLimit)
                        .Parameters.AddWithValue("@GST_Rate", GSTRate)
                        .Parameters.AddWithValue("@GST_Relief_Amount", GSTReliefAmount)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Import", CargoRemovalDurationImport)
                        .Parameters.AddWithValue("@Cargo_Removal_Duration_Export", CargoRemovalDurationExport)
                        .Parameters.AddWithValue("@System_Directory", SystemDirectory)
                        .Parameters.AddWithValue("@Database_Directory", DatabaseDirectory)
                        .Parameters.AddWithValue("@Communication_Directory", CommunicationDirectory)
                        .Parameters.AddWithValue("@Third_Party_Software1", ThirdPartySoftware1)
                        .Parameters.AddWithValue("@Third_Party_Software1_Directory", ThirdPartySoftware1Directory)
                        .Parameters.AddWithValue("@Third_Party_Software2", ThirdPartySoftware2)
                        .Parameters.AddWithValue("@Third_Party_Software2_Directory", ThirdPartySoftware2Directory)
                        .Parameters.AddWithValue("@Third_Party_Software3", ThirdPartySoftware3)
                        .Parameters.AddWithValue("@Third_Party_Software3_Directory", ThirdPartySoftware3Directory)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name", ContactPersonName)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        If InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Installation_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Installation_Date", InstallationDate)
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Now)
                        ' Under SQLite's default BINARY collation the WHERE match is exact. If the
                        ' stored number is "AB1 " with a trailing space, LoadRecord returns "AB1",
                        ' and updating with that structure changes zero rows.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .ExecuteNonQuery()
                    End With

                    objCommand = Nothing
                    conn.Close()

                Catch myException As SQLite.SQLiteException
                    ' SQLite failures are shown and logged without being rethrown, so Update
                    ' returns normally.
                    MessageBox.Show("Configuration - " & myException.Message, _
                        "Update Configuration")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)

                Catch myException As Exception
                    Throw (myException)
                Finally
                    conn.Close()
                End Try

            ' Nothing is updated for an unrecognised database type.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

End Class
