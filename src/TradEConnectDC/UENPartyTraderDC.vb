' Keeps the party trader table TTEC_PARTY_UEN in step with the application on three database
' engines. Each call chooses the MySQL, SQL Server or SQLite branch from a configured type string.
' Writes go from the caller's struct into this instance's public fields, and Save or Update then
' binds those fields as named parameters, turning each Boolean into 1 or 0 and adding the local
' clock as the stamp. Reads go the other way: a query fills a DataSet, and the single-record
' loaders copy its first row into a new struct, turning nulls into empty strings, False or a
' minimum-date constant. MySQL exceptions reach the caller, while SQL Server and SQLite exceptions
' are shown in a message box and go no further. Option Strict On forces every narrowing conversion
' to be written out, which is why row values pass through Convert calls.
Option Strict On

Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities

''' <summary>
''' Data-access class for party trader rows in TTEC_PARTY_UEN. Each public method reads the
''' configured database type, opens its own connection, runs one statement and closes the
''' connection. No database state is kept between calls; only the public fields filled by Save and
''' Update persist on the instance.
''' </summary>
Public Class UENPartyTraderDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.IPartyTrader

    ''' <summary>
    ''' Holds the message found for the most recent SQL Server error. Every handler clears it before
    ''' its lookup, so an earlier failure's text is never shown for a new error.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

#Region "GetBusRules"
    ''' <summary>
    ''' Returns the validation result for this instance, built from the attributes on the public
    ''' fields below. Neither Save nor Update calls this, so the limits declared by the attributes
    ''' are not checked on those paths.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors _
    Implements TradEConnectShared.Interfaces.IPartyTrader.GetBusinessRules
        ' The validator receives Me, so it sees whatever the public fields hold at the moment of
        ' the call. After a Save or Update those are the values copied from the struct. On a new
        ' instance every string field is still Nothing and every flag is False, so results differ
        ' with when this is called.
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function
#End Region 'GetBusRules

#Region "Property Data Items"
    ''' <summary>
    ''' The short code is the row key. Delete, LoadRecordByShCd and the WHERE clause of Update all
    ''' match on it. It is declared non-null, non-empty and at most 20 characters long.
    ''' </summary>
    <NotNullAttribute(), NotEmptyAttribute(), DisplayNameAttribute("Inhouse Short Code"), MaxLengthAttribute(20)> Public InhouseShortCode As String

    ''' <summary>
    ''' Declared length is 12 to 20 characters. LoadRecordByCRNo searches on this value, but nothing
    ''' here keeps it unique, so only the first match is used.
    ''' </summary>
    <DisplayNameAttribute("Company CR Number"), MaxLengthAttribute(20), MinLengthAttribute(12)> Public CompanyCRNumber As String
    ''' <summary>
    ''' Company names 1 and 2 allow up to 50 characters. LoadProxyBy35CompanyName1 and
    ''' LoadRecordByCompanyName1 still cut all three names to 35 on the way out.
    ''' </summary>
    <DisplayNameAttribute("Company Name 1"), MaxLengthAttribute(50)> Public CompanyName1 As String
    ''' <summary>
    ''' The second name line has its own column and is copied on its own. Nothing joins it to the
    ''' first or third line on the way in or out.
    ''' </summary>
    <DisplayNameAttribute("Company Name 2"), MaxLengthAttribute(50)> Public CompanyName2 As String
    ''' <summary>
    ''' Its declared limit of 35 equals the length that the two name-cutting loaders trim to. A
    ''' value within the limit therefore comes back from them unchanged.
    ''' </summary>
    <DisplayNameAttribute("Company Name 3"), MaxLengthAttribute(35)> Public CompanyName3 As String

    ''' <summary>
    ''' The three address lines pass through every loader unchanged. Unlike the company names, no
    ''' method in this class cuts them on the way out.
    ''' </summary>
    <DisplayNameAttribute("Company Address 1"), MaxLengthAttribute(35)> Public CompanyAddress1 As String
    <DisplayNameAttribute("Company Address 2"), MaxLengthAttribute(35)> Public CompanyAddress2 As String
    <DisplayNameAttribute("Company Address 3"), MaxLengthAttribute(35)> Public CompanyAddress3 As String

    ''' <summary>
    ''' No method here searches or sorts on the city. It is only copied between the struct, these
    ''' fields and its own column.
    ''' </summary>
    <DisplayNameAttribute("City Name"), MaxLengthAttribute(35)> Public CityName As String
    ''' <summary>
    ''' The 9-character code and the 35-character text are separate columns. Each loader fills them
    ''' from their own columns, so a code without text, or text without a code, survives a round
    ''' trip.
    ''' </summary>
    <DisplayNameAttribute("Country Subentity Code"), MaxLengthAttribute(9)> Public CountrySubentityCode As String
    <DisplayNameAttribute("Country Subentity"), MaxLengthAttribute(35)> Public CountrySubentity As String
    ''' <summary>
    ''' Held as a string, so leading zeros in a postal code such as "01234" are kept on write and
    ''' read back exactly.
    ''' </summary>
    <DisplayNameAttribute("Postal Zone"), MaxLengthAttribute(9)> Public PostalZone As String
    ''' <summary>
    ''' No WHERE clause or ORDER BY in this class uses the country code. It is stored as given and
    ''' returned as stored, with no padding or trimming.
    ''' </summary>
    <DisplayNameAttribute("Country Code"), MaxLengthAttribute(3)> Public CountryCode As String
    ''' <summary>
    ''' Each Boolean indicator is stored as the integer 1 or 0, and a null column reads back as
    ''' False.
    ''' </summary>
    <DisplayNameAttribute("ME Indicator")> Public MeIndicator As Boolean
    ''' <summary>
    ''' BGIndicator is a string of up to 3 characters, not a flag, and is stored as text, unlike the
    ''' Boolean indicators around it.
    ''' </summary>
    <DisplayNameAttribute("BG Indicator"), MaxLengthAttribute(3)> Public BGIndicator As String
    ''' <summary>
    ''' The column name keeps InterBankGiro as one word (InterBankGiro_Indicator). A column name
    ''' written with more underscores would not match the names used in the statements and loaders.
    ''' </summary>
    <DisplayNameAttribute("IBG Indicator")> Public InterBankGiroIndicator As Boolean
    ''' <summary>
    ''' A Boolean field cannot hold "unknown", so a null column and a stored 0 both load as False.
    ''' If such a row is loaded and written back through Update, the null is replaced by 0.
    ''' </summary>
    <DisplayNameAttribute("Sea Carrier Indicator")> Public SeaCarrierIndicator As Boolean
    <DisplayNameAttribute("Air Carrier Indicator")> Public AirCarrierIndicator As Boolean
    <DisplayNameAttribute("Consignee Indicator")> Public ConsigneeIndicator As Boolean
    ''' <summary>
    ''' Importer and exporter are independent flags, so a party may have both set. No method here
    ''' enforces any combination of the indicators.
    ''' </summary>
    <DisplayNameAttribute("Importer Indicator")> Public ImporterIndicator As Boolean
    <DisplayNameAttribute("Exporter Indicator")> Public ExporterIndicator As Boolean
    ''' <summary>
    ''' This flag is separate from SupplierManufacturerCode. LoadRecordBySupplierManufacturerCode
    ''' searches the code column and never looks at this flag.
    ''' </summary>
    <DisplayNameAttribute("Supplier Manufacturer Indicator")> Public SupplierManufacturerIndicator As Boolean
    <DisplayNameAttribute("Claimant Indicator")> Public ClaimantIndicator As Boolean
    <DisplayNameAttribute("End User Indicator")> Public EndUserIndicator As Boolean
    <DisplayNameAttribute("Freight Forwarder Indicator")> Public FreightForwarderIndicator As Boolean

    ''' <summary>
    ''' Up to 5 characters, copied as text. No method in this class reads meaning into its values or
    ''' checks them against a list.
    ''' </summary>
    <DisplayNameAttribute("Supplier Importer Relationship"), MaxLengthAttribute(5)> Public SupplierImporterRelationship As String
    ''' <summary>
    ''' Search key for LoadRecordBySupplierManufacturerCode. Nothing here keeps it unique, so when
    ''' several parties share a code that lookup maps just the first row returned.
    ''' </summary>
    <DisplayNameAttribute("Supplier Manufacturer Code"), MaxLengthAttribute(20)> Public SupplierManufacturerCode As String
    ''' <summary>
    ''' The loaders read Contact_Person_Title before Supplier_Importer_Relationship, while Save
    ''' binds them the other way round. Each value is matched by name, so this order has no effect.
    ''' </summary>
    <DisplayNameAttribute("Contact Person Title"), MaxLengthAttribute(10)> Public ContactPersonTitle As String
    ''' <summary>
    ''' The three contact name lines are copied to and from their own columns one by one. No
    ''' splitting or joining takes place in this class.
    ''' </summary>
    <DisplayNameAttribute("Contact Person Name 1"), MaxLengthAttribute(35)> Public ContactPersonName1 As String
    <DisplayNameAttribute("Contact Person Name 2"), MaxLengthAttribute(35)> Public ContactPersonName2 As String
    <DisplayNameAttribute("Contact Person Name 3"), MaxLengthAttribute(35)> Public ContactPersonName3 As String
    ''' <summary>
    ''' Nationality is free text of up to 20 characters. No code list is checked here.
    ''' </summary>
    <DisplayNameAttribute("Contact Person Nationality"), MaxLengthAttribute(20)> Public ContactPersonNationality As String
    ''' <summary>
    ''' An identity number held as text, so letters and leading zeros in it are kept on the way to
    ''' and from the table.
    ''' </summary>
    <DisplayNameAttribute("Contact Person IC Number"), MaxLengthAttribute(20)> Public ContactPersonICNumber As String
    ''' <summary>
    ''' Telephone, handphone and fax numbers are strings. A leading "+", spaces or leading zeros are
    ''' stored as typed, and this class checks no number format.
    ''' </summary>
    <DisplayNameAttribute("Contact Person Telephone Number"), MaxLengthAttribute(25)> Public ContactPersonTelephoneNumber As String
    <DisplayNameAttribute("Contact Person Handphone Number"), MaxLengthAttribute(25)> Public ContactPersonHandphoneNumber As String
    <DisplayNameAttribute("Contact Person Fax Number"), MaxLengthAttribute(25)> Public ContactPersonFaxNumber As String
    ''' <summary>
    ''' The mailbox field allows 15 characters. Like the other contact fields, it is written in full
    ''' on every Save and Update.
    ''' </summary>
    <DisplayNameAttribute("Contact Person Mailbox"), MaxLengthAttribute(15)> Public ContactPersonMailbox As String
    ''' <summary>
    ''' No address format check is made in this class. The value only has to fit the declared length
    ''' when GetBusinessRules is used.
    ''' </summary>
    <DisplayNameAttribute("Contact Person Email"), MaxLengthAttribute(35)> Public ContactPersonEmail As String
    ''' <summary>
    ''' Free text written on every Save and Update like the other fields. Sending an empty Remarks
    ''' through Update clears the stored remark.
    ''' </summary>
    <DisplayNameAttribute("Remarks"), MaxLengthAttribute(35)> Public Remarks As String

    ''' <summary>
    ''' This field is never assigned in this class. The Time_Stamp column receives DateTime.Now on
    ''' every Save and Update.
    ''' </summary>
    <DisplayNameAttribute("Time Stamp")> Public TimeStamp As DateTime
#End Region

#Region "DB Access Public Methods"
#Region "Delete Method"

    ''' <summary>
    ''' Deletes the row or rows whose Inhouse_Short_Code equals the argument. The affected-row count
    ''' is not checked, so a code with no match deletes nothing and raises no error.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String) _
    Implements TradEConnectShared.Interfaces.IPartyTrader.Delete
        ' Only the exact strings "MySQL", "SQLEXPRESS" and "SQLite" select a branch. Under the
        ' default Option Compare Binary the match is case-sensitive, so "mysql" falls through to
        ' Case Else.
        Dim strDBType = CalnoRixRegReader.getDatabaseType

        ' Each branch builds its own connection and command objects; nothing is shared between
        ' branches or between calls.
        Select Case strDBType

            ' Both Catch clauses in this branch rethrow, so every provider error from Open or
            ' ExecuteNonQuery reaches the caller of Delete instead of being shown here.
            Case Is = "MySQL"
                ' getConnString is given the same type string that chose this branch, so each
                ' engine is reached through its own configured connection string. It is requested
                ' again on every call.
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                ' Building the connection object does no network work. The server is first
                ' contacted by Open inside the Try.
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                ' The command starts with no connection and no text. Both are assigned inside the
                ' With block after Open has succeeded.
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    ' If Open throws, the DELETE never runs and control goes straight to the Catch
                    ' clauses below.
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' MySQL Connector/NET uses ?name placeholders, while the SQL Server and
                        ' SQLite branches use @name for the same value. The code is bound as a
                        ' parameter and is never concatenated into the SQL text.
                        .CommandText = "DELETE FROM TTEC_PARTY_UEN" & _
                            " WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                        ' Add with a name and a value infers the parameter type from the String
                        ' value, just as AddWithValue does in the other two branches.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)

                        ' No transaction is begun, so the DELETE is committed on its own as soon
                        ' as it completes. Nothing later in this method can undo it.
                        .ExecuteNonQuery()
                    End With
                    ' Clearing the local reference does not close anything. The connection is
                    ' released by the Close call that follows.
                    MySqlcmd = Nothing

                    ' MySQL Connector/NET pools connections by default. Close hands the physical
                    ' connection back to the pool for the next call with the same string, unless
                    ' the connection string turns pooling off.
                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    ' The MySqlException reaches the caller with its type unchanged. The SQL
                    ' Server and SQLite branches of this method keep their provider exceptions
                    ' from the caller instead.
                    Throw mysqlex
                Catch ex As Exception
                    ' Other exception types raised inside the Try also go to the caller. The first
                    ' Catch whose type matches wins, so a MySqlException never reaches this
                    ' clause.
                    Throw ex
                End Try

            ' This exact text selects SQL Server. The connection string decides which server and
            ' database are reached, not the type value.
            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                ' SqlClient pools connections by default, so creating and closing one connection
                ' per call reuses physical connections across calls that share this connection
                ' string.
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                ' Connection, timeout and text are all set inside the With block after Open. The
                ' parameter is added to this command's own collection, which starts empty.
                Dim SqlCmd As New SqlClient.SqlCommand

                Try
                    ' An Open failure, such as an unreachable server, also arrives as a
                    ' SqlException. It is handled the same way as a failed statement: shown,
                    ' logged and not rethrown.
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        ' The SQL Server default command timeout is 30 seconds; 120 gives a long
                        ' statement four times as long before it is cancelled. The MySQL branch
                        ' leaves its command at the provider default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PARTY_UEN" & _
                            " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' SQL Server ignores trailing spaces when comparing with =, so "ABC " and
                        ' "ABC" select the same row. Case sensitivity follows the column's
                        ' collation.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                        ' No SqlTransaction is attached, so the statement commits on its own. If
                        ' it runs past the 120-second timeout, it raises a SqlException that the
                        ' handler below displays.
                        .ExecuteNonQuery()
                    End With
                    SqlCmd = Nothing

                    ' Close returns the connection to the SqlClient pool rather than shutting down
                    ' the session with the server.
                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is the key for a configured message. An empty or
                    ' blank result falls back to the generic text below; otherwise the configured
                    ' text is shown.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so both log calls below run only after the
                        ' user dismisses the box. The generic text's claim that the error has been
                        ' logged refers to those later calls.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Delete Party Trader")
                    Else
                        ' The configured text gets the prefix "Party Trader - " and the title
                        ' "Delete Party Trader". The same configured message therefore reads
                        ' differently from one method to the next.
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Delete Party Trader")
                    End If
                    ' The extra no-prompt log entry is written only when the Windows user is in
                    ' the built-in Administrators role. The error-database log on the next lines
                    ' is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ' The exception is logged and then dropped, so Delete returns normally. The
                    ' caller has no return value or exception showing that the row was not
                    ' removed.
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    ' Exceptions that are not a SqlException, raised while opening or running the
                    ' statement, skip the message box and logs and go straight to the caller.
                    Throw ex
                End Try

            ' SQLite runs in-process against the database file named in its connection string, so
            ' no server has to be reachable for this branch.
            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        ' For SQLite commands the timeout bounds how long the command keeps
                        ' waiting, for example while another connection holds a lock on the
                        ' database file, before it fails.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PARTY_UEN" & _
                            " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' SQLite's = comparison does not ignore trailing spaces. "ABC " and "ABC"
                        ' are different keys here, unlike under SQL Server.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                        ' With no explicit transaction, SQLite wraps this DELETE in its own
                        ' implicit transaction and commits it when the statement finishes.
                        .ExecuteNonQuery()
                    End With
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text; this branch does no
                    ' lookup by error code.
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Delete Party Trader")
                    ' Same Administrators-role test as in the SQL Server handler. It checks the
                    ' Windows account the process runs under, not any user name stored in the
                    ' database.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ' The logger gets the SQLiteException object itself, not the text shown in the
                    ' message box.
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    ' Exceptions other than SQLiteException are not shown here and go to the
                    ' caller unchanged.
                    Throw ex
                End Try

            ' Reached for every other value, including a Nothing string. Visual Basic treats
            ' Nothing as an empty string in these equality tests, so an empty configuration ends
            ' up here instead of throwing.
            Case Else
                ' An unrecognised database type only shows this message. No exception is raised,
                ' and no statement runs.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "DeleteProxy Method"
    ''' <summary>
    ''' Removes every party trader row. Errors are handled as in Delete: on SQL Server and SQLite
    ''' they are shown and logged but not rethrown.
    ''' </summary>
    Public Sub DeleteProxy() _
       Implements TradEConnectShared.Interfaces.IPartyTrader.DeleteProxy
        ' Same dispatch as Delete. The statement takes no argument, so none of the branches binds
        ' any parameter.
        Dim strDBType = CalnoRixRegReader.getDatabaseType

        Select Case strDBType

            ' On MySQL a failed bulk delete reaches the caller as an exception. On the other two
            ' engines the user only sees a message box and the call returns normally.
            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' There is no WHERE clause, so every row in TTEC_PARTY_UEN is removed by
                        ' one statement. The table itself remains, and nothing in this method asks
                        ' for confirmation.
                        .CommandText = "DELETE FROM TTEC_PARTY_UEN"

                        ' No parameters are added, so the command text is sent exactly as written
                        ' and removes every row the statement can reach.
                        .ExecuteNonQuery()
                    End With
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            ' A SqlException raised here, whether from Open or from the DELETE, gets the same
            ' lookup, message box and logging as in Delete.
            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        ' On a large table a full DELETE can take a long time. The 120-second
                        ' timeout bounds the wait, and when it runs out the handler below reports
                        ' the error.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PARTY_UEN"

                        ' The affected-row count is discarded. An already empty table gives the
                        ' same silent result as a full one.
                        .ExecuteNonQuery()
                    End With
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The lookup is keyed by the engine name and the error number, so a given
                    ' number gives the same text here as in Delete. Only the title of the box
                    ' differs.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The title "Delete All Party Traders" lets the user tell a failed bulk
                        ' delete from a failed single-row Delete.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Delete All Party Traders")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Delete All Party Traders")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    ' Exceptions that are not a SqlException go to the caller without a message
                    ' box or a log entry.
                    Throw ex
                End Try

            ' In this SQLite branch, a provider error shows the provider's own message text and
            ' does not reach the caller.
            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PARTY_UEN"

                        ' SQLite runs this statement inside its own implicit transaction, so a
                        ' failure part way through leaves the table as it was.
                        .ExecuteNonQuery()
                    End With
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    ' The provider's own message is shown with the bulk-delete title. No lookup by
                    ' error code is done on SQLite.
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Delete All Party Traders")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' With an unknown type no statement runs. The message is the only sign that
                ' nothing was deleted.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "LoadProxy Method"
    ''' <summary>
    ''' Returns all rows sorted by Company_Name_1. After a handled SQL Server or SQLite error, or
    ''' with an unknown database type, the DataSet comes back with no tables, so callers need to
    ''' check Tables.Count before indexing.
    ''' </summary>
    Public Function LoadProxy() As DataSet _
    Implements TradEConnectShared.Interfaces.IPartyTrader.LoadProxy
        Dim strDBType = CalnoRixRegReader.getDatabaseType
        ' The DataSet is created before dispatch, so every path, including the error paths and the
        ' unknown-type path, has an object to return.
        Dim oDs As New DataSet

        Select Case strDBType

            ' On MySQL a failed query reaches the caller as an exception instead of producing an
            ' empty DataSet.
            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter keeps a reference to this command object. The connection and text
                ' assigned below are therefore what Fill runs, even though they are set after the
                ' adapter is built.
                Dim MySqlda As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' SELECT * makes the result carry whatever columns the table has, so a
                        ' column added to the table shows up in the DataSet without any change to
                        ' this text.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " ORDER BY Company_Name_1 ASC"
                    End With

                    ' The connection was opened above, so Fill leaves it open and Close below
                    ' releases it. Fill names the new table "Table", its default, and callers
                    ' reach it as Tables(0).
                    MySqlda.Fill(oDs)
                    ' Dropping the command reference leaves the adapter and the filled DataSet
                    ' untouched. The rows are already copied into oDs.
                    MySqlcmd = Nothing

                    ' Close releases the connection once Fill has read every row into memory. The
                    ' returned DataSet needs no open connection.
                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            ' The SQL Server branch returns the same shape of result as MySQL: one table named
            ' "Table", sorted by Company_Name_1.
            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand
                Dim Sqlda As New SqlClient.SqlDataAdapter(SqlCmd)

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The list can include
                        ' rows from a Save or Update not yet committed in another session, and
                        ' rows moved by concurrent changes may be skipped or read twice. The MySQL
                        ' and SQLite statements carry no such hint.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WITH(NOLOCK)" & _
                            " ORDER BY Company_Name_1 ASC"
                    End With

                    ' Fill adds one DataTable with one DataRow per result row, in ORDER BY order.
                    ' An empty table still produces a DataTable with its columns and zero rows, so
                    ' Tables.Count is 1 even when there are no parties.
                    Sqlda.Fill(oDs)
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' Every read method in this class uses the title "Load Party Trader", so
                        ' the box alone does not tell which lookup failed.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    ' Exceptions that are not a SqlException go to the caller. In that case no
                    ' DataSet is returned at all.
                    Throw ex
                End Try

            ' In this branch a SQLite error leaves oDs with no tables, just as a handled SQL
            ' Server error does.
            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand
                Dim Sqliteda As New SQLite.SQLiteDataAdapter(SqliteCmd)

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " ORDER BY Company_Name_1 ASC"
                    End With

                    ' Under SQLite's default BINARY collation, ORDER BY sorts uppercase before
                    ' lowercase unless the column declares another collation. For example, "Zeta
                    ' Co" comes before "alpha Co".
                    Sqliteda.Fill(oDs)
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    ' On SQLite the provider message is shown, and both logs run after the box is
                    ' closed. The empty DataSet is still returned.
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            ' No query runs, and the caller receives the empty DataSet created at the top once the
            ' message is closed.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' When nothing was filled, this is a DataSet with no tables, not Nothing.
        Return oDs
    End Function
#End Region

#Region "LoadRecordByShCd Method"
    ''' <summary>
    ''' Loads one party by short code into a struct. A code with no row returns the struct as
    ''' created, with none of its members set here.
    ''' </summary>
    Public Function LoadRecordByShCd(ByVal strInhouseShortCode As String) As TradEConnectShared.Structures.structPartyTrader _
    Implements TradEConnectShared.Interfaces.IPartyTrader.LoadRecordByShCd
        Dim strDBType = CalnoRixRegReader.getDatabaseType
        Dim oDs As New DataSet
        ' The struct is created up front and comes back untouched when no row matches, when a SQL
        ' Server or SQLite error has been handled, or when the database type is unknown.
        Dim oStruct As New TradEConnectShared.Structures.structPartyTrader

        Select Case strDBType

            ' MySQL lookup errors go to the caller, so on this engine a failure cannot be mistaken
            ' for "not found".
            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlda As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' SELECT * is needed because the mapping below reads about forty columns
                        ' by name. If one of those columns is missing from the table, oRow.Item
                        ' throws an ArgumentException during mapping.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    ' All rows carrying this code are loaded if there are several. The block after
                    ' the Select maps just the first of them.
                    MySqlda.Fill(oDs)
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand
                Dim Sqlda As New SqlClient.SqlDataAdapter(SqlCmd)

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        ' Same 120-second limit as the other SQL Server commands. A timeout
                        ' arrives as a SqlException and leaves the struct unfilled.
                        .CommandTimeout = 120
                        ' This single-row read also uses NOLOCK, so it can return values from an
                        ' Update that another session has not yet committed.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WITH(NOLOCK)" & _
                            " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' The code is compared with = after SQL Server's trailing-space rule, so a
                        ' padded code still finds its row.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    ' When the code matches no row, Fill still adds a table, but with zero rows,
                    ' so the mapping block below is skipped.
                    Sqlda.Fill(oDs)
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                End Try

            ' On SQLite a handled error likewise returns the struct as it was created, with none
            ' of its members set here.
            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand
                Dim Sqliteda As New SQLite.SQLiteDataAdapter(SqliteCmd)

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' SQLite compares the code exactly, including trailing spaces and case,
                        ' unless the column's collation says otherwise.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    ' Fill reads the matching rows into memory before the connection is closed on
                    ' the next lines.
                    Sqliteda.Fill(oDs)
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            ' With an unknown type, oDs has no tables, so the mapping block is skipped and the new
            ' struct is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Only the first returned row is mapped. With no match, the caller receives the struct as
        ' it was created, with none of its members set here.
        If oDs.Tables.Count > 0 AndAlso oDs.Tables(0).Rows.Count > 0 Then
            ' Rows(0) cannot fail here, because the condition above has just checked that at least
            ' one row exists.
            Dim oRow As DataRow = oDs.Tables(0).Rows(0)

            ' Convert.ToString turns a DBNull column into an empty string. Null text columns
            ' therefore reach the struct as "" rather than Nothing.
            oStruct.InhouseShortCode = Convert.ToString(oRow.Item("Inhouse_Short_Code"))
            ' A null CR number becomes "", so a caller cannot tell a missing CR number from an
            ' empty one.
            oStruct.CompanyCRNumber = Convert.ToString(oRow.Item("Company_CR_Number"))
            oStruct.CompanyName1 = Convert.ToString(oRow.Item("Company_Name_1"))
            oStruct.CompanyName2 = Convert.ToString(oRow.Item("Company_Name_2"))
            oStruct.CompanyName3 = Convert.ToString(oRow.Item("Company_Name_3"))
            oStruct.CompanyAddress1 = Convert.ToString(oRow.Item("Company_Address_1"))
            oStruct.CompanyAddress2 = Convert.ToString(oRow.Item("Company_Address_2"))
            oStruct.CompanyAddress3 = Convert.ToString(oRow.Item("Company_Address_3"))
            oStruct.CityName = Convert.ToString(oRow.Item("City_Name"))
            oStruct.CountrySubentityCode = Convert.ToString(oRow.Item("Country_Subentity_Code"))
            oStruct.CountrySubentity = Convert.ToString(oRow.Item("Country_Subentity"))
            oStruct.PostalZone = Convert.ToString(oRow.Item("Postal_Zone"))
            oStruct.CountryCode = Convert.ToString(oRow.Item("Country_Code"))
            ' Convert.ToBoolean throws on DBNull, so each indicator column is tested first and a
            ' null reads as False. Save and Update write the integers 1 and 0, and any nonzero
            ' number converts to True.
            If IsDBNull(oRow.Item("Me_Indicator")) Then
                oStruct.MeIndicator = False
            Else
                ' On a numeric column Convert.ToBoolean gives True for any nonzero value and False
                ' for 0. A text column holding anything other than "True" or "False" would throw a
                ' FormatException.
                oStruct.MeIndicator = Convert.ToBoolean(oRow.Item("Me_Indicator"))
            End If
            ' BG_Indicator is text, so it goes through Convert.ToString like the names. It needs
            ' no DBNull test, because a null becomes "".
            oStruct.BGIndicator = Convert.ToString(oRow.Item("BG_Indicator"))
            If IsDBNull(oRow.Item("InterBankGiro_Indicator")) Then
                oStruct.InterBankGiroIndicator = False
            Else
                oStruct.InterBankGiroIndicator = Convert.ToBoolean(oRow.Item("InterBankGiro_Indicator"))
            End If
            ' Same guard as above. A null is read as False and never passed to Convert.ToBoolean.
            If IsDBNull(oRow.Item("Sea_Carrier_Indicator")) Then
                oStruct.SeaCarrierIndicator = False
            Else
                oStruct.SeaCarrierIndicator = Convert.ToBoolean(oRow.Item("Sea_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Air_Carrier_Indicator")) Then
                oStruct.AirCarrierIndicator = False
            Else
                oStruct.AirCarrierIndicator = Convert.ToBoolean(oRow.Item("Air_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Consignee_Indicator")) Then
                oStruct.ConsigneeIndicator = False
            Else
                oStruct.ConsigneeIndicator = Convert.ToBoolean(oRow.Item("Consignee_Indicator"))
            End If
            If IsDBNull(oRow.Item("Importer_Indicator")) Then
                oStruct.ImporterIndicator = False
            Else
                oStruct.ImporterIndicator = Convert.ToBoolean(oRow.Item("Importer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Exporter_Indicator")) Then
                oStruct.ExporterIndicator = False
            Else
                oStruct.ExporterIndicator = Convert.ToBoolean(oRow.Item("Exporter_Indicator"))
            End If
            If IsDBNull(oRow.Item("Supplier_Manufacturer_Indicator")) Then
                oStruct.SupplierManufacturerIndicator = False
            Else
                oStruct.SupplierManufacturerIndicator = Convert.ToBoolean(oRow.Item("Supplier_Manufacturer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Claimant_Indicator")) Then
                oStruct.ClaimantIndicator = False
            Else
                oStruct.ClaimantIndicator = Convert.ToBoolean(oRow.Item("Claimant_Indicator"))
            End If
            If IsDBNull(oRow.Item("End_User_Indicator")) Then
                oStruct.EndUserIndicator = False
            Else
                oStruct.EndUserIndicator = Convert.ToBoolean(oRow.Item("End_User_Indicator"))
            End If
            If IsDBNull(oRow.Item("Freight_Forwarder_Indicator")) Then
                oStruct.FreightForwarderIndicator = False
            Else
                oStruct.FreightForwarderIndicator = Convert.ToBoolean(oRow.Item("Freight_Forwarder_Indicator"))
            End If
            ' Text columns from here on may be null in the table and come back as empty strings.
            oStruct.ContactPersonTitle = Convert.ToString(oRow.Item("Contact_Person_Title"))
            ' The struct is filled member by member and by column name, so the order of these
            ' assignments has no effect on the result.
            oStruct.SupplierImporterRelationship = Convert.ToString(oRow.Item("Supplier_Importer_Relationship"))
            oStruct.SupplierManufacturerCode = Convert.ToString(oRow.Item("Supplier_Manufacturer_Code"))
            oStruct.ContactPersonName1 = Convert.ToString(oRow.Item("Contact_Person_Name_1"))
            oStruct.ContactPersonName2 = Convert.ToString(oRow.Item("Contact_Person_Name_2"))
            oStruct.ContactPersonName3 = Convert.ToString(oRow.Item("Contact_Person_Name_3"))
            oStruct.ContactPersonNationality = Convert.ToString(oRow.Item("Contact_Person_Nationality"))
            oStruct.ContactPersonICNumber = Convert.ToString(oRow.Item("Contact_Person_IC_Number"))
            oStruct.ContactPersonTelephoneNumber = Convert.ToString(oRow.Item("Contact_Person_Telephone_Number"))
            oStruct.ContactPersonHandphoneNumber = Convert.ToString(oRow.Item("Contact_Person_Handphone_Number"))
            oStruct.ContactPersonFaxNumber = Convert.ToString(oRow.Item("Contact_Person_Fax_Number"))
            oStruct.ContactPersonMailbox = Convert.ToString(oRow.Item("Contact_Person_Mailbox"))
            oStruct.ContactPersonEmail = Convert.ToString(oRow.Item("Contact_Person_Email"))
            oStruct.Remarks = Convert.ToString(oRow.Item("Remarks"))
            ' A null Time_Stamp is replaced by the MinDate constant, so the struct's DateTime
            ' always holds a value. A row that was never stamped can be recognised by comparing
            ' with that constant.
            If IsDBNull(oRow.Item("Time_Stamp")) Then
                oStruct.TimeStamp = CalnoRixConstant.MinDate
            Else
                ' A stored DateTime passes straight through. A text value is parsed using the
                ' current culture's date rules.
                oStruct.TimeStamp = Convert.ToDateTime(oRow.Item("Time_Stamp"))
            End If

            ' Setting oRow and oDs to Nothing only drops local references. The struct already
            ' holds every value it needs.
            oRow = Nothing
        End If
        oDs = Nothing

        Return oStruct
    End Function
#End Region

#Region "LoadRecordByCRNo Method"
    ''' <summary>
    ''' Same mapping as LoadRecordByShCd, matched on CR number. The CR number is not the key, so
    ''' several rows may match, and without ORDER BY the database decides which one comes first.
    ''' </summary>
    Public Function LoadRecordByCRNo(ByVal strCompanyCRNumber As String) As TradEConnectShared.Structures.structPartyTrader _
    Implements TradEConnectShared.Interfaces.IPartyTrader.LoadRecordByCRNo
        Dim strDBType = CalnoRixRegReader.getDatabaseType
        Dim oDs As New DataSet
        Dim oStruct As New TradEConnectShared.Structures.structPartyTrader

        Select Case strDBType

            ' As in the other loaders, MySQL failures go to the caller, while SQL Server and
            ' SQLite failures leave the struct as created.
            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlda As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Company_CR_Number = ?Company_CR_Number)"

                        ' A CR number is compared whole; there is no prefix or wildcard matching
                        ' here.
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                    End With

                    ' All rows sharing the CR number are loaded. Rows(0) is the one the database
                    ' returned first, and with no ORDER BY that choice is not fixed.
                    MySqlda.Fill(oDs)
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            ' The CR-number lookup on SQL Server uses the same NOLOCK read and the same message
            ' handling as the short-code lookup.
            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand
                Dim Sqlda As New SqlClient.SqlDataAdapter(SqlCmd)

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        ' Because of NOLOCK, a lookup that runs while another session's Update is
                        ' uncommitted can see the new values before they are committed, or before
                        ' they are rolled back.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WITH(NOLOCK)" & _
                            " WHERE (Company_CR_Number = @Company_CR_Number)"

                        ' The CR number is compared with SQL Server's = rules, so trailing spaces
                        ' are ignored and case follows the column's collation.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With

                    Sqlda.Fill(oDs)
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand
                Dim Sqliteda As New SQLite.SQLiteDataAdapter(SqliteCmd)

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Company_CR_Number = @Company_CR_Number)"

                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With

                    Sqliteda.Fill(oDs)
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Same guard as in LoadRecordByShCd: the struct is filled only when the query produced a
        ' table with at least one row.
        If oDs.Tables.Count > 0 AndAlso oDs.Tables(0).Rows.Count > 0 Then
            Dim oRow As DataRow = oDs.Tables(0).Rows(0)

            oStruct.InhouseShortCode = Convert.ToString(oRow.Item("Inhouse_Short_Code"))
            ' From here to the end of the block the mapping is the same as in LoadRecordByShCd,
            ' column for column. A new column has to be added to each copy of this mapping.
            oStruct.CompanyCRNumber = Convert.ToString(oRow.Item("Company_CR_Number"))
            oStruct.CompanyName1 = Convert.ToString(oRow.Item("Company_Name_1"))
            oStruct.CompanyName2 = Convert.ToString(oRow.Item("Company_Name_2"))
            oStruct.CompanyName3 = Convert.ToString(oRow.Item("Company_Name_3"))
            oStruct.CompanyAddress1 = Convert.ToString(oRow.Item("Company_Address_1"))
            oStruct.CompanyAddress2 = Convert.ToString(oRow.Item("Company_Address_2"))
            oStruct.CompanyAddress3 = Convert.ToString(oRow.Item("Company_Address_3"))
            oStruct.CityName = Convert.ToString(oRow.Item("City_Name"))
            oStruct.CountrySubentityCode = Convert.ToString(oRow.Item("Country_Subentity_Code"))
            oStruct.CountrySubentity = Convert.ToString(oRow.Item("Country_Subentity"))
            oStruct.PostalZone = Convert.ToString(oRow.Item("Postal_Zone"))
            oStruct.CountryCode = Convert.ToString(oRow.Item("Country_Code"))
            If IsDBNull(oRow.Item("Me_Indicator")) Then
                oStruct.MeIndicator = False
            Else
                oStruct.MeIndicator = Convert.ToBoolean(oRow.Item("Me_Indicator"))
            End If
            oStruct.BGIndicator = Convert.ToString(oRow.Item("BG_Indicator"))
            If IsDBNull(oRow.Item("InterBankGiro_Indicator")) Then
                oStruct.InterBankGiroIndicator = False
            Else
                oStruct.InterBankGiroIndicator = Convert.ToBoolean(oRow.Item("InterBankGiro_Indicator"))
            End If
            If IsDBNull(oRow.Item("Sea_Carrier_Indicator")) Then
                oStruct.SeaCarrierIndicator = False
            Else
                oStruct.SeaCarrierIndicator = Convert.ToBoolean(oRow.Item("Sea_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Air_Carrier_Indicator")) Then
                oStruct.AirCarrierIndicator = False
            Else
                oStruct.AirCarrierIndicator = Convert.ToBoolean(oRow.Item("Air_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Consignee_Indicator")) Then
                oStruct.ConsigneeIndicator = False
            Else
                oStruct.ConsigneeIndicator = Convert.ToBoolean(oRow.Item("Consignee_Indicator"))
            End If
            If IsDBNull(oRow.Item("Importer_Indicator")) Then
                oStruct.ImporterIndicator = False
            Else
                oStruct.ImporterIndicator = Convert.ToBoolean(oRow.Item("Importer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Exporter_Indicator")) Then
                oStruct.ExporterIndicator = False
            Else
                oStruct.ExporterIndicator = Convert.ToBoolean(oRow.Item("Exporter_Indicator"))
            End If
            If IsDBNull(oRow.Item("Supplier_Manufacturer_Indicator")) Then
                oStruct.SupplierManufacturerIndicator = False
            Else
                oStruct.SupplierManufacturerIndicator = Convert.ToBoolean(oRow.Item("Supplier_Manufacturer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Claimant_Indicator")) Then
                oStruct.ClaimantIndicator = False
            Else
                oStruct.ClaimantIndicator = Convert.ToBoolean(oRow.Item("Claimant_Indicator"))
            End If
            If IsDBNull(oRow.Item("End_User_Indicator")) Then
                oStruct.EndUserIndicator = False
            Else
                oStruct.EndUserIndicator = Convert.ToBoolean(oRow.Item("End_User_Indicator"))
            End If
            If IsDBNull(oRow.Item("Freight_Forwarder_Indicator")) Then
                oStruct.FreightForwarderIndicator = False
            Else
                oStruct.FreightForwarderIndicator = Convert.ToBoolean(oRow.Item("Freight_Forwarder_Indicator"))
            End If
            oStruct.ContactPersonTitle = Convert.ToString(oRow.Item("Contact_Person_Title"))
            oStruct.SupplierImporterRelationship = Convert.ToString(oRow.Item("Supplier_Importer_Relationship"))
            oStruct.SupplierManufacturerCode = Convert.ToString(oRow.Item("Supplier_Manufacturer_Code"))
            oStruct.ContactPersonName1 = Convert.ToString(oRow.Item("Contact_Person_Name_1"))
            oStruct.ContactPersonName2 = Convert.ToString(oRow.Item("Contact_Person_Name_2"))
            oStruct.ContactPersonName3 = Convert.ToString(oRow.Item("Contact_Person_Name_3"))
            oStruct.ContactPersonNationality = Convert.ToString(oRow.Item("Contact_Person_Nationality"))
            oStruct.ContactPersonICNumber = Convert.ToString(oRow.Item("Contact_Person_IC_Number"))
            oStruct.ContactPersonTelephoneNumber = Convert.ToString(oRow.Item("Contact_Person_Telephone_Number"))
            oStruct.ContactPersonHandphoneNumber = Convert.ToString(oRow.Item("Contact_Person_Handphone_Number"))
            oStruct.ContactPersonFaxNumber = Convert.ToString(oRow.Item("Contact_Person_Fax_Number"))
            oStruct.ContactPersonMailbox = Convert.ToString(oRow.Item("Contact_Person_Mailbox"))
            oStruct.ContactPersonEmail = Convert.ToString(oRow.Item("Contact_Person_Email"))
            oStruct.Remarks = Convert.ToString(oRow.Item("Remarks"))
            If IsDBNull(oRow.Item("Time_Stamp")) Then
                oStruct.TimeStamp = CalnoRixConstant.MinDate
            Else
                oStruct.TimeStamp = Convert.ToDateTime(oRow.Item("Time_Stamp"))
            End If

            oRow = Nothing
        End If
        oDs = Nothing

        Return oStruct
    End Function
#End Region

#Region "LoadRecordByNam1 Method"
    ''' <summary>
    ''' Exact, whole-value match on Company_Name_1, unlike LoadRecordByCompanyName1, which matches a
    ''' prefix. Case sensitivity follows each database's collation.
    ''' </summary>
    Public Function LoadRecordByNam1(ByVal strCompanyName1 As String) As TradEConnectShared.Structures.structPartyTrader _
        Implements TradEConnectShared.Interfaces.IPartyTrader.LoadRecordByNam1
        Dim strDBType = CalnoRixRegReader.getDatabaseType
        Dim oDs As New DataSet
        Dim oStruct As New TradEConnectShared.Structures.structPartyTrader

        Select Case strDBType

            ' A whole-value lookup. A partial name finds nothing here, and
            ' LoadRecordByCompanyName1 is the method that matches on a leading fragment.
            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlda As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' With plain =, "ABC" does not find "ABC Trading". Only a name equal to
                        ' the whole stored value matches.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Company_Name_1 = ?Company_Name_1)"

                        .Parameters.Add("?Company_Name_1", strCompanyName1)
                    End With

                    MySqlda.Fill(oDs)
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand
                Dim Sqlda As New SqlClient.SqlDataAdapter(SqlCmd)

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WITH(NOLOCK)" & _
                            " WHERE (Company_Name_1 = @Company_Name_1)"

                        ' Under SQL Server a name with trailing spaces still matches the stored
                        ' name without them.
                        .Parameters.AddWithValue("@Company_Name_1", strCompanyName1)
                    End With

                    Sqlda.Fill(oDs)
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand
                Dim Sqliteda As New SQLite.SQLiteDataAdapter(SqliteCmd)

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Company_Name_1 = @Company_Name_1)"

                        ' Under SQLite, = compares case-sensitively by default, so "abc trading"
                        ' does not find "ABC Trading". The LIKE used in LoadRecordByCompanyName1
                        ' ignores ASCII case.
                        .Parameters.AddWithValue("@Company_Name_1", strCompanyName1)
                    End With

                    Sqliteda.Fill(oDs)
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Two parties with the same first name line cause no error. The first row returned is the
        ' one that is mapped.
        If oDs.Tables.Count > 0 AndAlso oDs.Tables(0).Rows.Count > 0 Then
            Dim oRow As DataRow = oDs.Tables(0).Rows(0)

            oStruct.InhouseShortCode = Convert.ToString(oRow.Item("Inhouse_Short_Code"))
            oStruct.CompanyCRNumber = Convert.ToString(oRow.Item("Company_CR_Number"))
            oStruct.CompanyName1 = Convert.ToString(oRow.Item("Company_Name_1"))
            oStruct.CompanyName2 = Convert.ToString(oRow.Item("Company_Name_2"))
            oStruct.CompanyName3 = Convert.ToString(oRow.Item("Company_Name_3"))
            oStruct.CompanyAddress1 = Convert.ToString(oRow.Item("Company_Address_1"))
            oStruct.CompanyAddress2 = Convert.ToString(oRow.Item("Company_Address_2"))
            oStruct.CompanyAddress3 = Convert.ToString(oRow.Item("Company_Address_3"))
            oStruct.CityName = Convert.ToString(oRow.Item("City_Name"))
            oStruct.CountrySubentityCode = Convert.ToString(oRow.Item("Country_Subentity_Code"))
            oStruct.CountrySubentity = Convert.ToString(oRow.Item("Country_Subentity"))
            oStruct.PostalZone = Convert.ToString(oRow.Item("Postal_Zone"))
            oStruct.CountryCode = Convert.ToString(oRow.Item("Country_Code"))
            If IsDBNull(oRow.Item("Me_Indicator")) Then
                oStruct.MeIndicator = False
            Else
                oStruct.MeIndicator = Convert.ToBoolean(oRow.Item("Me_Indicator"))
            End If
            oStruct.BGIndicator = Convert.ToString(oRow.Item("BG_Indicator"))
            If IsDBNull(oRow.Item("InterBankGiro_Indicator")) Then
                oStruct.InterBankGiroIndicator = False
            Else
                oStruct.InterBankGiroIndicator = Convert.ToBoolean(oRow.Item("InterBankGiro_Indicator"))
            End If
            If IsDBNull(oRow.Item("Sea_Carrier_Indicator")) Then
                oStruct.SeaCarrierIndicator = False
            Else
                oStruct.SeaCarrierIndicator = Convert.ToBoolean(oRow.Item("Sea_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Air_Carrier_Indicator")) Then
                oStruct.AirCarrierIndicator = False
            Else
                oStruct.AirCarrierIndicator = Convert.ToBoolean(oRow.Item("Air_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Consignee_Indicator")) Then
                oStruct.ConsigneeIndicator = False
            Else
                oStruct.ConsigneeIndicator = Convert.ToBoolean(oRow.Item("Consignee_Indicator"))
            End If
            If IsDBNull(oRow.Item("Importer_Indicator")) Then
                oStruct.ImporterIndicator = False
            Else
                oStruct.ImporterIndicator = Convert.ToBoolean(oRow.Item("Importer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Exporter_Indicator")) Then
                oStruct.ExporterIndicator = False
            Else
                oStruct.ExporterIndicator = Convert.ToBoolean(oRow.Item("Exporter_Indicator"))
            End If
            If IsDBNull(oRow.Item("Supplier_Manufacturer_Indicator")) Then
                oStruct.SupplierManufacturerIndicator = False
            Else
                oStruct.SupplierManufacturerIndicator = Convert.ToBoolean(oRow.Item("Supplier_Manufacturer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Claimant_Indicator")) Then
                oStruct.ClaimantIndicator = False
            Else
                oStruct.ClaimantIndicator = Convert.ToBoolean(oRow.Item("Claimant_Indicator"))
            End If
            If IsDBNull(oRow.Item("End_User_Indicator")) Then
                oStruct.EndUserIndicator = False
            Else
                oStruct.EndUserIndicator = Convert.ToBoolean(oRow.Item("End_User_Indicator"))
            End If
            If IsDBNull(oRow.Item("Freight_Forwarder_Indicator")) Then
                oStruct.FreightForwarderIndicator = False
            Else
                oStruct.FreightForwarderIndicator = Convert.ToBoolean(oRow.Item("Freight_Forwarder_Indicator"))
            End If
            oStruct.ContactPersonTitle = Convert.ToString(oRow.Item("Contact_Person_Title"))
            oStruct.SupplierImporterRelationship = Convert.ToString(oRow.Item("Supplier_Importer_Relationship"))
            oStruct.SupplierManufacturerCode = Convert.ToString(oRow.Item("Supplier_Manufacturer_Code"))
            oStruct.ContactPersonName1 = Convert.ToString(oRow.Item("Contact_Person_Name_1"))
            oStruct.ContactPersonName2 = Convert.ToString(oRow.Item("Contact_Person_Name_2"))
            oStruct.ContactPersonName3 = Convert.ToString(oRow.Item("Contact_Person_Name_3"))
            oStruct.ContactPersonNationality = Convert.ToString(oRow.Item("Contact_Person_Nationality"))
            oStruct.ContactPersonICNumber = Convert.ToString(oRow.Item("Contact_Person_IC_Number"))
            oStruct.ContactPersonTelephoneNumber = Convert.ToString(oRow.Item("Contact_Person_Telephone_Number"))
            oStruct.ContactPersonHandphoneNumber = Convert.ToString(oRow.Item("Contact_Person_Handphone_Number"))
            oStruct.ContactPersonFaxNumber = Convert.ToString(oRow.Item("Contact_Person_Fax_Number"))
            oStruct.ContactPersonMailbox = Convert.ToString(oRow.Item("Contact_Person_Mailbox"))
            oStruct.ContactPersonEmail = Convert.ToString(oRow.Item("Contact_Person_Email"))
            oStruct.Remarks = Convert.ToString(oRow.Item("Remarks"))
            If IsDBNull(oRow.Item("Time_Stamp")) Then
                oStruct.TimeStamp = CalnoRixConstant.MinDate
            Else
                oStruct.TimeStamp = Convert.ToDateTime(oRow.Item("Time_Stamp"))
            End If

            oRow = Nothing
        End If
        oDs = Nothing

        Return oStruct
    End Function
#End Region

#Region "LoadProxyBy35CompanyName1 Method"
    ''' <summary>
    ''' Runs the same query as LoadProxy. The only difference is that the three company names are
    ''' shortened to 35 characters in the returned rows.
    ''' </summary>
    Public Function LoadProxyBy35CompanyName1() As DataSet _
    Implements TradEConnectShared.Interfaces.IPartyTrader.LoadProxyBy35CompanyName1
        ' Dispatch and error handling match LoadProxy. Only the post-processing at the end
        ' differs.
        Dim strDBType = CalnoRixRegReader.getDatabaseType
        Dim oDs As New DataSet

        Select Case strDBType

            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlda As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' Sorting happens in the database on the full stored names, before any
                        ' cutting. Two names that agree in their first 35 characters stay in the
                        ' order of their full values.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " ORDER BY Company_Name_1 ASC"
                    End With

                    MySqlda.Fill(oDs)
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand
                Dim Sqlda As New SqlClient.SqlDataAdapter(SqlCmd)

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WITH(NOLOCK)" & _
                            " ORDER BY Company_Name_1 ASC"
                    End With

                    Sqlda.Fill(oDs)
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand
                Dim Sqliteda As New SQLite.SQLiteDataAdapter(SqliteCmd)

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " ORDER BY Company_Name_1 ASC"
                    End With

                    Sqliteda.Fill(oDs)
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Names longer than 35 characters are cut to their first 35. A 50-character name comes
        ' back as 35 characters, and a name of 35 or fewer is left alone. Only the returned
        ' DataSet changes; the stored rows keep their full names.
        If oDs.Tables.Count > 0 AndAlso oDs.Tables(0).Rows.Count > 0 Then
            ' After the loop, AcceptChanges marks every edited row as Unchanged. A data adapter
            ' later handed this DataSet therefore does not see the truncated names as edits to
            ' write back.
            For Each oRow As DataRow In oDs.Tables(0).Rows
                ' ToString on a DBNull value gives an empty string. A null name has length 0 and
                ' is skipped here instead of causing an exception.
                If oRow("Company_Name_1").ToString.Length > 35 Then
                    ' Substring(0, 35) keeps characters 0 to 34. A 50-character name loses its
                    ' last 15 characters, and a 36-character name loses one.
                    Dim strCompanyName1 As String = oRow("Company_Name_1").ToString.Substring(0, 35)
                    ' The new value replaces the cell only in this in-memory row. The row stays
                    ' Modified until AcceptChanges runs after the loop.
                    oRow("Company_Name_1") = strCompanyName1
                End If
                If oRow("Company_Name_2").ToString.Length > 35 Then
                    Dim strCompanyName2 As String = oRow("Company_Name_2").ToString.Substring(0, 35)
                    oRow("Company_Name_2") = strCompanyName2
                End If
                ' The third name is declared with 35 characters at most, so this branch is taken
                ' only for longer values stored by other means.
                If oRow("Company_Name_3").ToString.Length > 35 Then
                    Dim strCompanyName3 As String = oRow("Company_Name_3").ToString.Substring(0, 35)
                    oRow("Company_Name_3") = strCompanyName3
                End If
            Next
            'Accept the changes
            oDs.Tables(0).AcceptChanges()
        End If

        ' The table has been accepted, so DataSet.HasChanges is False for the caller even though
        ' the names were changed in memory.
        Return oDs
    End Function
#End Region

#Region "LoadRecordByCompanyName1 Method"
    ''' <summary>
    ''' Returns the first party whose Company_Name_1 starts with the given text, with the three
    ''' names cut to 35 characters. No ORDER BY is given, so when several names share the prefix,
    ''' which row comes first is up to the database.
    ''' </summary>
    Public Function LoadRecordByCompanyName1(ByVal strCompanyName1 As String) As TradEConnectShared.Structures.structPartyTrader _
        Implements TradEConnectShared.Interfaces.IPartyTrader.LoadRecordByCompanyName1
        ' The three names come back cut to 35 characters, while every other column is mapped as in
        ' LoadRecordByShCd.
        Dim strDBType = CalnoRixRegReader.getDatabaseType
        Dim oDs As New DataSet
        Dim oStruct As New TradEConnectShared.Structures.structPartyTrader

        Select Case strDBType

            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlda As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                        " WHERE Company_Name_1 LIKE ?Company_Name_1"
                        ' The search text becomes a prefix pattern. "ABC" is sent as "ABC%" and
                        ' matches "ABC Trading" but not "The ABC Co". Any % or _ in the input also
                        ' acts as a wildcard, and an empty string becomes "%", which matches every
                        ' row.
                        .Parameters.Add("?Company_Name_1", String.Concat(strCompanyName1, "%"))
                    End With

                    ' Every row whose name starts with the prefix is loaded. The mapping below
                    ' keeps just the first of them.
                    MySqlda.Fill(oDs)
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand
                Dim Sqlda As New SqlClient.SqlDataAdapter(SqlCmd)

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        ' On SQL Server, whether LIKE tells upper and lower case apart follows the
                        ' column's collation.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WITH(NOLOCK)" & _
                        " WHERE Company_Name_1 LIKE @Company_Name_1"
                        ' T-SQL LIKE also treats square brackets as pattern characters, so input
                        ' containing [ or ] can match differently from a literal search.
                        .Parameters.AddWithValue("@Company_Name_1", String.Concat(strCompanyName1, "%"))
                    End With

                    Sqlda.Fill(oDs)
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand
                Dim Sqliteda As New SQLite.SQLiteDataAdapter(SqliteCmd)

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WHERE Company_Name_1 LIKE @Company_Name_1"
                        ' SQLite's LIKE is case-insensitive for ASCII letters by default, so "abc"
                        ' finds "ABC Trading" here.
                        .Parameters.AddWithValue("@Company_Name_1", String.Concat(strCompanyName1, "%"))
                    End With

                    ' If no name starts with the given text, Fill yields a table with zero rows
                    ' and the struct is returned unfilled.
                    Sqliteda.Fill(oDs)
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The guard matches the other loaders, so an error, an unknown type or no prefix match all
        ' return the new struct.
        If oDs.Tables.Count > 0 AndAlso oDs.Tables(0).Rows.Count > 0 Then
            Dim oRow As DataRow = oDs.Tables(0).Rows(0)

            oStruct.InhouseShortCode = Convert.ToString(oRow.Item("Inhouse_Short_Code"))
            oStruct.CompanyCRNumber = Convert.ToString(oRow.Item("Company_CR_Number"))
            ' A 42-character Company_Name_1 is stored in the struct as its first 35 characters; 35
            ' or fewer pass unchanged. Len counts UTF-16 characters, and a null name gives length
            ' 0 and takes the Else path.
            If Len(Convert.ToString(oRow.Item("Company_Name_1"))) > 35 Then
                ' Calling ToString on the item is safe here, because the Len test above has
                ' already ruled out DBNull, whose text has length 0.
                oStruct.CompanyName1 = Convert.ToString(oRow.Item("Company_Name_1").ToString.Substring(0, 35))
            Else
                oStruct.CompanyName1 = Convert.ToString(oRow.Item("Company_Name_1"))
            End If
            ' Same 35-character cut for the second name, although the field itself allows 50.
            If Len(Convert.ToString(oRow.Item("Company_Name_2"))) > 35 Then
                oStruct.CompanyName2 = Convert.ToString(oRow.Item("Company_Name_2").ToString.Substring(0, 35))
            Else
                oStruct.CompanyName2 = Convert.ToString(oRow.Item("Company_Name_2"))
            End If
            ' The third name is declared with 35 characters at most, so this cut only matters for
            ' longer stored values.
            If Len(Convert.ToString(oRow.Item("Company_Name_3"))) > 35 Then
                oStruct.CompanyName3 = Convert.ToString(oRow.Item("Company_Name_3").ToString.Substring(0, 35))
            Else
                oStruct.CompanyName3 = Convert.ToString(oRow.Item("Company_Name_3"))
            End If
            ' From the addresses on, nothing is trimmed and the mapping matches LoadRecordByShCd.
            oStruct.CompanyAddress1 = Convert.ToString(oRow.Item("Company_Address_1"))
            oStruct.CompanyAddress2 = Convert.ToString(oRow.Item("Company_Address_2"))
            oStruct.CompanyAddress3 = Convert.ToString(oRow.Item("Company_Address_3"))
            oStruct.CityName = Convert.ToString(oRow.Item("City_Name"))
            oStruct.CountrySubentityCode = Convert.ToString(oRow.Item("Country_Subentity_Code"))
            oStruct.CountrySubentity = Convert.ToString(oRow.Item("Country_Subentity"))
            oStruct.PostalZone = Convert.ToString(oRow.Item("Postal_Zone"))
            oStruct.CountryCode = Convert.ToString(oRow.Item("Country_Code"))
            If IsDBNull(oRow.Item("Me_Indicator")) Then
                oStruct.MeIndicator = False
            Else
                oStruct.MeIndicator = Convert.ToBoolean(oRow.Item("Me_Indicator"))
            End If
            oStruct.BGIndicator = Convert.ToString(oRow.Item("BG_Indicator"))
            If IsDBNull(oRow.Item("InterBankGiro_Indicator")) Then
                oStruct.InterBankGiroIndicator = False
            Else
                oStruct.InterBankGiroIndicator = Convert.ToBoolean(oRow.Item("InterBankGiro_Indicator"))
            End If
            If IsDBNull(oRow.Item("Sea_Carrier_Indicator")) Then
                oStruct.SeaCarrierIndicator = False
            Else
                oStruct.SeaCarrierIndicator = Convert.ToBoolean(oRow.Item("Sea_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Air_Carrier_Indicator")) Then
                oStruct.AirCarrierIndicator = False
            Else
                oStruct.AirCarrierIndicator = Convert.ToBoolean(oRow.Item("Air_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Consignee_Indicator")) Then
                oStruct.ConsigneeIndicator = False
            Else
                oStruct.ConsigneeIndicator = Convert.ToBoolean(oRow.Item("Consignee_Indicator"))
            End If
            If IsDBNull(oRow.Item("Importer_Indicator")) Then
                oStruct.ImporterIndicator = False
            Else
                oStruct.ImporterIndicator = Convert.ToBoolean(oRow.Item("Importer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Exporter_Indicator")) Then
                oStruct.ExporterIndicator = False
            Else
                oStruct.ExporterIndicator = Convert.ToBoolean(oRow.Item("Exporter_Indicator"))
            End If
            If IsDBNull(oRow.Item("Supplier_Manufacturer_Indicator")) Then
                oStruct.SupplierManufacturerIndicator = False
            Else
                oStruct.SupplierManufacturerIndicator = Convert.ToBoolean(oRow.Item("Supplier_Manufacturer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Claimant_Indicator")) Then
                oStruct.ClaimantIndicator = False
            Else
                oStruct.ClaimantIndicator = Convert.ToBoolean(oRow.Item("Claimant_Indicator"))
            End If
            If IsDBNull(oRow.Item("End_User_Indicator")) Then
                oStruct.EndUserIndicator = False
            Else
                oStruct.EndUserIndicator = Convert.ToBoolean(oRow.Item("End_User_Indicator"))
            End If
            If IsDBNull(oRow.Item("Freight_Forwarder_Indicator")) Then
                oStruct.FreightForwarderIndicator = False
            Else
                oStruct.FreightForwarderIndicator = Convert.ToBoolean(oRow.Item("Freight_Forwarder_Indicator"))
            End If
            oStruct.ContactPersonTitle = Convert.ToString(oRow.Item("Contact_Person_Title"))
            oStruct.SupplierImporterRelationship = Convert.ToString(oRow.Item("Supplier_Importer_Relationship"))
            oStruct.SupplierManufacturerCode = Convert.ToString(oRow.Item("Supplier_Manufacturer_Code"))
            oStruct.ContactPersonName1 = Convert.ToString(oRow.Item("Contact_Person_Name_1"))
            oStruct.ContactPersonName2 = Convert.ToString(oRow.Item("Contact_Person_Name_2"))
            oStruct.ContactPersonName3 = Convert.ToString(oRow.Item("Contact_Person_Name_3"))
            oStruct.ContactPersonNationality = Convert.ToString(oRow.Item("Contact_Person_Nationality"))
            oStruct.ContactPersonICNumber = Convert.ToString(oRow.Item("Contact_Person_IC_Number"))
            oStruct.ContactPersonTelephoneNumber = Convert.ToString(oRow.Item("Contact_Person_Telephone_Number"))
            oStruct.ContactPersonHandphoneNumber = Convert.ToString(oRow.Item("Contact_Person_Handphone_Number"))
            oStruct.ContactPersonFaxNumber = Convert.ToString(oRow.Item("Contact_Person_Fax_Number"))
            oStruct.ContactPersonMailbox = Convert.ToString(oRow.Item("Contact_Person_Mailbox"))
            oStruct.ContactPersonEmail = Convert.ToString(oRow.Item("Contact_Person_Email"))
            oStruct.Remarks = Convert.ToString(oRow.Item("Remarks"))
            If IsDBNull(oRow.Item("Time_Stamp")) Then
                oStruct.TimeStamp = CalnoRixConstant.MinDate
            Else
                oStruct.TimeStamp = Convert.ToDateTime(oRow.Item("Time_Stamp"))
            End If

            oRow = Nothing
        End If
        oDs = Nothing

        Return oStruct
    End Function
