' Reads and writes the rows of TTEC_CURRENCY_EXCHANGE_RATE_CODE on whichever engine the
' configuration names: MySQL, SQL Server or SQLite. Each public method follows the same path. It
' asks getDatabaseType for the engine name, takes that engine's connection string from
' getConnString, opens a new connection, binds its parameters and runs one statement. It then
' returns a DataSet, maps the first row into a structCurrencyExchangeRate, or returns nothing.
' Save and Update first copy their struct into the public fields of the instance, and
' GetBusinessRules validates those same fields, so the state carried between calls is that last
' copied record and the last looked-up error text. Errors are treated differently per engine: most
' MySQL branches rethrow, while SQL Server and SQLite errors are mostly shown in a message box and
' the method then returns normally.
Imports System.Configuration
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities.CalnoRixMessage
Imports CalnoRix.Utilities.CalnoRixConstant
Imports TradEConnectShared.Interfaces
''' <summary>
''' This data component serves TTEC_CURRENCY_EXCHANGE_RATE_CODE. Every method reads the configured
''' database type and runs the same statement in the MySQL, SQL Server Express or SQLite dialect, so
''' a change to one branch has to be repeated in the other two. Inheriting MarshalByRefObject lets a
''' caller in another application domain hold a proxy to an instance rather than a copy.
''' </summary>
Public Class CurrencyExchangeRateDC
    Inherits MarshalByRefObject
    Implements ICurrencyExchangeRate
    ''' <summary>
    ''' Holds the text looked up for the last SQL Server error. It is reset before each lookup, so
    ''' it carries no meaning between calls.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    Dim mobjBusErr As BusinessErrors
    Dim mobjVal As Validation

    ''' <summary>
    ''' Save and Update overwrite these public fields from the struct passed in. GetBusinessRules
    ''' inspects this same instance, so its result reflects the record last copied in.
    ''' </summary>
    <DisplayName("Issue Date")> _
    Public IssueDate As Date

    ''' <summary>
    ''' Save writes a StartDate equal to MinDate() as NULL and any other value with its full time of
    ''' day. Later exact-match reads such as LoadOldProxy must supply that same time to find the row
    ''' again.
    ''' </summary>
    <DisplayName("Start Date")> _
    Public StartDate As Date

    ''' <summary>
    ''' LoadCurrentProxy and LoadOldListProxy filter on the End_Date column this field feeds. They
    ''' compare full timestamps, not calendar days, so the time part stored here decides the exact
    ''' moment a rate drops out of those results.
    ''' </summary>
    <DisplayName("End Date")> _
    Public EndDate As Date

    ''' <summary>
    ''' Save and Update both fill this field from the struct, yet neither writes it to the database,
    ''' because the key comes from their separate strCurrencyCode argument. The field therefore only
    ''' shapes what GetBusinessRules sees, and the two values can disagree without either method
    ''' noticing. No write method here checks the three-character limit itself.
    ''' </summary>
    <DisplayName("Currency Code"), _
    MaxLength(3)> _
    Public CurrencyCode As String

    ''' <summary>
    ''' Written to Currency_Description by both Save and Update. The 35-character limit is declared
    ''' only on this field, and the write methods pass the text through without trimming it.
    ''' </summary>
    <DisplayName("Currency Description"), _
    MaxLength(35)> _
    Public CurrencyDescription As String


    ''' <summary>
    ''' Carries the same 35-character limit as the description and is passed unchanged to
    ''' Country_Code. The MySQL branch of LoadOldListProxy does not select this column, so that
    ''' result has no Country_Code column.
    ''' </summary>
    <DisplayName("Country Code"), _
    MaxLength(35)> _
    Public CountryCode As String

    ''' <summary>
    ''' Kept as Decimal end to end: it is bound as a Decimal on write and read back with
    ''' Convert.ToDecimal. No binary floating-point step comes between save and load, beyond
    ''' whatever rounding the column type applies.
    ''' </summary>
    <DisplayName("Currency Exchange Rate")> _
    Public CurrencyExchangeRate As Decimal

    <DisplayName("Unit Rate")> _
    Public UnitRate As Double

    ''' <summary>
    ''' Update overwrites all five remark columns on every matching row. A caller that wants to keep
    ''' a remark must pass its current text back in rather than leaving the struct field empty.
    ''' </summary>
    <DisplayName("Remarks 1"), _
    MaxLength(70)> _
    Public Remarks1 As String

    <DisplayName("Remarks 2"), _
    MaxLength(70)> _
    Public Remarks2 As String

    <DisplayName("Remarks 3"), _
    MaxLength(70)> _
    Public Remarks3 As String

    <DisplayName("Remarks 4"), _
    MaxLength(70)> _
    Public Remarks4 As String

    ''' <summary>
    ''' LoadRecord always fills the remark fields with strings, empty for NULL columns. A record
    ''' that is loaded and then saved or updated therefore writes empty text, not NULL, into any
    ''' remark that was NULL before.
    ''' </summary>
    <DisplayName("Remarks 5"), _
     MaxLength(70)> _
     Public Remarks5 As String

    ''' <summary>
    ''' Validates the current field values of this instance. On a fresh instance it sees Nothing
    ''' strings and default dates and amounts, so call it after the fields have been set or copied
    ''' in.
    ''' </summary>
    Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements ICurrencyExchangeRate.GetBusinessRules
        ' Me is passed whole, so Validation.GetBusinessRules receives the DisplayName and
        ' MaxLength attributes on the public fields above, together with their current values.
        Return Validation.GetBusinessRules(Me)

    End Function

    ''' <summary>
    ''' Removes the rows whose Issue_Date and Currency_Code both equal the arguments. Issue_Date is
    ''' compared with its time of day, so a value that differs by one second matches nothing. No
    ''' matching row is not an error, and the affected-row count is discarded.
    ''' </summary>
    Public Sub Delete(ByVal dteIssueDate As DateTime, ByVal strCurrencyCode As String) Implements ICurrencyExchangeRate.Delete
        ' The connection string and engine name are local to each call. Nothing about the
        ' connection is kept on the instance between calls.
        Dim strConnString As String
        Dim strDatabaseType As String

        ' The engine name is read on every call rather than cached in a field, so a configuration
        ' change takes effect on the next call without a new instance.
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' The returned name must match one of the Case strings exactly, letter case included. Any
        ' other value only shows a message and runs no statement.
        Select Case strDatabaseType
            Case "MySQL"
                ' Variables declared inside a Case block are scoped to that block. That is why
                ' each branch can declare its own myConnection and myCommand of a different
                ' provider type under the same names.
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' A new connection object is built on each call. Connector/NET pools connections
                ' by default unless the connection string turns pooling off, and then Close hands
                ' the physical connection back to the pool instead of ending it. This per-call
                ' pattern therefore does not reconnect to the server every time.
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand

                Try
                    ' Open sits inside the Try, so an unreachable server or a failed login reaches
                    ' the same handlers as a failed statement. The connection and command objects
                    ' are created before the Try, so an exception from a constructor is not caught
                    ' here.
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date = ?Issue_Date" _
                                    & " AND Currency_Code = ?Currency_Code)"

                        ' Connector/NET binds ?-prefixed names. The SQL Server and SQLite branches
                        ' use @ for the same placeholders, and each name must match its
                        ' CommandText.
                        .Parameters.Add("?Issue_Date", dteIssueDate)
                        ' Both values are bound rather than concatenated into the text. A code
                        ' that contains a quote character is compared literally and does not
                        ' change the statement.
                        .Parameters.Add("?Currency_Code", strCurrencyCode)

                        .ExecuteNonQuery()
                    End With

                    ' Setting myCommand to Nothing only drops this local reference and does not
                    ' dispose the command. The Close on the next line is what releases the
                    ' connection.
                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    ' A MySqlException goes back to the caller with its type unchanged. On the
                    ' MySQL path a failure therefore surfaces as an exception, and no message box
                    ' or ErrorDatabase entry is written here.
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            ' The configured name SQLEXPRESS selects the System.Data.SqlClient provider. The
            ' connection string from getConnString decides which SQL Server instance is used.
            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection

                ' getConnString receives the same engine name that chose this branch, so each
                ' engine can be given its own connection string.
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand

                Try
                    ' If Open fails with a SqlException, the message-and-log handler below takes
                    ' it. A caller of this Delete then sees a normal return even though the server
                    ' was never reached.
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' Each statement gets 120 seconds here, while the MySQL branches keep the
                        ' provider default.
                        .CommandTimeout = 120
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date = @Issue_Date" _
                                    & " AND Currency_Code = @Currency_Code)"


                        ' AddWithValue infers the parameter type from the value. A String becomes
                        ' NVarChar, and a DateTime becomes SqlDbType.DateTime, which keeps time
                        ' only to about a three-hundredth of a second. The equality test against
                        ' Issue_Date therefore compares that rounded value.
                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing


                    myConnection.Close()
                Catch myException As SqlException
                    ' The SQL Server error number selects a user message through GetXMLMessage,
                    ' and a blank result falls back to the general text. The exception is shown
                    ' and logged but not rethrown, so the caller sees a normal return after a
                    ' failed statement.
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    ' Trimming first means a lookup that returns only spaces is treated like an
                    ' empty one and falls back to the general text.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Delete Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Delete Currency Exchange Rate")
                    End If
                    ' LogNoPrompt runs only for members of the local Administrators role, and
                    ' under UAC that holds only in an elevated process. The ErrorDatabase logging
                    ' below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ' MessageBox.Show blocks until the user closes the dialog. The ErrorDatabase
                    ' entry is written only after that, and the method does not return while the
                    ' dialog is open.
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    ' Any other exception raised inside the Try goes back to the caller instead of
                    ' being shown, for example one from Open that is not a SqlException.
                    Throw (ex)
                End Try

            ' The SQLite branch uses the System.Data.SQLite provider with the same @ placeholder
            ' names as the SQL Server branch.
            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' System.Data.SQLite creates a missing database file on Open unless the connection
                ' string sets FailIfMissing. A wrong path therefore tends to show up as a
                ' missing-table error from the statement rather than as a connection failure.
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date = @Issue_Date" _
                                    & " AND Currency_Code = @Currency_Code)"


                        ' The provider binds a DateTime in its configured text or numeric date
                        ' format. This equality matches only rows whose Issue_Date was written in
                        ' that same format and with the same time of day.
                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing


                    myConnection.Close()
                Catch myException As SQLiteException
                    ' The SQLite handler shows the provider's own message instead of a lookup,
                    ' then logs the same way as the SQL Server branch. Nothing is rethrown here
                    ' either.
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Delete Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            ' With an unrecognized database type only a message is shown and no statement runs.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Age-based purge. Each dialect computes its own cutoff from the database clock, and the three
    ''' cutoffs are not identical; see each branch.
    ''' </summary>
    Public Sub Delete(ByVal dteIssueDate As DateTime) Implements ICurrencyExchangeRate.Delete
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date < now() - interval 30 DAY)"

                        ' The cutoff is exactly 30 days before the server's now(), time included.
                        ' Run at 10:00, this removes rows issued before 10:00 thirty days earlier.
                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' The SQL Server purge gets 120 seconds. This matters here because one
                        ' statement can remove many rows at once.
                        .CommandTimeout = 120
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date < DATEADD(MONTH, -1, GETDATE()))"

                        ' DATEADD(MONTH, -1, ...) steps back one calendar month and clamps the
                        ' day. From the 31st of a month that follows a 30-day month, the cutoff is
                        ' the 30th, so this branch can keep or drop rows the 30-day rule in the
                        ' other two would not. GETDATE() is the server's local time.
                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing


                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Delete Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Delete Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date < date('now','-30 day'))"

                        ' date('now','-30 day') uses SQLite's UTC clock and yields 'YYYY-MM-DD'
                        ' text with no time part, so the cutoff is midnight UTC thirty days back.
                        ' The comparison with Issue_Date follows SQLite's rules for however that
                        ' column is stored.
                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing


                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Delete Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Removes every row issued strictly before dteIssueDate, time of day included. With
    ''' dteIssueDate at 10:00, a row issued at 09:00 the same day is removed and one issued at 10:00
    ''' is kept. Unlike Delete(DateTime), the cutoff comes from the caller's clock, not the
    ''' database's.
    ''' </summary>
    Public Sub DeleteOldExRate(ByVal dteIssueDate As DateTime) Implements ICurrencyExchangeRate.DeleteOldExRate
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection

                ' Each branch of this method follows the same open, bind, execute and close
                ' sequence as the two Delete overloads. Only the WHERE clause differs: it has a
                ' single bound cutoff taken from the caller.
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date < ?Issue_Date)"

                        ' Worked example: with DateTime.Today, whose time is midnight, every row
                        ' issued before today is removed and every row issued today is kept,
                        ' whatever its time. With DateTime.Now, rows issued earlier today are
                        ' removed as well.
                        .Parameters.Add("?Issue_Date", dteIssueDate)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch ex1 As MySqlException

                Catch ex As Exception

                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date < @Issue_Date)"

                        ' The same three-hundredth-of-a-second rounding of SqlDbType.DateTime
                        ' applies to this cutoff. A row stamped within a few milliseconds of
                        ' dteIssueDate can fall on either side of it.
                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing


                    myConnection.Close()
                Catch ex1 As SqlException

                Catch ex As Exception

                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Build Delete Statement
                        .CommandText = "DELETE FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date < @Issue_Date)"

                        ' System.Data.SQLite writes DateTime values as ISO-8601 text by default,
                        ' and such strings sort in time order. This less-than therefore compares
                        ' as dates when Issue_Date was stored the same way.
                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing


                    myConnection.Close()
                Catch ex1 As SQLiteException

                Catch ex As Exception

                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub


    ''' <summary>
    ''' Returns every row and column of the table in one DataTable. After a caught SQL Server or
    ''' SQLite error, or with an unknown database type, the DataSet may have no tables, so callers
    ''' should check Tables.Count before indexing.
    ''' </summary>
    Function LoadProxy() As DataSet Implements ICurrencyExchangeRate.LoadProxy
        ' The DataSet is created before dispatch. Every path that does not throw returns it, so
        ' the result is never Nothing.
        Dim dsRecords As New DataSet
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection
                Dim myDataAdapter As MySqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand
                ' The adapter is built around the command before the command has a connection or
                ' text. Fill reads both when it runs, so setting them in the With block below is
                ' enough.
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' SELECT * ties the DataTable's columns to the table's current names and
                        ' order. Callers that read columns by position are affected by any change
                        ' to the table's layout.
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE"
                    End With

                    ' Fill leaves a connection it did not open still open, hence the explicit
                    ' Close afterwards.
                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection
                Dim myDataAdapter As SqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand
                myDataAdapter = New SqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' NOLOCK reads without taking shared locks, so a concurrent write is not
                        ' waited for and uncommitted rows can appear in the result.
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE WITH(NOLOCK)"
                    End With

                    ' Fill names its first table "Table" by default, so callers can reach it as
                    ' Tables(0) or Tables("Table").
                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Load Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Load Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection
                Dim myDataAdapter As SQLiteDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand
                myDataAdapter = New SQLiteDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' No ORDER BY is given, here or in the other two branches. Each engine
                        ' returns rows in its own order, and callers must not rely on that order.
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE"
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    ' SQLite's own message text goes straight into the dialog, so the user may see
                    ' raw provider wording such as a table or column name.
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Load Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        ' Assigning to the function name sets the return value. After a caught SQL Server or
        ' SQLite error an empty DataSet is returned, so the result alone does not tell a failure
        ' from an empty table. On MySQL the failure arrives as an exception instead.
        LoadProxy = dsRecords
    End Function

    ''' <summary>
    ''' Returns rows whose validity window contains the current moment, with both ends inclusive.
    ''' DateTime.Now carries the time of day, so an End_Date stored at midnight stops matching at
    ''' the first tick of that day. A rate ending today is therefore already excluded. Rows with a
    ''' NULL Start_Date or End_Date, which Save and Update write for MinDate(), never match.
    ''' </summary>
    Function LoadCurrentProxy() As DataSet Implements ICurrencyExchangeRate.LoadCurrentProxy
        ' The DataSet starts empty and is filled by at most one branch, since only one Case runs
        ' per call.
        Dim dsRecords As New DataSet
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection
                Dim myDataAdapter As MySqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' This MySQL branch sets a 120-second timeout. Every other MySQL branch in
                        ' this class keeps Connector/NET's default of 30 seconds.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Start_Date <= ?Date_Today" _
                                    & " AND End_Date >= ?Date_Today)"

                        ' One parameter serves both placeholders, so both bounds use the same
                        ' instant.
                        .Parameters.Add("?Date_Today", DateTime.Now)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection
                Dim myDataAdapter As SqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand
                myDataAdapter = New SqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE WITH(NOLOCK)" _
                                    & " WHERE (Start_Date <= @Date_Today" _
                                    & " AND End_Date >= @Date_Today)"

                        ' Worked example: take a row with Start_Date at midnight on day D and
                        ' End_Date at midnight on day D+7. A call at 09:00 on D+6 returns it. A
                        ' call at 09:00 on D+7 does not, because 09:00 is later than the stored
                        ' midnight end.
                        .Parameters.AddWithValue("@Date_Today", DateTime.Now)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Load Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Load Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection
                Dim myDataAdapter As SQLiteDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand
                myDataAdapter = New SQLiteDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' DISTINCT drops only rows that are identical in every column. The other
                        ' two branches return such duplicates as they are.
                        .CommandText = "SELECT DISTINCT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Start_Date <= @Date_Today" _
                                    & " AND End_Date >= @Date_Today)"

                        ' This branch builds the SQLiteParameter explicitly instead of calling
                        ' AddWithValue. The name and the DateTime value are the same either way,
                        ' and the type is inferred from the value.
                        .Parameters.Add(New SQLiteParameter("@Date_Today", DateTime.Now))
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Load Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        LoadCurrentProxy = dsRecords
    End Function

    ''' <summary>
    ''' The branches do not return the same thing. MySQL returns selected columns for rows that
    ''' ended before now, one row per Issue_Date, Start_Date and End_Date combination. SQL Server
    ''' and SQLite return all columns for rows whose End_Date falls within the last calendar month
    ''' up to now, newest End_Date first. Code that reads the result has to allow for both shapes.
    ''' </summary>
    Public Function LoadOldListProxy() As DataSet Implements ICurrencyExchangeRate.LoadOldListProxy
        Dim dsRecords As New DataSet
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection
                Dim myDataAdapter As MySqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' Columns outside the GROUP BY are taken from one row of each group,
                        ' chosen by the server. MySQL accepts this only when ONLY_FULL_GROUP_BY is
                        ' off. Currency_Description and Country_Code are not selected here.
                        .CommandText = "SELECT Issue_Date, Start_Date, End_Date, Remarks_1, Remarks_2, Remarks_3, Remarks_4, Remarks_5, Currency_Code, Currency_Exchange_Rate, Unit_Rate" _
                                    & " FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (End_Date < ?Date_Today)" _
                                    & " GROUP BY Issue_Date, Start_Date, End_Date"

                        ' Worked example: five currencies issued together under one Issue_Date,
                        ' Start_Date and End_Date come back from this GROUP BY as a single row,
                        ' carrying the code and rate of whichever row the server picks. The SQL
                        ' Server and SQLite branches would list all five if they fall in their
                        ' window.
                        .Parameters.Add("?Date_Today", DateTime.Now)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection
                Dim myDataAdapter As SqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand
                myDataAdapter = New SqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' DISTINCT * compares every column, Time_Stamp included. Two rows that
                        ' differ only in when they were saved are both kept.
                        .CommandText = "SELECT DISTINCT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE WITH(NOLOCK)" _
                                    & " WHERE (End_Date >= @End_DateFrom" _
                                    & " AND End_Date <= @End_DateTo)"
                        ' ORDER BY is appended in a second assignment after the WHERE clause. Any
                        ' further condition must go into the first string, before this line, so
                        ' that it stays ahead of ORDER BY.
                        .CommandText = .CommandText & " ORDER BY End_Date DESC"
                        ' AddMonths clamps to the last valid day. Called on the 31st of a month
                        ' that follows a 30-day month, the lower bound is the 30th of that month
                        ' at the same time of day. Both bounds are inclusive and come from the
                        ' client clock.
                        .Parameters.AddWithValue("@End_DateFrom", DateTime.Now.AddMonths(-1))
                        ' Worked example: a call at 10:00 on the 15th uses a window from 10:00 on
                        ' the 15th of the previous month to 10:00 now. A rate ending at 11:00
                        ' today is therefore not yet listed.
                        .Parameters.AddWithValue("@End_DateTo", DateTime.Now)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Load Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Load Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection
                Dim myDataAdapter As SQLiteDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand
                myDataAdapter = New SQLiteDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120

                        .CommandText = "SELECT DISTINCT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (End_Date >= @End_DateFrom" _
                                    & " AND End_Date <= @End_DateTo)"
                        .CommandText = .CommandText & " ORDER BY End_Date DESC"
                        ' DateTime.Now is read separately for the two bounds, so the upper bound
                        ' is taken a few ticks after the lower one, as in the SQL Server branch.
                        .Parameters.AddWithValue("@End_DateFrom", DateTime.Now.AddMonths(-1))
                        .Parameters.AddWithValue("@End_DateTo", DateTime.Now)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Load Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        LoadOldListProxy = dsRecords
    End Function

    ''' <summary>
    ''' Returns rows whose three dates equal the arguments exactly, time of day included. Every
    ''' currency sharing that Issue_Date, Start_Date and End_Date is returned. A stored NULL never
    ''' equals a parameter, so rows saved with MinDate() cannot be found this way.
    ''' </summary>
    Public Function LoadOldProxy(ByVal dteIssueDate As DateTime, ByVal dteStartDate As DateTime, ByVal dteEndDate As DateTime) As DataSet Implements ICurrencyExchangeRate.LoadOldProxy
        Dim dsRecords As New DataSet
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection
                Dim myDataAdapter As MySqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date = ?Issue_Date" _
                                    & " AND Start_Date = ?Start_Date" _
                                    & " AND End_Date = ?End_Date)"

                        ' The dependable way to match is to pass dates read from an earlier result
                        ' of this table. A hand-built value must carry the stored time of day
                        ' exactly: a row stored at 00:00:00 is not matched by 00:00:01.
                        .Parameters.Add("?Issue_Date", dteIssueDate)
                        .Parameters.Add("?Start_Date", dteStartDate)
                        .Parameters.Add("?End_Date", dteEndDate)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection
                Dim myDataAdapter As SqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand
                myDataAdapter = New SqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE WITH(NOLOCK)" _
                                    & " WHERE (Issue_Date = @Issue_Date" _
                                    & " AND Start_Date = @Start_Date" _
                                    & " AND End_Date = @End_Date)"

                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        .Parameters.AddWithValue("@Start_Date", dteStartDate)
                        .Parameters.AddWithValue("@End_Date", dteEndDate)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Load Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Load Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection
                Dim myDataAdapter As SQLiteDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand
                myDataAdapter = New SQLiteDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date = @Issue_Date" _
                                    & " AND Start_Date = @Start_Date" _
                                    & " AND End_Date = @End_Date)"

                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        .Parameters.AddWithValue("@Start_Date", dteStartDate)
                        .Parameters.AddWithValue("@End_Date", dteEndDate)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Load Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        LoadOldProxy = dsRecords
    End Function

    ''' <summary>
    ''' Returns the first row for the currency code as a struct. With no ORDER BY, when the code has
    ''' rows under several issue dates, the database decides which row comes first. No row, an
    ''' unknown database type or a caught error all give a New struct with default values.
    ''' </summary>
    Public Function LoadRecord(ByVal strCurrencyCode As String) As structCurrencyExchangeRate Implements ICurrencyExchangeRate.LoadRecord
        Dim dsRecords As New DataSet
        Dim strConnString As String
        Dim strDatabaseType As String
        Dim drRecord As DataRow
        ' The struct is created before dispatch so that every path, an unknown engine included,
        ' returns an instance rather than Nothing.
        Dim objstructCurrencyExchangeRate As New structCurrencyExchangeRate

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection
                Dim myDataAdapter As MySqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Currency_Code = ?Currency_Code)"

                        ' Currency_Code is compared with =, so matching follows the column's
                        ' collation. Under a case-insensitive collation, a search for abc also
                        ' finds a row stored as ABC.
                        .Parameters.Add("?Currency_Code", strCurrencyCode)
                    End With

                    ' Fill adds every matching row to one table. When the code has several issues,
                    ' all of them are fetched, even though only the first is mapped below.
                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection
                Dim myDataAdapter As SqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand
                myDataAdapter = New SqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE WITH(NOLOCK)" _
                                    & " WHERE (Currency_Code = @Currency_Code)"

                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Load Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Load Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection
                Dim myDataAdapter As SQLiteDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand
                myDataAdapter = New SQLiteDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Currency_Code = @Currency_Code)"

                        ' SQLite compares text with binary collation unless the column declares
                        ' another. Here abc therefore does not find ABC, unlike under a
                        ' case-insensitive MySQL or SQL Server collation.
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Load Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' Both checks are needed. A failed Fill can leave the DataSet with no table, and a
        ' successful one can return an empty table.
        If dsRecords.Tables.Count > 0 AndAlso dsRecords.Tables(0).Rows.Count > 0 Then
            With objstructCurrencyExchangeRate
                drRecord = dsRecords.Tables(0).Rows(0)

                ' A NULL date becomes MinDate(), the same sentinel that Save and Update turn back
                ' into NULL.
                If IsDBNull(drRecord.Item("Issue_Date")) Then
                    .IssueDate = MinDate()
                Else
                    ' Convert.ToDateTime accepts a DateTime value as is. If the provider hands
                    ' back text instead, the text is parsed with the current culture's rules.
                    .IssueDate = Convert.ToDateTime(drRecord.Item("Issue_Date"))
                End If

                If IsDBNull(drRecord.Item("Start_Date")) Then
                    .StartDate = MinDate()
                Else
                    .StartDate = Convert.ToDateTime(drRecord.Item("Start_Date"))
                End If

                If IsDBNull(drRecord.Item("End_Date")) Then
                    .EndDate = MinDate()
                Else
                    .EndDate = Convert.ToDateTime(drRecord.Item("End_Date"))
                End If

                ' Convert.ToString turns a NULL column into an empty string, so text fields never
                ' come back as Nothing.
                .CurrencyCode = Convert.ToString(drRecord.Item("Currency_Code"))

                .CurrencyDescription = Convert.ToString(drRecord.Item("Currency_Description"))

                .CountryCode = Convert.ToString(drRecord.Item("Country_Code"))

                .CurrencyExchangeRate = Convert.ToDecimal(drRecord.Item("Currency_Exchange_Rate"))

                .UnitRate = Convert.ToDouble(drRecord.Item("Unit_Rate"))

                .Remarks1 = Convert.ToString(drRecord.Item("Remarks_1"))

                .Remarks2 = Convert.ToString(drRecord.Item("Remarks_2"))

                .Remarks3 = Convert.ToString(drRecord.Item("Remarks_3"))

                .Remarks4 = Convert.ToString(drRecord.Item("Remarks_4"))

                .Remarks5 = Convert.ToString(drRecord.Item("Remarks_5"))

                ' Time_Stamp holds the client time written by the last Save or Update.
                If IsDBNull(drRecord.Item("Time_Stamp")) Then
                    .TimeStamp = MinDate()
                Else
                    .TimeStamp = Convert.ToDateTime(drRecord.Item("Time_Stamp"))
                End If

                drRecord = Nothing
            End With
        End If

        ' Clearing dsRecords drops the last local reference. The values were already copied into
        ' the struct field by field, so the returned struct does not depend on the DataSet.
        dsRecords = Nothing
        LoadRecord = objstructCurrencyExchangeRate
    End Function

    ''' <summary>
    ''' Uses the same mapping as LoadRecord(String). The row must match both the code and
    ''' Issue_Date, time of day included, which selects one issue of the rate.
    ''' </summary>
    Public Function LoadRecord(ByVal dteIssueDate As DateTime, ByRef strCurrencyCode As String) As structCurrencyExchangeRate Implements ICurrencyExchangeRate.LoadRecord
        ' strCurrencyCode is ByRef but only read, so the caller's variable comes back unchanged.
        Dim dsRecords As New DataSet
        Dim strConnString As String
        Dim strDatabaseType As String
        Dim drRecord As DataRow
        Dim objstructCurrencyExchangeRate As New structCurrencyExchangeRate

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection
                Dim myDataAdapter As MySqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand
                myDataAdapter = New MySqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date = ?Issue_Date" _
                                    & " AND Currency_Code = ?Currency_Code)"

                        ' Worked example: with rows for abc issued at 09:00 and 15:00 on the same
                        ' day, passing 15:00 returns the later issue. Passing midnight of that day
                        ' matches neither row and yields the untouched struct.
                        .Parameters.Add("?Issue_Date", dteIssueDate)
                        .Parameters.Add("?Currency_Code", strCurrencyCode)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection
                Dim myDataAdapter As SqlDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand
                myDataAdapter = New SqlDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE WITH(NOLOCK)" _
                                    & " WHERE (Issue_Date = @Issue_Date" _
                                    & " AND Currency_Code = @Currency_Code)"

                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Load Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Load Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection
                Dim myDataAdapter As SQLiteDataAdapter

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand
                myDataAdapter = New SQLiteDataAdapter(myCommand)

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " WHERE (Issue_Date = @Issue_Date" _
                                    & " AND Currency_Code = @Currency_Code)"

                        .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)
                    End With

                    myDataAdapter.Fill(dsRecords)

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Load Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' The mapping below repeats the one in LoadRecord(String) line for line. A column added to
        ' the table must be read in both places.
        If dsRecords.Tables.Count > 0 AndAlso dsRecords.Tables(0).Rows.Count > 0 Then
            With objstructCurrencyExchangeRate
                drRecord = dsRecords.Tables(0).Rows(0)

                If IsDBNull(drRecord.Item("Issue_Date")) Then
                    .IssueDate = MinDate()
                Else
                    .IssueDate = Convert.ToDateTime(drRecord.Item("Issue_Date"))
                End If

                If IsDBNull(drRecord.Item("Start_Date")) Then
                    .StartDate = MinDate()
                Else
                    .StartDate = Convert.ToDateTime(drRecord.Item("Start_Date"))
                End If

                If IsDBNull(drRecord.Item("End_Date")) Then
                    .EndDate = MinDate()
                Else
                    .EndDate = Convert.ToDateTime(drRecord.Item("End_Date"))
                End If

                .CurrencyCode = Convert.ToString(drRecord.Item("Currency_Code"))

                .CurrencyDescription = Convert.ToString(drRecord.Item("Currency_Description"))

                .CountryCode = Convert.ToString(drRecord.Item("Country_Code"))

                .CurrencyExchangeRate = Convert.ToDecimal(drRecord.Item("Currency_Exchange_Rate"))

                .UnitRate = Convert.ToDouble(drRecord.Item("Unit_Rate"))

                .Remarks1 = Convert.ToString(drRecord.Item("Remarks_1"))

                .Remarks2 = Convert.ToString(drRecord.Item("Remarks_2"))

                .Remarks3 = Convert.ToString(drRecord.Item("Remarks_3"))

                .Remarks4 = Convert.ToString(drRecord.Item("Remarks_4"))

                .Remarks5 = Convert.ToString(drRecord.Item("Remarks_5"))

                If IsDBNull(drRecord.Item("Time_Stamp")) Then
                    .TimeStamp = MinDate()
                Else
                    .TimeStamp = Convert.ToDateTime(drRecord.Item("Time_Stamp"))
                End If

                drRecord = Nothing
            End With
        End If

        dsRecords = Nothing
        LoadRecord = objstructCurrencyExchangeRate
    End Function

    ''' <summary>
    ''' Inserts one new row. The struct is first copied into the public fields, and the values below
    ''' are read from those fields. Currency_Code alone comes from strCurrencyCode, not from the
    ''' struct.
    ''' </summary>
    Sub Save(ByVal sCurrencyExchangeRate As structCurrencyExchangeRate, ByRef strCurrencyCode As String) Implements ICurrencyExchangeRate.Save
        ' strCurrencyCode is ByRef but only read here, so the caller's variable is never changed.
        ' The ByRef arguments of Update behave the same way.
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' The copy happens before the Select Case, so the fields change even when the database
        ' type is unknown or the insert fails.
        CurrencyCode = sCurrencyExchangeRate.CurrencyCode
        CountryCode = sCurrencyExchangeRate.CountryCode
        CurrencyExchangeRate = sCurrencyExchangeRate.CurrencyExchangeRate
        UnitRate = sCurrencyExchangeRate.UnitRate
        CurrencyDescription = sCurrencyExchangeRate.CurrencyDescription
        IssueDate = sCurrencyExchangeRate.IssueDate
        StartDate = sCurrencyExchangeRate.StartDate
        EndDate = sCurrencyExchangeRate.EndDate
        Remarks1 = sCurrencyExchangeRate.Remarks1
        Remarks2 = sCurrencyExchangeRate.Remarks2
        Remarks3 = sCurrencyExchangeRate.Remarks3
        Remarks4 = sCurrencyExchangeRate.Remarks4
        Remarks5 = sCurrencyExchangeRate.Remarks5

        ' The struct's TimeStamp is not among the copied values and is never sent.
        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection

                ' Save builds its own connection, separate from any connection an earlier Load
                ' call used. The insert therefore does not share a transaction with anything else.
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection

                        ' Build Insert Statement
                        .CommandText = "INSERT INTO TTEC_CURRENCY_EXCHANGE_RATE_CODE ( Issue_Date, Start_Date, End_Date, Currency_Code, Currency_Description, Country_Code, Currency_Exchange_Rate, Unit_Rate, Remarks_1, Remarks_2, Remarks_3, Remarks_4, Remarks_5, Time_Stamp)" _
                                    & " VALUES ( ?Issue_Date, ?Start_Date, ?End_Date, ?Currency_Code, ?Currency_Description, ?Country_Code, ?Currency_Exchange_Rate, ?Unit_Rate, ?Remarks_1, ?Remarks_2, ?Remarks_3, ?Remarks_4, ?Remarks_5, ?Time_Stamp)"

                        ' MinDate() is the empty-date sentinel and is stored as NULL. LoadRecord
                        ' maps NULL back to MinDate(), so the round trip keeps an empty date
                        ' empty.
                        If IssueDate = MinDate() Then
                            .Parameters.Add("?Issue_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Issue_Date", IssueDate)
                        End If

                        If StartDate = MinDate() Then
                            .Parameters.Add("?Start_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Start_Date", StartDate)
                        End If

                        If EndDate = MinDate() Then
                            .Parameters.Add("?End_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?End_Date", EndDate)
                        End If

                        ' If strCurrencyCode differs from sCurrencyExchangeRate.CurrencyCode, the
                        ' row is stored under strCurrencyCode. GetBusinessRules reads the
                        ' CurrencyCode field and so validates the other value.
                        .Parameters.Add("?Currency_Code", strCurrencyCode)
                        .Parameters.Add("?Currency_Description", CurrencyDescription)
                        .Parameters.Add("?Country_Code", CountryCode)
                        ' On a MySQL DECIMAL column with fewer fractional digits than the value,
                        ' the server rounds on insert. LoadRecord can then return a shorter value
                        ' than was saved.
                        .Parameters.Add("?Currency_Exchange_Rate", CurrencyExchangeRate)
                        .Parameters.Add("?Unit_Rate", UnitRate)
                        .Parameters.Add("?Remarks_1", Remarks1)
                        .Parameters.Add("?Remarks_2", Remarks2)
                        .Parameters.Add("?Remarks_3", Remarks3)
                        .Parameters.Add("?Remarks_4", Remarks4)
                        .Parameters.Add("?Remarks_5", Remarks5)
                        ' Time_Stamp is the client's local time at insert, not the database clock.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)


                        ' One call inserts exactly one row. If the table has a unique key on these
                        ' columns and the row already exists, the handler below rethrows the
                        ' resulting MySqlException.
                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' Build Insert Statement
                        .CommandText = "INSERT INTO TTEC_CURRENCY_EXCHANGE_RATE_CODE ( Issue_Date, Start_Date, End_Date, Currency_Code, Currency_Description, Country_Code, Currency_Exchange_Rate, Unit_Rate, Remarks_1, Remarks_2, Remarks_3, Remarks_4, Remarks_5, Time_Stamp)" _
                                    & " VALUES ( @Issue_Date, @Start_Date, @End_Date, @Currency_Code, @Currency_Description, @Country_Code, @Currency_Exchange_Rate, @Unit_Rate, @Remarks_1, @Remarks_2, @Remarks_3, @Remarks_4, @Remarks_5, @Time_Stamp)"

                        If IssueDate = MinDate() Then
                            ' DBNull.Value gives AddWithValue no .NET type to infer from, but SQL
                            ' Server still accepts the resulting NULL parameter for the date
                            ' column.
                            .Parameters.AddWithValue("@Issue_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Issue_Date", IssueDate)
                        End If

                        If StartDate = MinDate() Then
                            .Parameters.AddWithValue("@Start_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date", StartDate)
                        End If

                        If EndDate = MinDate() Then
                            .Parameters.AddWithValue("@End_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@End_Date", EndDate)
                        End If

                        ' SqlClient treats a parameter whose value is Nothing as not supplied, and
                        ' the server rejects the statement. Any struct string field left as
                        ' Nothing instead of an empty string makes this insert fail with a
                        ' SqlException.
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)
                        .Parameters.AddWithValue("@Currency_Description", CurrencyDescription)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        .Parameters.AddWithValue("@Currency_Exchange_Rate", CurrencyExchangeRate)
                        .Parameters.AddWithValue("@Unit_Rate", UnitRate)
                        .Parameters.AddWithValue("@Remarks_1", Remarks1)
                        .Parameters.AddWithValue("@Remarks_2", Remarks2)
                        .Parameters.AddWithValue("@Remarks_3", Remarks3)
                        .Parameters.AddWithValue("@Remarks_4", Remarks4)
                        .Parameters.AddWithValue("@Remarks_5", Remarks5)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    ' Unlike the SQL Server handlers in the other methods, this one neither calls
                    ' LogNoPrompt nor writes to ErrorDatabase. The dialog is the only trace of the
                    ' failure.
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Save Currency Exchange Rate")
                    Else
                        MessageBox.Show("" & strCurrencyCode & "  has already been added. Please use different Currency Exchange Rate.", "Save Currency Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' Build Insert Statement
                        .CommandText = "INSERT INTO TTEC_CURRENCY_EXCHANGE_RATE_CODE ( Issue_Date, Start_Date, End_Date, Currency_Code, Currency_Description, Country_Code, Currency_Exchange_Rate, Unit_Rate, Remarks_1, Remarks_2, Remarks_3, Remarks_4, Remarks_5, Time_Stamp)" _
                                    & " VALUES ( @Issue_Date, @Start_Date, @End_Date, @Currency_Code, @Currency_Description, @Country_Code, @Currency_Exchange_Rate, @Unit_Rate, @Remarks_1, @Remarks_2, @Remarks_3, @Remarks_4, @Remarks_5, @Time_Stamp)"

                        If IssueDate = MinDate() Then
                            .Parameters.AddWithValue("@Issue_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Issue_Date", IssueDate)
                        End If

                        If StartDate = MinDate() Then
                            .Parameters.AddWithValue("@Start_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date", StartDate)
                        End If

                        If EndDate = MinDate() Then
                            .Parameters.AddWithValue("@End_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@End_Date", EndDate)
                        End If

                        ' SQLite stores text of any length regardless of the declared column size.
                        ' On this engine an over-long code or remark is stored in full.
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)
                        .Parameters.AddWithValue("@Currency_Description", CurrencyDescription)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        .Parameters.AddWithValue("@Currency_Exchange_Rate", CurrencyExchangeRate)
                        .Parameters.AddWithValue("@Unit_Rate", UnitRate)
                        .Parameters.AddWithValue("@Remarks_1", Remarks1)
                        .Parameters.AddWithValue("@Remarks_2", Remarks2)
                        .Parameters.AddWithValue("@Remarks_3", Remarks3)
                        .Parameters.AddWithValue("@Remarks_4", Remarks4)
                        .Parameters.AddWithValue("@Remarks_5", Remarks5)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' SQLite allows one writer at a time. If another connection holds the
                        ' write lock, this insert waits and can fail with a busy error, which is
                        ' caught like any other SQLiteException below.
                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("" & strCurrencyCode & "  has already been added. Please use different Currency Exchange Rate.", "Save Currency Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Rewrites the rows for strCurrencyCode from the struct and the three date arguments. The
    ''' struct is copied into the public fields first, but its CurrencyCode and its dates do not
    ''' reach the statement.
    ''' </summary>
    Sub Update(ByVal sCurrencyExchangeRate As structCurrencyExchangeRate, ByRef dteIssueDate As DateTime, ByRef dteStartDate As DateTime, ByRef dteEndDate As DateTime, ByRef strCurrencyCode As String) Implements ICurrencyExchangeRate.Update
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' As in Save, the copy runs before dispatch. The public fields hold this struct even if
        ' the update then fails or the engine name is unknown.
        CurrencyCode = sCurrencyExchangeRate.CurrencyCode
        CountryCode = sCurrencyExchangeRate.CountryCode
        CurrencyExchangeRate = sCurrencyExchangeRate.CurrencyExchangeRate
        UnitRate = sCurrencyExchangeRate.UnitRate
        CurrencyDescription = sCurrencyExchangeRate.CurrencyDescription
        IssueDate = sCurrencyExchangeRate.IssueDate
        StartDate = sCurrencyExchangeRate.StartDate
        ' The struct's dates land in these fields, and GetBusinessRules checks the fields.
        ' Validating after Update can therefore check different dates from the ones written to the
        ' rows.
        EndDate = sCurrencyExchangeRate.EndDate
        Remarks1 = sCurrencyExchangeRate.Remarks1
        Remarks2 = sCurrencyExchangeRate.Remarks2
        Remarks3 = sCurrencyExchangeRate.Remarks3
        Remarks4 = sCurrencyExchangeRate.Remarks4
        Remarks5 = sCurrencyExchangeRate.Remarks5

        Select Case strDatabaseType
            Case "MySQL"
                Dim myConnection As MySqlConnection ' creates the connection 
                Dim myCommand As MySqlCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New MySqlConnection(strConnString)
                myCommand = New MySqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        ' The WHERE clause matches on Currency_Code alone, so every row with this
                        ' code, whatever its Issue_Date, gets the same dates, rate and remarks.
                        ' Currency_Code itself is never rewritten, and a match of zero rows raises
                        ' no error.
                        .CommandText = "UPDATE TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " SET Issue_Date = ?Issue_Date," _
                                    & " Start_Date = ?Start_Date," _
                                    & " End_Date = ?End_Date," _
                                    & " Currency_Description = ?Currency_Description," _
                                    & " Country_Code = ?Country_Code," _
                                    & " Currency_Exchange_Rate = ?Currency_Exchange_Rate," _
                                    & " Unit_Rate = ?Unit_Rate," _
                                    & " Remarks_1 = ?Remarks_1," _
                                    & " Remarks_2 = ?Remarks_2," _
                                    & " Remarks_3 = ?Remarks_3," _
                                    & " Remarks_4 = ?Remarks_4," _
                                    & " Remarks_5 = ?Remarks_5," _
                                    & " Time_Stamp = ?Time_Stamp" _
                                    & " WHERE (Currency_Code = ?Currency_Code)"


                        ' The date columns take the ByRef arguments dteIssueDate, dteStartDate and
                        ' dteEndDate, not the struct dates copied into the fields above. A
                        ' MinDate() in any of them is stored as NULL.
                        If dteIssueDate = MinDate() Then
                            .Parameters.Add("?Issue_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Issue_Date", dteIssueDate)
                        End If

                        If dteStartDate = MinDate() Then
                            .Parameters.Add("?Start_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Start_Date", dteStartDate)
                        End If

                        If dteEndDate = MinDate() Then
                            .Parameters.Add("?End_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?End_Date", dteEndDate)
                        End If

                        .Parameters.Add("?Currency_Description", CurrencyDescription)
                        .Parameters.Add("?Country_Code", CountryCode)
                        .Parameters.Add("?Currency_Exchange_Rate", CurrencyExchangeRate)
                        .Parameters.Add("?Unit_Rate", UnitRate)
                        .Parameters.Add("?Remarks_1", Remarks1)
                        .Parameters.Add("?Remarks_2", Remarks2)
                        .Parameters.Add("?Remarks_3", Remarks3)
                        .Parameters.Add("?Remarks_4", Remarks4)
                        .Parameters.Add("?Remarks_5", Remarks5)
                        ' Time_Stamp is refreshed to the client's local time on every update.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        ' The key comes from strCurrencyCode, not from
                        ' sCurrencyExchangeRate.CurrencyCode.
                        .Parameters.Add("?Currency_Code", strCurrencyCode)

                        ' Worked example: with two rows for abc issued on different days, one call
                        ' gives both rows the same dates, rate, remarks and Time_Stamp, since
                        ' Time_Stamp is bound once. If the table has no further columns, the two
                        ' rows become identical, and the SQLite DISTINCT in LoadCurrentProxy
                        ' returns one of them where the other engines return both.
                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As MySqlException
                    Throw (myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLEXPRESS"
                Dim myConnection As SqlConnection ' creates the connection 
                Dim myCommand As SqlCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SqlConnection(strConnString)
                myCommand = New SqlCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This uses the same key as the MySQL branch, so every row with this
                        ' Currency_Code is updated.
                        .CommandText = "UPDATE TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " SET Issue_Date = @Issue_Date," _
                                    & " Start_Date = @Start_Date," _
                                    & " End_Date = @End_Date," _
                                    & " Currency_Description = @Currency_Description," _
                                    & " Country_Code = @Country_Code," _
                                    & " Currency_Exchange_Rate = @Currency_Exchange_Rate," _
                                    & " Unit_Rate = @Unit_Rate," _
                                    & " Remarks_1 = @Remarks_1," _
                                    & " Remarks_2 = @Remarks_2," _
                                    & " Remarks_3 = @Remarks_3," _
                                    & " Remarks_4 = @Remarks_4," _
                                    & " Remarks_5 = @Remarks_5," _
                                    & " Time_Stamp = @Time_Stamp" _
                                    & " WHERE (Currency_Code = @Currency_Code)"

                        If dteIssueDate = MinDate() Then
                            .Parameters.AddWithValue("@Issue_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        End If

                        If dteStartDate = MinDate() Then
                            .Parameters.AddWithValue("@Start_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date", dteStartDate)
                        End If

                        If dteEndDate = MinDate() Then
                            .Parameters.AddWithValue("@End_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@End_Date", dteEndDate)
                        End If

                        .Parameters.AddWithValue("@Currency_Description", CurrencyDescription)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        .Parameters.AddWithValue("@Currency_Exchange_Rate", CurrencyExchangeRate)
                        .Parameters.AddWithValue("@Unit_Rate", UnitRate)
                        .Parameters.AddWithValue("@Remarks_1", Remarks1)
                        .Parameters.AddWithValue("@Remarks_2", Remarks2)
                        .Parameters.AddWithValue("@Remarks_3", Remarks3)
                        .Parameters.AddWithValue("@Remarks_4", Remarks4)
                        .Parameters.AddWithValue("@Remarks_5", Remarks5)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' Parameters are matched by name, so binding the key after the SET values
                        ' works even though it appears last in the text. The same holds for the
                        ' ?-named MySQL parameters.
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Currency Exchange Rate - Database SQL General Error.  Error has been logged.", "Update Currency Exchange Rate")
                    Else
                        MessageBox.Show("Currency Exchange Rate - " & mstrErrorMessage, "Update Currency Exchange Rate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case "SQLite"
                Dim myConnection As SQLiteConnection ' creates the connection 
                Dim myCommand As SQLiteCommand      ' creates the command connection

                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                myConnection = New SQLiteConnection(strConnString)
                myCommand = New SQLiteCommand

                Try
                    myConnection.Open()

                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This uses the same key as the MySQL branch, so every row with this
                        ' Currency_Code is updated.
                        .CommandText = "UPDATE TTEC_CURRENCY_EXCHANGE_RATE_CODE" _
                                    & " SET Issue_Date = @Issue_Date," _
                                    & " Start_Date = @Start_Date," _
                                    & " End_Date = @End_Date," _
                                    & " Currency_Description = @Currency_Description," _
                                    & " Country_Code = @Country_Code," _
                                    & " Currency_Exchange_Rate = @Currency_Exchange_Rate," _
                                    & " Unit_Rate = @Unit_Rate," _
                                    & " Remarks_1 = @Remarks_1," _
                                    & " Remarks_2 = @Remarks_2," _
                                    & " Remarks_3 = @Remarks_3," _
                                    & " Remarks_4 = @Remarks_4," _
                                    & " Remarks_5 = @Remarks_5," _
                                    & " Time_Stamp = @Time_Stamp" _
                                    & " WHERE (Currency_Code = @Currency_Code)"

                        If dteIssueDate = MinDate() Then
                            .Parameters.AddWithValue("@Issue_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Issue_Date", dteIssueDate)
                        End If

                        If dteStartDate = MinDate() Then
                            .Parameters.AddWithValue("@Start_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Start_Date", dteStartDate)
                        End If

                        If dteEndDate = MinDate() Then
                            .Parameters.AddWithValue("@End_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@End_Date", dteEndDate)
                        End If

                        .Parameters.AddWithValue("@Currency_Description", CurrencyDescription)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        .Parameters.AddWithValue("@Currency_Exchange_Rate", CurrencyExchangeRate)
                        .Parameters.AddWithValue("@Unit_Rate", UnitRate)
                        .Parameters.AddWithValue("@Remarks_1", Remarks1)
                        .Parameters.AddWithValue("@Remarks_2", Remarks2)
                        .Parameters.AddWithValue("@Remarks_3", Remarks3)
                        .Parameters.AddWithValue("@Remarks_4", Remarks4)
                        .Parameters.AddWithValue("@Remarks_5", Remarks5)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' Under SQLite's default binary collation this key is case-sensitive. An
                        ' update for abc leaves rows stored as ABC unchanged.
                        .Parameters.AddWithValue("@Currency_Code", strCurrencyCode)

                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing
                    myConnection.Close()
                Catch myException As SQLiteException
                    MessageBox.Show("Currency Exchange Rate - " & myException.Message, "Update Currency Exchange Rate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw (ex)
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

End Class