#End Region

#Region "LoadRecordBySupplierManufacturerCode Method"
    ''' <summary>
    ''' Looks a party up by supplier manufacturer code, with the same first-row and null rules as
    ''' LoadRecordByShCd. An empty code matches only rows that hold an empty string, never NULL,
    ''' because = does not match NULL in SQL.
    ''' </summary>
    Public Function LoadRecordBySupplierManufacturerCode(ByVal strSupplierManufacturerCode As String) As TradEConnectShared.Structures.structPartyTrader _
    Implements TradEConnectShared.Interfaces.IPartyTrader.LoadRecordBySupplierManufacturerCode
        ' Uses the same first-row mapping as the other single-record loaders, with the supplier
        ' manufacturer code as the only filter.
        Dim strDBType = CalnoRixRegReader.getDatabaseType
        Dim oDs As New DataSet
        Dim oStruct As New TradEConnectShared.Structures.structPartyTrader

        Select Case strDBType

            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySqlda As New MySql.Data.MySqlClient.MySqlDataAdapter(MySqlcmd)

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' A plain = on the code column. A code stored with different case may or
                        ' may not match, depending on the engine and the collation.
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Supplier_Manufacturer_Code = ?Supplier_Manufacturer_Code)"

                        ' The code is bound as a parameter, so quotes or wildcard characters in it
                        ' are compared literally.
                        .Parameters.Add("?Supplier_Manufacturer_Code", strSupplierManufacturerCode)
                    End With

                    ' All rows sharing the code are loaded, and the block after the Select maps
                    ' just the first.
                    MySqlda.Fill(oDs)
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand
                Dim Sqlda As New SqlClient.SqlDataAdapter(SqlCmd)

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN WITH(NOLOCK)" & _
                            " WHERE (Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code)"

                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", strSupplierManufacturerCode)
                    End With

                    ' Because of NOLOCK, the row read here may come from an insert or update that
                    ' another session has not yet committed.
                    Sqlda.Fill(oDs)
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand
                Dim Sqliteda As New SQLite.SQLiteDataAdapter(SqliteCmd)

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY_UEN" & _
                            " WHERE (Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code)"

                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", strSupplierManufacturerCode)
                    End With

                    ' An empty result leaves a table with no rows, so the struct comes back as
                    ' created.
                    Sqliteda.Fill(oDs)
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' With several matches, the parties not chosen are not reported in any way. The caller
        ' sees one party.
        If oDs.Tables.Count > 0 AndAlso oDs.Tables(0).Rows.Count > 0 Then
            Dim oRow As DataRow = oDs.Tables(0).Rows(0)

            oStruct.InhouseShortCode = Convert.ToString(oRow.Item("Inhouse_Short_Code"))
            oStruct.CompanyCRNumber = Convert.ToString(oRow.Item("Company_CR_Number"))
            oStruct.CompanyName1 = Convert.ToString(oRow.Item("Company_Name_1"))
            oStruct.CompanyName2 = Convert.ToString(oRow.Item("Company_Name_2"))
            oStruct.CompanyName3 = Convert.ToString(oRow.Item("Company_Name_3"))
            oStruct.CompanyAddress1 = Convert.ToString(oRow.Item("Company_Address_1"))
            oStruct.CompanyAddress2 = Convert.ToString(oRow.Item("Company_Address_2"))
            oStruct.CompanyAddress3 = Convert.ToString(oRow.Item("Company_Address_3"))
            oStruct.CityName = Convert.ToString(oRow.Item("City_Name"))
            oStruct.CountrySubentityCode = Convert.ToString(oRow.Item("Country_Subentity_Code"))
            oStruct.CountrySubentity = Convert.ToString(oRow.Item("Country_Subentity"))
            oStruct.PostalZone = Convert.ToString(oRow.Item("Postal_Zone"))
            oStruct.CountryCode = Convert.ToString(oRow.Item("Country_Code"))
            If IsDBNull(oRow.Item("Me_Indicator")) Then
                oStruct.MeIndicator = False
            Else
                oStruct.MeIndicator = Convert.ToBoolean(oRow.Item("Me_Indicator"))
            End If
            oStruct.BGIndicator = Convert.ToString(oRow.Item("BG_Indicator"))
            If IsDBNull(oRow.Item("InterBankGiro_Indicator")) Then
                oStruct.InterBankGiroIndicator = False
            Else
                oStruct.InterBankGiroIndicator = Convert.ToBoolean(oRow.Item("InterBankGiro_Indicator"))
            End If
            If IsDBNull(oRow.Item("Sea_Carrier_Indicator")) Then
                oStruct.SeaCarrierIndicator = False
            Else
                oStruct.SeaCarrierIndicator = Convert.ToBoolean(oRow.Item("Sea_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Air_Carrier_Indicator")) Then
                oStruct.AirCarrierIndicator = False
            Else
                oStruct.AirCarrierIndicator = Convert.ToBoolean(oRow.Item("Air_Carrier_Indicator"))
            End If
            If IsDBNull(oRow.Item("Consignee_Indicator")) Then
                oStruct.ConsigneeIndicator = False
            Else
                oStruct.ConsigneeIndicator = Convert.ToBoolean(oRow.Item("Consignee_Indicator"))
            End If
            If IsDBNull(oRow.Item("Importer_Indicator")) Then
                oStruct.ImporterIndicator = False
            Else
                oStruct.ImporterIndicator = Convert.ToBoolean(oRow.Item("Importer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Exporter_Indicator")) Then
                oStruct.ExporterIndicator = False
            Else
                oStruct.ExporterIndicator = Convert.ToBoolean(oRow.Item("Exporter_Indicator"))
            End If
            If IsDBNull(oRow.Item("Supplier_Manufacturer_Indicator")) Then
                oStruct.SupplierManufacturerIndicator = False
            Else
                oStruct.SupplierManufacturerIndicator = Convert.ToBoolean(oRow.Item("Supplier_Manufacturer_Indicator"))
            End If
            If IsDBNull(oRow.Item("Claimant_Indicator")) Then
                oStruct.ClaimantIndicator = False
            Else
                oStruct.ClaimantIndicator = Convert.ToBoolean(oRow.Item("Claimant_Indicator"))
            End If
            If IsDBNull(oRow.Item("End_User_Indicator")) Then
                oStruct.EndUserIndicator = False
            Else
                oStruct.EndUserIndicator = Convert.ToBoolean(oRow.Item("End_User_Indicator"))
            End If
            If IsDBNull(oRow.Item("Freight_Forwarder_Indicator")) Then
                oStruct.FreightForwarderIndicator = False
            Else
                oStruct.FreightForwarderIndicator = Convert.ToBoolean(oRow.Item("Freight_Forwarder_Indicator"))
            End If
            oStruct.ContactPersonTitle = Convert.ToString(oRow.Item("Contact_Person_Title"))
            oStruct.SupplierImporterRelationship = Convert.ToString(oRow.Item("Supplier_Importer_Relationship"))
            oStruct.SupplierManufacturerCode = Convert.ToString(oRow.Item("Supplier_Manufacturer_Code"))
            oStruct.ContactPersonName1 = Convert.ToString(oRow.Item("Contact_Person_Name_1"))
            oStruct.ContactPersonName2 = Convert.ToString(oRow.Item("Contact_Person_Name_2"))
            oStruct.ContactPersonName3 = Convert.ToString(oRow.Item("Contact_Person_Name_3"))
            oStruct.ContactPersonNationality = Convert.ToString(oRow.Item("Contact_Person_Nationality"))
            oStruct.ContactPersonICNumber = Convert.ToString(oRow.Item("Contact_Person_IC_Number"))
            oStruct.ContactPersonTelephoneNumber = Convert.ToString(oRow.Item("Contact_Person_Telephone_Number"))
            oStruct.ContactPersonHandphoneNumber = Convert.ToString(oRow.Item("Contact_Person_Handphone_Number"))
            oStruct.ContactPersonFaxNumber = Convert.ToString(oRow.Item("Contact_Person_Fax_Number"))
            oStruct.ContactPersonMailbox = Convert.ToString(oRow.Item("Contact_Person_Mailbox"))
            oStruct.ContactPersonEmail = Convert.ToString(oRow.Item("Contact_Person_Email"))
            oStruct.Remarks = Convert.ToString(oRow.Item("Remarks"))
            If IsDBNull(oRow.Item("Time_Stamp")) Then
                oStruct.TimeStamp = CalnoRixConstant.MinDate
            Else
                oStruct.TimeStamp = Convert.ToDateTime(oRow.Item("Time_Stamp"))
            End If

            oRow = Nothing
        End If
        oDs = Nothing

        Return oStruct
    End Function
#End Region

#Region "Save Method"
    ''' <summary>
    ''' Inserts a new row built from the struct. The key comes from sPartyTrader.InhouseShortCode
    ''' and is also handed back through strInhouseShortCode. If the database rejects the insert, the
    ''' SQL Server and SQLite branches report it to the user as a duplicate short code.
    ''' </summary>
    Public Sub Save( _
        ByVal sPartyTrader As TradEConnectShared.Structures.structPartyTrader, _
        ByRef strInhouseShortCode As String) _
        Implements TradEConnectShared.Interfaces.IPartyTrader.Save
        ' The database type is read before the struct is copied, but nothing in between depends on
        ' it.
        Dim strDBType = CalnoRixRegReader.getDatabaseType

        ' The ByRef code is assigned before any database work. The caller therefore gets the
        ' struct's code back even when the insert fails or the database type is not recognised.
        strInhouseShortCode = sPartyTrader.InhouseShortCode
        ' The struct is copied into this instance's public fields, so after the call the instance
        ' holds the values last saved. TimeStamp is not copied.
        InhouseShortCode = sPartyTrader.InhouseShortCode
        ' Each struct member is copied to the field of the same name. The parameters below read
        ' these fields, not the struct.
        CompanyCRNumber = sPartyTrader.CompanyCRNumber
        CompanyName1 = sPartyTrader.CompanyName1
        CompanyName2 = sPartyTrader.CompanyName2
        CompanyName3 = sPartyTrader.CompanyName3
        CompanyAddress1 = sPartyTrader.CompanyAddress1
        CompanyAddress2 = sPartyTrader.CompanyAddress2
        CompanyAddress3 = sPartyTrader.CompanyAddress3
        CityName = sPartyTrader.CityName
        CountrySubentityCode = sPartyTrader.CountrySubentityCode
        CountrySubentity = sPartyTrader.CountrySubentity
        PostalZone = sPartyTrader.PostalZone
        CountryCode = sPartyTrader.CountryCode
        ' The flags are copied as Booleans here. The conversion to 1 or 0 happens only when the
        ' parameters are bound.
        MeIndicator = sPartyTrader.MeIndicator
        BGIndicator = sPartyTrader.BGIndicator
        InterBankGiroIndicator = sPartyTrader.InterBankGiroIndicator
        SeaCarrierIndicator = sPartyTrader.SeaCarrierIndicator
        AirCarrierIndicator = sPartyTrader.AirCarrierIndicator
        ConsigneeIndicator = sPartyTrader.ConsigneeIndicator
        ImporterIndicator = sPartyTrader.ImporterIndicator
        ExporterIndicator = sPartyTrader.ExporterIndicator
        SupplierManufacturerIndicator = sPartyTrader.SupplierManufacturerIndicator
        ClaimantIndicator = sPartyTrader.ClaimantIndicator
        EndUserIndicator = sPartyTrader.EndUserIndicator
        FreightForwarderIndicator = sPartyTrader.FreightForwarderIndicator
        SupplierImporterRelationship = sPartyTrader.SupplierImporterRelationship
        SupplierManufacturerCode = sPartyTrader.SupplierManufacturerCode
        ContactPersonTitle = sPartyTrader.ContactPersonTitle
        ContactPersonName1 = sPartyTrader.ContactPersonName1
        ContactPersonName2 = sPartyTrader.ContactPersonName2
        ContactPersonName3 = sPartyTrader.ContactPersonName3
        ContactPersonNationality = sPartyTrader.ContactPersonNationality
        ContactPersonICNumber = sPartyTrader.ContactPersonICNumber
        ContactPersonTelephoneNumber = sPartyTrader.ContactPersonTelephoneNumber
        ContactPersonHandphoneNumber = sPartyTrader.ContactPersonHandphoneNumber
        ContactPersonFaxNumber = sPartyTrader.ContactPersonFaxNumber
        ContactPersonMailbox = sPartyTrader.ContactPersonMailbox
        ContactPersonEmail = sPartyTrader.ContactPersonEmail
        Remarks = sPartyTrader.Remarks

        ' Dispatch works as in Delete. An unknown type shows the configuration message, and
        ' nothing is written.
        Select Case strDBType

            ' On MySQL a failed insert, including a duplicate key, goes to the caller as an
            ' exception instead of the duplicate-code message shown by the other branches.
            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' The columns are named in the statement, so it does not depend on the
                        ' table's column order. Any column not named here gets its database
                        ' default.
                        .CommandText = "INSERT INTO TTEC_PARTY_UEN" & _
                            " ( Inhouse_Short_Code," & _
                            " Company_CR_Number," & _
                            " Company_Name_1," & _
                            " Company_Name_2," & _
                            " Company_Name_3," & _
                            " Company_Address_1," & _
                            " Company_Address_2," & _
                            " Company_Address_3," & _
                            " Me_Indicator," & _
                            " BG_Indicator," & _
                            " InterBankGiro_Indicator," & _
                            " Sea_Carrier_Indicator," & _
                            " Air_Carrier_Indicator," & _
                            " Consignee_Indicator," & _
                            " Importer_Indicator," & _
                            " Exporter_Indicator," & _
                            " Supplier_Manufacturer_Indicator," & _
                            " Claimant_Indicator," & _
                            " End_User_Indicator," & _
                            " Freight_Forwarder_Indicator," & _
                            " Supplier_Importer_Relationship," & _
                            " Supplier_Manufacturer_Code," & _
                            " Contact_Person_Title," & _
                            " Contact_Person_Name_1," & _
                            " Contact_Person_Name_2," & _
                            " Contact_Person_Name_3," & _
                            " Contact_Person_Nationality," & _
                            " Contact_Person_IC_Number," & _
                            " Contact_Person_Telephone_Number," & _
                            " Contact_Person_Handphone_Number," & _
                            " Contact_Person_Fax_Number," & _
                            " Contact_Person_Mailbox," & _
                            " Contact_Person_Email," & _
                            " Remarks," & _
                            " Time_Stamp)" & _
                            " VALUES ( ?Inhouse_Short_Code," & _
                            " ?Company_CR_Number," & _
                            " ?Company_Name_1," & _
                            " ?Company_Name_2," & _
                            " ?Company_Name_3," & _
                            " ?Company_Address_1," & _
                            " ?Company_Address_2," & _
                            " ?Company_Address_3," & _
                            " ?Me_Indicator," & _
                            " ?BG_Indicator," & _
                            " ?InterBankGiro_Indicator," & _
                            " ?Sea_Carrier_Indicator," & _
                            " ?Air_Carrier_Indicator," & _
                            " ?Consignee_Indicator," & _
                            " ?Importer_Indicator," & _
                            " ?Exporter_Indicator," & _
                            " ?Supplier_Manufacturer_Indicator," & _
                            " ?Claimant_Indicator," & _
                            " ?End_User_Indicator," & _
                            " ?Freight_Forwarder_Indicator," & _
                            " ?Supplier_Importer_Relationship," & _
                            " ?Supplier_Manufacturer_Code," & _
                            " ?Contact_Person_Title," & _
                            " ?Contact_Person_Name_1," & _
                            " ?Contact_Person_Name_2," & _
                            " ?Contact_Person_Name_3," & _
                            " ?Contact_Person_Nationality," & _
                            " ?Contact_Person_IC_Number," & _
                            " ?Contact_Person_Telephone_Number," & _
                            " ?Contact_Person_Handphone_Number," & _
                            " ?Contact_Person_Fax_Number," & _
                            " ?Contact_Person_Mailbox," & _
                            " ?Contact_Person_Email," & _
                            " ?Remarks," & _
                            " ?Time_Stamp)"

                        ' The key parameter uses the ByRef copy, which equals
                        ' sPartyTrader.InhouseShortCode because of the assignment at the top.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        ' Connector/NET matches each ?name in the text to the parameter of that
                        ' name, so the order of the Add calls does not have to follow the column
                        ' list.
                        .Parameters.Add("?Company_CR_Number", CompanyCRNumber)
                        .Parameters.Add("?Company_Name_1", CompanyName1)
                        .Parameters.Add("?Company_Name_2", CompanyName2)
                        .Parameters.Add("?Company_Name_3", CompanyName3)
                        .Parameters.Add("?Company_Address_1", CompanyAddress1)
                        .Parameters.Add("?Company_Address_2", CompanyAddress2)
                        .Parameters.Add("?Company_Address_3", CompanyAddress3)
                        ' Each Boolean is written as the integer 1 or 0. The loaders turn it back
                        ' into True or False with Convert.ToBoolean.
                        If MeIndicator = True Then
                            .Parameters.Add("?Me_Indicator", 1)
                        Else
                            .Parameters.Add("?Me_Indicator", 0)
                        End If
                        .Parameters.Add("?BG_Indicator", BGIndicator)
                        ' Same 1/0 encoding for each remaining flag; the loaders read nonzero as
                        ' True.
                        If InterBankGiroIndicator = True Then
                            .Parameters.Add("?InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.Add("?InterBankGiro_Indicator", 0)
                        End If
                        If SeaCarrierIndicator = True Then
                            .Parameters.Add("?Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Sea_Carrier_Indicator", 0)
                        End If
                        If AirCarrierIndicator = True Then
                            .Parameters.Add("?Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Air_Carrier_Indicator", 0)
                        End If
                        If ConsigneeIndicator = True Then
                            .Parameters.Add("?Consignee_Indicator", 1)
                        Else
                            .Parameters.Add("?Consignee_Indicator", 0)
                        End If
                        If ImporterIndicator = True Then
                            .Parameters.Add("?Importer_Indicator", 1)
                        Else
                            .Parameters.Add("?Importer_Indicator", 0)
                        End If
                        If ExporterIndicator = True Then
                            .Parameters.Add("?Exporter_Indicator", 1)
                        Else
                            .Parameters.Add("?Exporter_Indicator", 0)
                        End If
                        If SupplierManufacturerIndicator = True Then
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 0)
                        End If
                        If ClaimantIndicator = True Then
                            .Parameters.Add("?Claimant_Indicator", 1)
                        Else
                            .Parameters.Add("?Claimant_Indicator", 0)
                        End If
                        If EndUserIndicator = True Then
                            .Parameters.Add("?End_User_Indicator", 1)
                        Else
                            .Parameters.Add("?End_User_Indicator", 0)
                        End If
                        If FreightForwarderIndicator = True Then
                            .Parameters.Add("?Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.Add("?Freight_Forwarder_Indicator", 0)
                        End If
                        ' The remaining text fields are bound straight from the fields. A Nothing
                        ' value is passed on to the provider as it is.
                        .Parameters.Add("?Supplier_Importer_Relationship", SupplierImporterRelationship)
                        .Parameters.Add("?Supplier_Manufacturer_Code", SupplierManufacturerCode)
                        .Parameters.Add("?Contact_Person_Title", ContactPersonTitle)
                        .Parameters.Add("?Contact_Person_Name_1", ContactPersonName1)
                        .Parameters.Add("?Contact_Person_Name_2", ContactPersonName2)
                        .Parameters.Add("?Contact_Person_Name_3", ContactPersonName3)
                        .Parameters.Add("?Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.Add("?Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.Add("?Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.Add("?Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.Add("?Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.Add("?Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.Add("?Contact_Person_Email", ContactPersonEmail)
                        .Parameters.Add("?Remarks", Remarks)
                        ' The stamp is the local clock of the machine running this code at the
                        ' time of the insert, not the database server's clock. The struct's
                        ' TimeStamp member is never used when writing.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        ' A duplicate Inhouse_Short_Code fails here only if the table declares the
                        ' column unique or as its key. This method does not check for an existing
                        ' row first.
                        .ExecuteNonQuery()
                    End With
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            ' In this branch a SqlException is reported to the user in one of two ways and then
            ' goes no further, so Save returns normally.
            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        ' Columns and values are matched by position in this statement, so adding
                        ' a column means adding its name and its @ placeholder at the same place
                        ' in both lists.
                        .CommandText = "INSERT INTO TTEC_PARTY_UEN" & _
                            " ( Inhouse_Short_Code," & _
                            " Company_CR_Number," & _
                            " Company_Name_1," & _
                            " Company_Name_2," & _
                            " Company_Name_3," & _
                            " Company_Address_1," & _
                            " Company_Address_2," & _
                            " Company_Address_3," & _
                            " City_Name," & _
                            " Country_Subentity_Code," & _
                            " Country_Subentity," & _
                            " Postal_Zone," & _
                            " Country_Code," & _
                            " Me_Indicator," & _
                            " BG_Indicator," & _
                            " InterBankGiro_Indicator," & _
                            " Sea_Carrier_Indicator," & _
                            " Air_Carrier_Indicator," & _
                            " Consignee_Indicator," & _
                            " Importer_Indicator," & _
                            " Exporter_Indicator," & _
                            " Supplier_Manufacturer_Indicator," & _
                            " Claimant_Indicator," & _
                            " End_User_Indicator," & _
                            " Freight_Forwarder_Indicator," & _
                            " Supplier_Importer_Relationship," & _
                            " Supplier_Manufacturer_Code," & _
                            " Contact_Person_Title," & _
                            " Contact_Person_Name_1," & _
                            " Contact_Person_Name_2," & _
                            " Contact_Person_Name_3," & _
                            " Contact_Person_Nationality," & _
                            " Contact_Person_IC_Number," & _
                            " Contact_Person_Telephone_Number," & _
                            " Contact_Person_Handphone_Number," & _
                            " Contact_Person_Fax_Number," & _
                            " Contact_Person_Mailbox," & _
                            " Contact_Person_Email," & _
                            " Remarks," & _
                            " Time_Stamp)" & _
                            " VALUES ( @Inhouse_Short_Code," & _
                            " @Company_CR_Number," & _
                            " @Company_Name_1," & _
                            " @Company_Name_2," & _
                            " @Company_Name_3," & _
                            " @Company_Address_1," & _
                            " @Company_Address_2," & _
                            " @Company_Address_3," & _
                            " @City_Name," & _
                            " @Country_Subentity_Code," & _
                            " @Country_Subentity," & _
                            " @Postal_Zone," & _
                            " @Country_Code," & _
                            " @Me_Indicator," & _
                            " @BG_Indicator," & _
                            " @InterBankGiro_Indicator," & _
                            " @Sea_Carrier_Indicator," & _
                            " @Air_Carrier_Indicator," & _
                            " @Consignee_Indicator," & _
                            " @Importer_Indicator," & _
                            " @Exporter_Indicator," & _
                            " @Supplier_Manufacturer_Indicator," & _
                            " @Claimant_Indicator," & _
                            " @End_User_Indicator," & _
                            " @Freight_Forwarder_Indicator," & _
                            " @Supplier_Importer_Relationship," & _
                            " @Supplier_Manufacturer_Code," & _
                            " @Contact_Person_Title," & _
                            " @Contact_Person_Name_1," & _
                            " @Contact_Person_Name_2," & _
                            " @Contact_Person_Name_3," & _
                            " @Contact_Person_Nationality," & _
                            " @Contact_Person_IC_Number," & _
                            " @Contact_Person_Telephone_Number," & _
                            " @Contact_Person_Handphone_Number," & _
                            " @Contact_Person_Fax_Number," & _
                            " @Contact_Person_Mailbox," & _
                            " @Contact_Person_Email," & _
                            " @Remarks," & _
                            " @Time_Stamp)"

                        ' AddWithValue infers the parameter type from the value, so strings are
                        ' sent as nvarchar. SqlClient treats a parameter whose value is Nothing as
                        ' not supplied, and the insert then fails, so every string member needs at
                        ' least an empty string.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        ' The key parameter is the ByRef copy set at the top. It equals the
                        ' struct's code, so either could be used here.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        ' The flags are sent as integers 1 or 0, which AddWithValue types as int.
                        If MeIndicator = True Then
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        ' BG_Indicator is sent as text between the integer flags, and AddWithValue
                        ' types it as nvarchar like the other strings.
                        .Parameters.AddWithValue("@BG_Indicator", BGIndicator)
                        If InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If
                        If SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If
                        If ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If
                        If SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Remarks)
                        ' Local time again. Two inserts from machines with different clocks can
                        ' carry stamps in a different order from the order they were written.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' A primary-key or unique violation raises a SqlException here, and the
                        ' handler below turns it into a message box.
                        .ExecuteNonQuery()
                    End With
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SqlEx.Number is the number of the first error in the exception. SQL Server
                    ' reports a duplicate key as 2627 or 2601, and whether the lookup has text for
                    ' that number decides which box appears.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' Only a SqlException with no configured message gets this generic text;
                        ' this branch writes no log entry itself.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Save Party Trader")
                    Else
                        ' Any SqlException whose number has a configured message ends up here and
                        ' is reported as a duplicate short code. The looked-up text is not shown,
                        ' and the exception is not rethrown, so Save returns normally either way.
                        MessageBox.Show(strInhouseShortCode & "  has already been added. Please use different Party Inhouse/ShortCode.", _
                        "Party Trader Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                    ' Exceptions that are not a SqlException go to the caller, so only SQL Server
                    ' errors are turned into messages here.
                    Throw ex
                End Try

            ' SQLite inserts use @name parameters like SQL Server, and any SQLite error is shown
            ' with the duplicate-code text.
            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        ' As in the SQL Server statement, the column list and the VALUES list must
                        ' stay in the same order.
                        .CommandText = "INSERT INTO TTEC_PARTY_UEN" & _
                            " ( Inhouse_Short_Code," & _
                            " Company_CR_Number," & _
                            " Company_Name_1," & _
                            " Company_Name_2," & _
                            " Company_Name_3," & _
                            " Company_Address_1," & _
                            " Company_Address_2," & _
                            " Company_Address_3," & _
                            " City_Name," & _
                            " Country_Subentity_Code," & _
                            " Country_Subentity," & _
                            " Postal_Zone," & _
                            " Country_Code," & _
                            " Me_Indicator," & _
                            " BG_Indicator," & _
                            " InterBankGiro_Indicator," & _
                            " Sea_Carrier_Indicator," & _
                            " Air_Carrier_Indicator," & _
                            " Consignee_Indicator," & _
                            " Importer_Indicator," & _
                            " Exporter_Indicator," & _
                            " Supplier_Manufacturer_Indicator," & _
                            " Claimant_Indicator," & _
                            " End_User_Indicator," & _
                            " Freight_Forwarder_Indicator," & _
                            " Supplier_Importer_Relationship," & _
                            " Supplier_Manufacturer_Code," & _
                            " Contact_Person_Title," & _
                            " Contact_Person_Name_1," & _
                            " Contact_Person_Name_2," & _
                            " Contact_Person_Name_3," & _
                            " Contact_Person_Nationality," & _
                            " Contact_Person_IC_Number," & _
                            " Contact_Person_Telephone_Number," & _
                            " Contact_Person_Handphone_Number," & _
                            " Contact_Person_Fax_Number," & _
                            " Contact_Person_Mailbox," & _
                            " Contact_Person_Email," & _
                            " Remarks," & _
                            " Time_Stamp)" & _
                            " VALUES ( @Inhouse_Short_Code," & _
                            " @Company_CR_Number," & _
                            " @Company_Name_1," & _
                            " @Company_Name_2," & _
                            " @Company_Name_3," & _
                            " @Company_Address_1," & _
                            " @Company_Address_2," & _
                            " @Company_Address_3," & _
                            " @City_Name," & _
                            " @Country_Subentity_Code," & _
                            " @Country_Subentity," & _
                            " @Postal_Zone," & _
                            " @Country_Code," & _
                            " @Me_Indicator," & _
                            " @BG_Indicator," & _
                            " @InterBankGiro_Indicator," & _
                            " @Sea_Carrier_Indicator," & _
                            " @Air_Carrier_Indicator," & _
                            " @Consignee_Indicator," & _
                            " @Importer_Indicator," & _
                            " @Exporter_Indicator," & _
                            " @Supplier_Manufacturer_Indicator," & _
                            " @Claimant_Indicator," & _
                            " @End_User_Indicator," & _
                            " @Freight_Forwarder_Indicator," & _
                            " @Supplier_Importer_Relationship," & _
                            " @Supplier_Manufacturer_Code," & _
                            " @Contact_Person_Title," & _
                            " @Contact_Person_Name_1," & _
                            " @Contact_Person_Name_2," & _
                            " @Contact_Person_Name_3," & _
                            " @Contact_Person_Nationality," & _
                            " @Contact_Person_IC_Number," & _
                            " @Contact_Person_Telephone_Number," & _
                            " @Contact_Person_Handphone_Number," & _
                            " @Contact_Person_Fax_Number," & _
                            " @Contact_Person_Mailbox," & _
                            " @Contact_Person_Email," & _
                            " @Remarks," & _
                            " @Time_Stamp)"

                        ' Parameters are bound by their @names, so the order of these calls does
                        ' not have to follow the column list.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        If MeIndicator = True Then
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@BG_Indicator", BGIndicator)
                        If InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If
                        If SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If
                        If ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If
                        If SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Remarks)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' A constraint violation, including a duplicate key if the table declares
                        ' one, is raised here as a SQLiteException and reaches the catch below.
                        .ExecuteNonQuery()
                    End With
                    ' Clearing the reference only drops it. Close on the next line ends the
                    ' connection's use of the database file.
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    ' Every SQLiteException raised by the open or the insert is reported to the
                    ' user as a duplicate short code, whatever its cause, and is not rethrown.
                    MessageBox.Show(strInhouseShortCode & "  has already been added. Please use different Party Inhouse/ShortCode.", _
                        "Party Trader Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As Exception
                    ' Exceptions that are not a SQLiteException are not turned into the duplicate
                    ' message and go to the caller.
                    Throw ex
                End Try

            Case Else
                ' The ByRef code has already been set, so the caller gets it back even though no
                ' row was written.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "Update Method"
    ''' <summary>
    ''' Overwrites every listed column of the row keyed by strInhouseShortCode with the struct's
    ''' values, and stamps it with DateTime.Now. Fields the caller leaves empty overwrite stored
    ''' data, since nothing here merges with the old row.
    ''' </summary>
    Public Sub Update( _
        ByVal sPartyTrader As TradEConnectShared.Structures.structPartyTrader, _
        ByRef strInhouseShortCode As String) _
        Implements TradEConnectShared.Interfaces.IPartyTrader.Update
        ' Update reads the type before copying the struct, the same order as in Save.
        Dim strDBType = CalnoRixRegReader.getDatabaseType

        ' The row to change is chosen by the strInhouseShortCode argument, not by
        ' sPartyTrader.InhouseShortCode, although both are copied. If the two differ, the row
        ' keyed by the argument receives the struct's other values. The argument is ByRef but is
        ' never assigned here, so the caller sees it unchanged.
        InhouseShortCode = sPartyTrader.InhouseShortCode
        ' As in Save, every member except TimeStamp lands in the same-named field. The parameters
        ' below read these fields, and the key comes only from the argument.
        CompanyCRNumber = sPartyTrader.CompanyCRNumber
        CompanyName1 = sPartyTrader.CompanyName1
        CompanyName2 = sPartyTrader.CompanyName2
        CompanyName3 = sPartyTrader.CompanyName3
        CompanyAddress1 = sPartyTrader.CompanyAddress1
        CompanyAddress2 = sPartyTrader.CompanyAddress2
        CompanyAddress3 = sPartyTrader.CompanyAddress3
        CityName = sPartyTrader.CityName
        CountrySubentityCode = sPartyTrader.CountrySubentityCode
        CountrySubentity = sPartyTrader.CountrySubentity
        PostalZone = sPartyTrader.PostalZone
        CountryCode = sPartyTrader.CountryCode
        MeIndicator = sPartyTrader.MeIndicator
        BGIndicator = sPartyTrader.BGIndicator
        InterBankGiroIndicator = sPartyTrader.InterBankGiroIndicator
        SeaCarrierIndicator = sPartyTrader.SeaCarrierIndicator
        AirCarrierIndicator = sPartyTrader.AirCarrierIndicator
        ConsigneeIndicator = sPartyTrader.ConsigneeIndicator
        ImporterIndicator = sPartyTrader.ImporterIndicator
        ExporterIndicator = sPartyTrader.ExporterIndicator
        SupplierManufacturerIndicator = sPartyTrader.SupplierManufacturerIndicator
        ClaimantIndicator = sPartyTrader.ClaimantIndicator
        EndUserIndicator = sPartyTrader.EndUserIndicator
        FreightForwarderIndicator = sPartyTrader.FreightForwarderIndicator
        SupplierImporterRelationship = sPartyTrader.SupplierImporterRelationship
        SupplierManufacturerCode = sPartyTrader.SupplierManufacturerCode
        ContactPersonTitle = sPartyTrader.ContactPersonTitle
        ContactPersonName1 = sPartyTrader.ContactPersonName1
        ContactPersonName2 = sPartyTrader.ContactPersonName2
        ContactPersonName3 = sPartyTrader.ContactPersonName3
        ContactPersonNationality = sPartyTrader.ContactPersonNationality
        ContactPersonICNumber = sPartyTrader.ContactPersonICNumber
        ContactPersonTelephoneNumber = sPartyTrader.ContactPersonTelephoneNumber
        ContactPersonHandphoneNumber = sPartyTrader.ContactPersonHandphoneNumber
        ContactPersonFaxNumber = sPartyTrader.ContactPersonFaxNumber
        ContactPersonMailbox = sPartyTrader.ContactPersonMailbox
        ContactPersonEmail = sPartyTrader.ContactPersonEmail
        Remarks = sPartyTrader.Remarks

        ' Dispatch works as in Delete. An unknown type shows the configuration message, and
        ' nothing is written.
        Select Case strDBType

            ' On MySQL, update failures go to the caller as exceptions. An unknown key changes
            ' nothing and raises no error.
            Case Is = "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim MySqlconn As New MySql.Data.MySqlClient.MySqlConnection( _
                           strConn)
                Dim MySqlcmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        ' Inhouse_Short_Code is not in the SET list, so Update can never change a
                        ' party's key. A party can only be moved to another code through Delete
                        ' and then Save.
                        .CommandText = "UPDATE TTEC_PARTY_UEN SET" & _
                             " Company_CR_Number = ?Company_CR_Number," & _
                             " Company_Name_1 = ?Company_Name_1," & _
                             " Company_Name_2 = ?Company_Name_2," & _
                             " Company_Name_3 = ?Company_Name_3," & _
                             " Company_Address_1 = ?Company_Address_1," & _
                             " Company_Address_2 = ?Company_Address_2," & _
                             " Company_Address_3 = ?Company_Address_3," & _
                             " Me_Indicator = ?Me_Indicator," & _
                             " BG_Indicator = ?BG_Indicator," & _
                             " InterBankGiro_Indicator = ?InterBankGiro_Indicator," & _
                             " Sea_Carrier_Indicator = ?Sea_Carrier_Indicator," & _
                             " Air_Carrier_Indicator = ?Air_Carrier_Indicator," & _
                             " Consignee_Indicator = ?Consignee_Indicator," & _
                             " Importer_Indicator = ?Importer_Indicator," & _
                             " Exporter_Indicator = ?Exporter_Indicator," & _
                             " Supplier_Manufacturer_Indicator = ?Supplier_Manufacturer_Indicator," & _
                             " Claimant_Indicator = ?Claimant_Indicator," & _
                             " End_User_Indicator = ?End_User_Indicator," & _
                             " Freight_Forwarder_Indicator = ?Freight_Forwarder_Indicator," & _
                             " Supplier_Importer_Relationship = ?Supplier_Importer_Relationship," & _
                             " Supplier_Manufacturer_Code = ?Supplier_Manufacturer_Code," & _
                             " Contact_Person_Title = ?Contact_Person_Title," & _
                             " Contact_Person_Name_1 = ?Contact_Person_Name_1," & _
                             " Contact_Person_Name_2 = ?Contact_Person_Name_2," & _
                             " Contact_Person_Name_3 = ?Contact_Person_Name_3," & _
                             " Contact_Person_Nationality = ?Contact_Person_Nationality," & _
                             " Contact_Person_IC_Number = ?Contact_Person_IC_Number," & _
                             " Contact_Person_Telephone_Number = ?Contact_Person_Telephone_Number," & _
                             " Contact_Person_Handphone_Number = ?Contact_Person_Handphone_Number," & _
                             " Contact_Person_Fax_Number = ?Contact_Person_Fax_Number," & _
                             " Contact_Person_Mailbox = ?Contact_Person_Mailbox," & _
                             " Contact_Person_Email = ?Contact_Person_Email," & _
                             " Remarks = ?Remarks," & _
                             " Time_Stamp = ?Time_Stamp" & _
                            " WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                        ' Inhouse_Short_Code has no parameter in this group. It is bound last and
                        ' is used only by the WHERE clause.
                        .Parameters.Add("?Company_CR_Number", CompanyCRNumber)
                        .Parameters.Add("?Company_Name_1", CompanyName1)
                        .Parameters.Add("?Company_Name_2", CompanyName2)
                        .Parameters.Add("?Company_Name_3", CompanyName3)
                        .Parameters.Add("?Company_Address_1", CompanyAddress1)
                        .Parameters.Add("?Company_Address_2", CompanyAddress2)
                        .Parameters.Add("?Company_Address_3", CompanyAddress3)
                        ' Booleans are again written as 1 or 0, matching what the loaders expect.
                        If MeIndicator = True Then
                            .Parameters.Add("?Me_Indicator", 1)
                        Else
                            .Parameters.Add("?Me_Indicator", 0)
                        End If
                        ' BG_Indicator is written as text between the integer flags, straight from
                        ' the copied field.
                        .Parameters.Add("?BG_Indicator", BGIndicator)
                        If InterBankGiroIndicator = True Then
                            .Parameters.Add("?InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.Add("?InterBankGiro_Indicator", 0)
                        End If
                        If SeaCarrierIndicator = True Then
                            .Parameters.Add("?Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Sea_Carrier_Indicator", 0)
                        End If
                        If AirCarrierIndicator = True Then
                            .Parameters.Add("?Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Air_Carrier_Indicator", 0)
                        End If
                        If ConsigneeIndicator = True Then
                            .Parameters.Add("?Consignee_Indicator", 1)
                        Else
                            .Parameters.Add("?Consignee_Indicator", 0)
                        End If
                        If ImporterIndicator = True Then
                            .Parameters.Add("?Importer_Indicator", 1)
                        Else
                            .Parameters.Add("?Importer_Indicator", 0)
                        End If
                        If ExporterIndicator = True Then
                            .Parameters.Add("?Exporter_Indicator", 1)
                        Else
                            .Parameters.Add("?Exporter_Indicator", 0)
                        End If
                        If SupplierManufacturerIndicator = True Then
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 0)
                        End If
                        If ClaimantIndicator = True Then
                            .Parameters.Add("?Claimant_Indicator", 1)
                        Else
                            .Parameters.Add("?Claimant_Indicator", 0)
                        End If
                        If EndUserIndicator = True Then
                            .Parameters.Add("?End_User_Indicator", 1)
                        Else
                            .Parameters.Add("?End_User_Indicator", 0)
                        End If
                        If FreightForwarderIndicator = True Then
                            .Parameters.Add("?Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.Add("?Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.Add("?Supplier_Importer_Relationship", SupplierImporterRelationship)
                        .Parameters.Add("?Supplier_Manufacturer_Code", SupplierManufacturerCode)
                        .Parameters.Add("?Contact_Person_Title", ContactPersonTitle)
                        .Parameters.Add("?Contact_Person_Name_1", ContactPersonName1)
                        .Parameters.Add("?Contact_Person_Name_2", ContactPersonName2)
                        .Parameters.Add("?Contact_Person_Name_3", ContactPersonName3)
                        .Parameters.Add("?Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.Add("?Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.Add("?Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.Add("?Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.Add("?Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.Add("?Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.Add("?Contact_Person_Email", ContactPersonEmail)
                        .Parameters.Add("?Remarks", Remarks)
                        ' The stamp is refreshed on every update, so Time_Stamp records the last
                        ' write, not the creation time.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' The WHERE key comes from the ByRef argument and is added last; the
                        ' struct's own InhouseShortCode is not used to choose the row.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)

                        ' The affected-row count is discarded. An unknown key updates nothing and
                        ' raises no error.
                        .ExecuteNonQuery()
                    End With
                    ' Dropping the command reference does not undo anything. The update has
                    ' already been committed on its own.
                    MySqlcmd = Nothing

                    MySqlconn.Close()
                Catch mysqlex As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlex
                Catch ex As Exception
                    Throw ex
                End Try

            ' A SqlException here is shown and logged but goes no further, while other exceptions
            ' go to the caller.
            Case Is = "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqlConn As New SqlClient.SqlConnection(strConn)
                Dim SqlCmd As New SqlClient.SqlCommand

                Try
                    SqlConn.Open()

                    With SqlCmd
                        .Connection = SqlConn
                        .CommandTimeout = 120
                        ' Each column is assigned from its @ parameter by name, so the SET order
                        ' does not affect which value lands where.
                        .CommandText = "UPDATE TTEC_PARTY_UEN SET" & _
                             " Company_CR_Number = @Company_CR_Number," & _
                             " Company_Name_1 = @Company_Name_1," & _
                             " Company_Name_2 = @Company_Name_2," & _
                             " Company_Name_3 = @Company_Name_3," & _
                             " Company_Address_1 = @Company_Address_1," & _
                             " Company_Address_2 = @Company_Address_2," & _
                             " Company_Address_3 = @Company_Address_3," & _
                             " City_Name = @City_Name," & _
                             " Country_Subentity_Code = @Country_Subentity_Code," & _
                             " Country_Subentity = @Country_Subentity," & _
                             " Postal_Zone = @Postal_Zone," & _
                             " Country_Code = @Country_Code," & _
                             " Me_Indicator = @Me_Indicator," & _
                             " BG_Indicator = @BG_Indicator," & _
                             " InterBankGiro_Indicator = @InterBankGiro_Indicator," & _
                             " Sea_Carrier_Indicator = @Sea_Carrier_Indicator," & _
                             " Air_Carrier_Indicator = @Air_Carrier_Indicator," & _
                             " Consignee_Indicator = @Consignee_Indicator," & _
                             " Importer_Indicator = @Importer_Indicator," & _
                             " Exporter_Indicator = @Exporter_Indicator," & _
                             " Supplier_Manufacturer_Indicator = @Supplier_Manufacturer_Indicator," & _
                             " Claimant_Indicator = @Claimant_Indicator," & _
                             " End_User_Indicator = @End_User_Indicator," & _
                             " Freight_Forwarder_Indicator = @Freight_Forwarder_Indicator," & _
                             " Supplier_Importer_Relationship = @Supplier_Importer_Relationship," & _
                             " Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code," & _
                             " Contact_Person_Title = @Contact_Person_Title," & _
                             " Contact_Person_Name_1 = @Contact_Person_Name_1," & _
                             " Contact_Person_Name_2 = @Contact_Person_Name_2," & _
                             " Contact_Person_Name_3 = @Contact_Person_Name_3," & _
                             " Contact_Person_Nationality = @Contact_Person_Nationality," & _
                             " Contact_Person_IC_Number = @Contact_Person_IC_Number," & _
                             " Contact_Person_Telephone_Number = @Contact_Person_Telephone_Number," & _
                             " Contact_Person_Handphone_Number = @Contact_Person_Handphone_Number," & _
                             " Contact_Person_Fax_Number = @Contact_Person_Fax_Number," & _
                             " Contact_Person_Mailbox = @Contact_Person_Mailbox," & _
                             " Contact_Person_Email = @Contact_Person_Email," & _
                             " Remarks = @Remarks," & _
                             " Time_Stamp = @Time_Stamp" & _
                            " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' The SET values are bound by @name, so these calls can follow any order
                        ' as long as every name in the text gets a parameter.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        ' The flags are sent as integers 1 or 0.
                        If MeIndicator = True Then
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@BG_Indicator", BGIndicator)
                        If InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If
                        If SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If
                        If ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If
                        If SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Remarks)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' The row is chosen by the ByRef argument, so a caller that edits the code
                        ' inside the struct still updates the row under the old code.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                        ' As in the MySQL branch, no row count is checked, so a missing key passes
                        ' without notice.
                        .ExecuteNonQuery()
                    End With
                    ' The command reference is dropped after the update has been committed on its
                    ' own. The connection is released on the next line.
                    SqlCmd = Nothing

                    SqlConn.Close()
                Catch SqlEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The generic text says the error was logged. The log calls that follow
                        ' run for every user once the box is closed.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Update Party Trader")
                    Else
                        ' The configured message is shown and the error is logged but not
                        ' rethrown, so Update returns normally whether or not the row changed.
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Update Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlEx)
                    End If
                    ErrorDatabase.LogException(SqlEx)
                Catch ex As Exception
                    ' Exceptions that are not a SqlException skip the message box and logs and go
                    ' to the caller.
                    Throw ex
                End Try

            ' SQLite updates use the same SET list and parameter names as the SQL Server branch.
            Case Is = "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBType)
                Dim SqliteConn As New SQLite.SQLiteConnection(strConn)
                Dim SqliteCmd As New SQLite.SQLiteCommand

                Try
                    SqliteConn.Open()

                    With SqliteCmd
                        .Connection = SqliteConn
                        .CommandTimeout = 120
                        ' As in the other two statements, Inhouse_Short_Code is absent from SET,
                        ' so the key of the row cannot change through Update.
                        .CommandText = "UPDATE TTEC_PARTY_UEN SET" & _
                             " Company_CR_Number = @Company_CR_Number," & _
                             " Company_Name_1 = @Company_Name_1," & _
                             " Company_Name_2 = @Company_Name_2," & _
                             " Company_Name_3 = @Company_Name_3," & _
                             " Company_Address_1 = @Company_Address_1," & _
                             " Company_Address_2 = @Company_Address_2," & _
                             " Company_Address_3 = @Company_Address_3," & _
                             " City_Name = @City_Name," & _
                             " Country_Subentity_Code = @Country_Subentity_Code," & _
                             " Country_Subentity = @Country_Subentity," & _
                             " Postal_Zone = @Postal_Zone," & _
                             " Country_Code = @Country_Code," & _
                             " Me_Indicator = @Me_Indicator," & _
                             " BG_Indicator = @BG_Indicator," & _
                             " InterBankGiro_Indicator = @InterBankGiro_Indicator," & _
                             " Sea_Carrier_Indicator = @Sea_Carrier_Indicator," & _
                             " Air_Carrier_Indicator = @Air_Carrier_Indicator," & _
                             " Consignee_Indicator = @Consignee_Indicator," & _
                             " Importer_Indicator = @Importer_Indicator," & _
                             " Exporter_Indicator = @Exporter_Indicator," & _
                             " Supplier_Manufacturer_Indicator = @Supplier_Manufacturer_Indicator," & _
                             " Claimant_Indicator = @Claimant_Indicator," & _
                             " End_User_Indicator = @End_User_Indicator," & _
                             " Freight_Forwarder_Indicator = @Freight_Forwarder_Indicator," & _
                             " Supplier_Importer_Relationship = @Supplier_Importer_Relationship," & _
                             " Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code," & _
                             " Contact_Person_Title = @Contact_Person_Title," & _
                             " Contact_Person_Name_1 = @Contact_Person_Name_1," & _
                             " Contact_Person_Name_2 = @Contact_Person_Name_2," & _
                             " Contact_Person_Name_3 = @Contact_Person_Name_3," & _
                             " Contact_Person_Nationality = @Contact_Person_Nationality," & _
                             " Contact_Person_IC_Number = @Contact_Person_IC_Number," & _
                             " Contact_Person_Telephone_Number = @Contact_Person_Telephone_Number," & _
                             " Contact_Person_Handphone_Number = @Contact_Person_Handphone_Number," & _
                             " Contact_Person_Fax_Number = @Contact_Person_Fax_Number," & _
                             " Contact_Person_Mailbox = @Contact_Person_Mailbox," & _
                             " Contact_Person_Email = @Contact_Person_Email," & _
                             " Remarks = @Remarks," & _
                             " Time_Stamp = @Time_Stamp" & _
                            " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' Values are bound by @name, so the order of these AddWithValue calls does
                        ' not have to match the SET list.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", PostalZone)
                        .Parameters.AddWithValue("@Country_Code", CountryCode)
                        ' The flags are sent as integers 1 or 0.
                        If MeIndicator = True Then
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@BG_Indicator", BGIndicator)
                        If InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If
                        If SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If
                        If ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If
                        If SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Remarks)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' As in the other branches, the key comes from the argument, not from the
                        ' struct.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                        ' The UPDATE changes no rows when the key is absent or differs only in
                        ' trailing spaces or case, because SQLite compares the values exactly.
                        .ExecuteNonQuery()
                    End With
                    SqliteCmd = Nothing

                    SqliteConn.Close()
                Catch SQLiteEx As SQLite.SQLiteException
                    ' The SQLite provider message is shown directly; the error is logged and not
                    ' rethrown.
                    MessageBox.Show("Party Trader - " & SQLiteEx.Message, "Update Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                End Try

            ' Covers every value other than the three exact type strings, including an empty one.
            Case Else
                ' An unrecognised database type updates nothing and raises no exception.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region
#End Region


End Class
