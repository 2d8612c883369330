' Stores and fetches party records in the TTEC_PARTY table on one of three database engines,
' chosen on each call by the type string CalnoRixRegReader returns. Each data method opens its own
' connection, runs one parameterised statement, fills a DataSet or a structure, and closes the
' connection, so calls share nothing except this instance's fields. Save and Update first copy the
' incoming structure into the public fields and bind their parameters from those fields, and
' GetBusinessRules validates the same fields. MySQL errors reach the caller as exceptions, while
' SQL Server and SQLite errors end in a message box and the method returns normally.
Imports CalnoRix.Utilities
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports System.Windows.Forms

''' <summary>
''' PartyTraderDC reads and writes TTEC_PARTY rows on whichever of MySQL, SQL Server or SQLite
''' getDatabaseType names, and it checks that name again on every call. It derives from
''' MarshalByRefObject, so callers in another application domain reach this instance by
''' reference. The public fields are a working copy that Save and Update fill and that
''' GetBusinessRules validates. The loaders return structures and leave these fields alone.
''' </summary>
Public Class PartyTraderDC
    Inherits MarshalByRefObject
    Implements IPartyTrader
    ''' <summary>
    ''' Holds the text found for the last SQL Server error number. Each catch block resets it
    ''' before the lookup, so it is only meaningful right after a failure.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

#Region " Fields "
    ''' <summary>
    ''' InhouseShortCode is the key used by Delete, Update and LoadRecordByShCd. When validated,
    ''' it must be present, non-empty and at most 20 characters.
    ''' </summary>
    <NotNull()> _
    <DisplayName("Inhouse Short Code")> _
    <NotEmpty()> _
    <MaxLength(20)> _
    Public InhouseShortCode As String

    ''' <summary>
    ''' When validated, a CR number must be 12 to 20 characters long. An 11-character number
    ''' fails the MinLength rule.
    ''' </summary>
    <MinLength(12)> _
    <MaxLength(20)> _
    <DisplayName("Company CR Number")> Public CompanyCRNumber As String

    ''' <summary>
    ''' Names 1 and 2 allow 50 characters, but LoadProxyBy35CompanyName1 and
    ''' LoadRecordByCompanyName1 return only the first 35. A 36- to 50-character name therefore
    ''' comes back shortened from those two readers.
    ''' </summary>
    <DisplayName("Company Name 1")> _
    <MaxLength(50)> Public CompanyName1 As String

    ''' <summary>
    ''' Company name 2 has no NotEmpty or MinLength rule, so an empty second name line passes
    ''' validation. Only the 50-character upper bound is checked.
    ''' </summary>
    <DisplayName("Company Name 2")> _
    <MaxLength(50)> Public CompanyName2 As String

    ''' <summary>
    ''' Name 3 is limited to 35, the same length the two cutting readers apply.
    ''' </summary>
    <MaxLength(35)> _
    <DisplayName("Company Name 3")> Public CompanyName3 As String

    <DisplayName("Company Address 1")> _
    <MaxLength(35)> Public CompanyAddress1 As String

    <MaxLength(35)> _
    <DisplayName("Company Address 2")> Public CompanyAddress2 As String

    <MaxLength(35)> _
    <DisplayName("Company Address 3")> Public CompanyAddress3 As String

    ''' <summary>
    ''' Like every MaxLength in this class, this limit is checked only when GetBusinessRules runs.
    ''' Save and Update bind the field as it stands, so a longer city name still reaches the
    ''' database, and the column definition there decides what happens to it.
    ''' </summary>
    <MaxLength(35)> _
    <DisplayName("City Name")> Public CityName As String

    ''' <summary>
    ''' The subentity code and the postal zone share a 9-character limit, while the subentity name
    ''' beside them allows 35. The code and the name are validated separately, and nothing here ties
    ''' one to the other.
    ''' </summary>
    <MaxLength(9)> _
    <DisplayName("Country Subentity Code")> Public CountrySubentityCode As String

    <MaxLength(35)> _
    <DisplayName("Country Subentity")> Public CountrySubentity As String

    <MaxLength(9)> _
    <DisplayName("Postal Zone")> Public PostalZone As String

    ''' <summary>
    ''' The country code allows up to 3 characters. Unlike InhouseShortCode, it has no NotEmpty or
    ''' MinLength rule, so an empty value or a one-letter value passes validation.
    ''' </summary>
    <DisplayName("Country Code")> _
    <MaxLength(3)> Public CountryCode As String

    ''' <summary>
    ''' MeIndicator is stored as 1 or 0 and read back with NULL treated as False.
    ''' </summary>
    <DisplayName("ME Indicator")> Public MeIndicator As Boolean

    ''' <summary>
    ''' Despite its name, BGIndicator is a string of up to 3 characters, not a Boolean flag.
    ''' </summary>
    <DisplayName("BG Indicator")> _
    <MaxLength(3)> Public BGIndicator As String

    ''' <summary>
    ''' This field maps to the column InterBankGiro_Indicator, which keeps InterBankGiro as one
    ''' word, unlike the underscored form of the other flag columns such as Sea_Carrier_Indicator.
    ''' Code that builds column names from field names must allow for this.
    ''' </summary>
    <DisplayName("IBG Indicator")> Public InterBankGiroIndicator As Boolean

    ''' <summary>
    ''' Each Boolean flag from here down carries only a DisplayName, so validation never rejects it.
    ''' Save and Update bind it as the integer 1 or 0, and the loaders read it back through
    ''' Convert.ToBoolean, with NULL read as False.
    ''' </summary>
    <DisplayName("Sea Carrier Indicator")> Public SeaCarrierIndicator As Boolean

    <DisplayName("Air Carrier Indicator")> Public AirCarrierIndicator As Boolean

    <DisplayName("Consignee Indicator")> Public ConsigneeIndicator As Boolean

    <DisplayName("Importer Indicator")> Public ImporterIndicator As Boolean

    <DisplayName("Exporter Indicator")> Public ExporterIndicator As Boolean

    ''' <summary>
    ''' This flag is separate from SupplierManufacturerCode below. The code, not this flag, is the
    ''' column that LoadRecordBySupplierManufacturerCode searches, so a party can be found by code
    ''' whatever this flag holds.
    ''' </summary>
    <DisplayName("Supplier Manufacturer Indicator")> Public SupplierManufacturerIndicator As Boolean

    <DisplayName("Claimant Indicator")> Public ClaimantIndicator As Boolean

    <DisplayName("End User Indicator")> Public EndUserIndicator As Boolean

    <DisplayName("Freight Forwarder Indicator")> Public FreightForwarderIndicator As Boolean

    ''' <summary>
    ''' The supplier-importer relationship is free text of at most 5 characters. This class attaches
    ''' no list of allowed values to it, so any text within the length passes.
    ''' </summary>
    <MaxLength(5)> _
    <DisplayName("Supplier Importer Relationship")> Public SupplierImporterRelationship As String

    ''' <summary>
    ''' LoadRecordBySupplierManufacturerCode matches this code exactly and keeps only the first row.
    ''' If two parties share a code, only one of them can be reached through that lookup.
    ''' </summary>
    <DisplayName("Supplier Manufacturer Code")> _
    <MaxLength(20)> Public SupplierManufacturerCode As String

    ''' <summary>
    ''' The contact title is limited to 10 characters. The three contact name lines that follow
    ''' allow 35 each, and each line is stored in its own column with nothing joining or splitting
    ''' them.
    ''' </summary>
    <MaxLength(10)> _
    <DisplayName("Contact Person Title")> Public ContactPersonTitle As String

    <DisplayName("Contact Person Name 1")> _
    <MaxLength(35)> Public ContactPersonName1 As String

    <MaxLength(35)> _
     <DisplayName("Contact Person Name 2")> Public ContactPersonName2 As String

    <MaxLength(35)> _
     <DisplayName("Contact Person Name 3")> Public ContactPersonName3 As String

    ''' <summary>
    ''' Nationality and IC number allow 20 characters each. They are stored as plain text with no
    ''' format check, so any characters within that length pass validation.
    ''' </summary>
    <DisplayName("Contact Person Nationality")> _
    <MaxLength(20)> Public ContactPersonNationality As String

    <MaxLength(20)> _
    <DisplayName("Contact Person IC Number")> Public ContactPersonICNumber As String

    ''' <summary>
    ''' Telephone, handphone and fax numbers each allow 25 characters and are kept as text. Spaces,
    ''' plus signs and dashes are therefore stored and returned exactly as entered.
    ''' </summary>
    <DisplayName("Contact Person Telephone Number")> _
    <MaxLength(25)> Public ContactPersonTelephoneNumber As String

    <DisplayName("Contact Person Handphone Number")> _
    <MaxLength(25)> Public ContactPersonHandphoneNumber As String

    <MaxLength(25)> _
    <DisplayName("Contact Person Fax Number")> Public ContactPersonFaxNumber As String

    ''' <summary>
    ''' The mailbox is the shortest contact field at 15 characters, and the email allows 35. Neither
    ''' has a format rule here, so any text within the length passes.
    ''' </summary>
    <DisplayName("Contact Person Mailbox")> _
    <MaxLength(15)> Public ContactPersonMailbox As String

    <DisplayName("Contact Person Email")> _
    <MaxLength(35)> Public ContactPersonEmail As String

    ''' <summary>
    ''' Remarks are limited to 35 characters under validation and are written and read like any
    ''' other text column, with NULL read back as empty text.
    ''' </summary>
    <DisplayName("Remarks")> _
    <MaxLength(35)> Public Remarks As String

    ''' <summary>
    ''' TimeStamp is never copied from the structure by Save or Update. Both write the current
    ''' local time instead, and only the loaders fill the structure's TimeStamp.
    ''' </summary>
    <DisplayName("Time Stamp")> Public TimeStamp As DateTime
#End Region

#Region " Methods "
    ''' <summary>
    ''' GetBusinessRules checks the attributes on this instance's public fields against whatever
    ''' values they hold when it is called. Those values are the ones last copied in by Save or
    ''' Update, or set directly by the caller.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IPartyTrader.GetBusinessRules
        ' Validation.GetBusinessRules receives this instance, checks the attribute rules on its
        ' fields, and returns the BusinessErrors it builds. Nothing is read from the database
        ' here. To validate a structure, its values must first be in these fields. In the code
        ' shown, only Save and Update put them there, and both write to the database without
        ' calling this method.
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Delete removes every row whose Inhouse_Short_Code equals the argument. A code with no
    ''' row deletes nothing and reports nothing.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String) Implements IPartyTrader.Delete
        ' The type string is read on every call, so a configuration change takes effect from the
        ' next call without creating a new instance of this class.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        ' The configured type must equal one of the three literals below. Any other value
        ' shows the configuration message and performs no database work.
        Select Case strDBType
            ' This branch does nothing except rethrow. A MySqlException from the open or the
            ' delete leaves Delete and reaches the caller, with no message box and no log entry,
            ' unlike the SQL Server and SQLite branches below.
            Case "MySQL"
                ' Each call opens its own connection and closes it on success. Nothing is held
                ' between calls.
                Dim myoConn As New MySqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                ' A new command and a new connection are made on every call. The connection string
                ' comes from getConnString with the same type string, so each engine can point to
                ' its own database.
                Dim moSQLComm As New MySqlCommand
                Try
                    ' Open is inside the Try, so a failure to connect, such as a wrong server name
                    ' or rejected credentials, goes to the same handlers as a failed statement.
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' The code is bound as a parameter, so quotes or other SQL characters
                        ' in it are matched literally.
                        .CommandText = "DELETE FROM TTEC_PARTY WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        ' The MySQL branch writes its parameter markers as ?name, and the other
                        ' two branches use @name. The marker in CommandText and the name passed to
                        ' Add must be spelled the same way for the value to be bound.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        ' ExecuteNonQuery returns the number of rows removed, and Delete discards
                        ' it. If several rows share the code, all of them go in this one call, and
                        ' the caller is not told how many.
                        .ExecuteNonQuery()
                    End With
                    moSQLComm = Nothing
                    ' Close releases the connection before Delete returns. The next call builds a
                    ' new connection from the connection string.
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            ' SQLEXPRESS is the type string that selects SqlClient. The code does not check which
            ' edition of SQL Server the connection string actually reaches.
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Try
                    ' Unless the connection string turns pooling off, SqlConnection.Open takes a
                    ' connection from the SqlClient pool. Opening a connection on every call
                    ' therefore does not mean a new server login each time.
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        ' CommandTimeout is in seconds, so a statement may run two minutes
                        ' before it is abandoned. The MySQL branches leave the provider
                        ' default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PARTY WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        ' AddWithValue types a String value as NVarChar. If strInhouseShortCode is
                        ' Nothing, SqlClient treats the parameter as not supplied, and the
                        ' statement fails with a SqlException that the handler below turns into a
                        ' message box.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        ' Any SqlException raised here goes to the catch below and does not reach
                        ' the caller. That includes a timeout once the 120 seconds set above have
                        ' passed.
                        .ExecuteNonQuery()
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    ' ex.Number is the number of the first error in the exception's Errors
                    ' collection. When SQL Server reports several errors at once, only the first
                    ' one selects the message text.
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects a message through GetXMLMessage.
                    ' When the lookup gives nothing or only spaces, the generic text below is
                    ' shown.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal. Delete does not return to its caller until the
                        ' user dismisses this box, and the failed statement has left the row in
                        ' place.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Delete Party Trader")
                    Else
                        ' The looked-up text is shown after the fixed "Party Trader - " prefix,
                        ' and the box title names the operation. The user sees which action failed
                        ' without the raw provider message.
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Delete Party Trader")
                    End If
                    ' The extra LogNoPrompt record is written only when the Windows user is in
                    ' the built-in Administrators role. ErrorDatabase.LogException below runs
                    ' for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The SqlException is handled here and not rethrown. Delete returns
                    ' normally, and the caller learns of the failure only through the message
                    ' box. Exceptions of other types still propagate.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch uses the same @name markers and AddWithValue calls as SqlClient,
            ' through the command and parameter types of System.Data.SQLite.
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PARTY WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        ' A single DELETE statement completes fully or not at all. An
                        ' SQLiteException here therefore leaves the matching rows in place.
                        .ExecuteNonQuery()
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    ' SQLite errors have no lookup table, so the provider's own message is
                    ' shown as is.
                    MessageBox.Show("Party Trader - " & ex.Message, "Delete Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' As with SQL Server, the SQLite exception stops here and the method
                    ' returns normally.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' For an unrecognised type, nothing is deleted and the method returns normally
                ' after the message.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' DeleteProxy removes every row in TTEC_PARTY, with no condition and no confirmation in
    ''' this method. Callers are responsible for asking first.
    ''' </summary>
    Public Sub DeleteProxy() Implements IPartyTrader.DeleteProxy
        ' DeleteProxy uses the same dispatch and the same error handling as Delete. It takes no
        ' key and binds no parameters, so the statement text is the only difference between the
        ' two methods.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' There is no WHERE clause, so the whole table is emptied.
                        .CommandText = "DELETE FROM TTEC_PARTY"
                        ' The count of removed rows is not read. Emptying an already empty table
                        ' and emptying a full one return the same way.
                        .ExecuteNonQuery()
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    ' MySQL failures are rethrown, so a caller of DeleteProxy needs its own
                    ' handler for MySqlException. SQL Server and SQLite failures reach the user
                    ' only as message boxes.
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' There is no WHERE clause, so the whole table is emptied.
                        .CommandText = "DELETE FROM TTEC_PARTY"
                        ' The 120-second timeout set above also applies to this unconditional
                        ' delete. If it is reached, the single statement is undone and not left
                        ' half done, and the SqlException is handled below.
                        .ExecuteNonQuery()
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The error number is mapped to text the same way as in Delete.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The title "Delete All Party Traders" lets the user tell this failure
                        ' apart from a failed single-row Delete, whose boxes are titled "Delete
                        ' Party Trader".
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Delete All Party Traders")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Delete All Party Traders")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The failure is logged and swallowed, so DeleteProxy returns as if it had
                    ' succeeded.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' There is no WHERE clause, so the whole table is emptied.
                        .CommandText = "DELETE FROM TTEC_PARTY"
                        .ExecuteNonQuery()
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    ' The provider message is shown unchanged. The table stays as SQLite had it
                    ' before the statement, because the DELETE either completes or is undone.
                    MessageBox.Show("Party Trader - " & ex.Message, "Delete All Party Traders")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' After logging, DeleteProxy returns normally. A caller that goes on as if the
                    ' table were empty may still find every old row in it.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' For an unrecognised type, the table is left untouched.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' LoadProxy returns every party row ordered by Company_Name_1, with names at full length.
    ''' LoadProxyBy35CompanyName1 returns the same rows with the names cut.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements IPartyTrader.LoadProxy
        ' LoadProxy returns a DataSet, not structures. Callers therefore see every column of
        ' TTEC_PARTY under its database name, not under the field names of this class.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        ' dsTemp starts with no tables. A successful Fill adds exactly one, named Table by
        ' default, that holds every returned row.
        Dim dsTemp As New DataSet
        Select Case strDBType
            Case "MySQL"
                ' Every method in this class builds its connection the same way, from
                ' getConnString with the type string and an empty second argument.
                Dim myoConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                ' The adapter keeps a reference to this command object, so the connection and
                ' CommandText set later are what Fill runs.
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' Ascending order by Company_Name_1 is the order the caller receives.
                        ' Ties between equal names are left to the database.
                        .CommandText = "SELECT * FROM TTEC_PARTY ORDER BY Company_Name_1 ASC"
                        .ExecuteNonQuery()
                        ' SELECT * gives the filled table one column for each TTEC_PARTY column,
                        ' typed from the database schema. A column added to the database table
                        ' appears in this DataSet without any code change.
                        myoDA.Fill(dsTemp)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    ' A MySQL load failure reaches the caller as an exception. The DataSet with no
                    ' tables is returned only for the other two engines and for an unrecognised
                    ' type.
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the list may
                        ' include rows another session has changed but not yet committed, and
                        ' it does not wait on locks those sessions hold.
                        .CommandText = "SELECT * FROM TTEC_PARTY WITH(NOLOCK) ORDER BY Company_Name_1 ASC"
                        .ExecuteNonQuery()
                        soADO.Fill(dsTemp)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Load failures are swallowed here, and the DataSet is returned without
                    ' tables.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' WITH(NOLOCK) is SQL Server syntax, so this branch and the MySQL branch use the plain
            ' SELECT.
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' Unless the column declares another collation, SQLite orders text by its
                        ' BINARY collation, byte by byte, so uppercase letters sort before
                        ' lowercase. "Zeta Ltd" comes before "alpha Co". The SQL Server and MySQL
                        ' branches follow their configured collations and may order the same rows
                        ' differently.
                        .CommandText = "SELECT * FROM TTEC_PARTY ORDER BY Company_Name_1 ASC"
                        ' Fill runs the SELECT on the connection opened above and leaves it
                        ' open for the Close that follows.
                        soADO.Fill(dsTemp)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    ' Every loader in this class uses the title "Load Party Trader". The box alone
                    ' does not say which lookup failed.
                    MessageBox.Show("Party Trader - " & ex.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' For an unrecognised type, an empty DataSet with no tables is returned.
                MessageBox.Show("Please check configuration.")
        End Select
        ' After a reported SQL Server or SQLite error, or an unknown database type, Fill has
        ' not run and the DataSet holds no tables. Callers must check Tables.Count before
        ' using Tables(0).
        Return dsTemp
    End Function

    ''' <summary>
    ''' LoadRecordByShCd looks up by exact Inhouse_Short_Code. When no row matches, the
    ''' structure created below is returned without any field set from the database.
    ''' </summary>
    Public Function LoadRecordByShCd(ByVal strInhouseShortCode As String) As Structures.structPartyTrader _
Implements IPartyTrader.LoadRecordByShCd
        ' Each lookup runs the same three-way dispatch and then a mapping step after End Select.
        ' The mapping is outside every Try, so an error while copying columns reaches the caller
        ' whatever the database type.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dsTemp As New DataSet
        ' When no row is found, nothing in this structure is assigned. Its string fields keep
        ' their initial values and are not the empty text that Convert.ToString gives for a found
        ' row with NULL columns.
        Dim objPartyTrader As New Structures.structPartyTrader
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' Equality here follows the column's collation in MySQL. Under a
                        ' case-insensitive collation, which is MySQL's default, "abc01" and
                        ' "ABC01" select the same row.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                        myoDA.Fill(dsTemp)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    ' Because MySQL errors are rethrown, a MySQL lookup either returns a result or
                    ' throws. It never hands back an unfilled structure because of a failure.
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' NOLOCK here means the record returned may reflect an uncommitted
                        ' change from another session.
                        .CommandText = "SELECT * FROM TTEC_PARTY WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                        soADO.Fill(dsTemp)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' In SQLite, = on text uses the BINARY collation unless the column
                        ' declares NOCASE. Here "abc01" does not find "ABC01", even where the
                        ' MySQL branch would.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        soADO.Fill(dsTemp)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Party Trader - " & ex.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Only row 0 is mapped. Any further rows with the same code are ignored.
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            ' DataRow.Item with a column name throws ArgumentException if the table has no column
            ' of that name. Every column named below must therefore exist in TTEC_PARTY for any
            ' lookup to return a row.
            With dsTemp.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into "", so text fields read from a row are
                ' never Nothing. An empty column and a null column look the same to the
                ' caller.
                objPartyTrader.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                objPartyTrader.CompanyCRNumber = Convert.ToString(.Item("Company_CR_Number"))
                objPartyTrader.CompanyName1 = Convert.ToString(.Item("Company_Name_1"))
                objPartyTrader.CompanyName2 = Convert.ToString(.Item("Company_Name_2"))
                objPartyTrader.CompanyName3 = Convert.ToString(.Item("Company_Name_3"))
                objPartyTrader.CompanyAddress1 = Convert.ToString(.Item("Company_Address_1"))
                objPartyTrader.CompanyAddress2 = Convert.ToString(.Item("Company_Address_2"))
                objPartyTrader.CompanyAddress3 = Convert.ToString(.Item("Company_Address_3"))
                objPartyTrader.CityName = Convert.ToString(.Item("City_Name"))
                objPartyTrader.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                objPartyTrader.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                ' Text fields are copied through Convert.ToString whatever type the column holds,
                ' so a postal zone stored as a number comes back as its digit string.
                objPartyTrader.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                objPartyTrader.CountryCode = Convert.ToString(.Item("Country_Code"))
                ' A NULL flag reads as False. Any other value goes through Convert.ToBoolean,
                ' where the 1/0 written by Save and Update give True/False.
                If IsDBNull(.Item("Me_Indicator")) = True Then
                    objPartyTrader.MeIndicator = False
                Else
                    objPartyTrader.MeIndicator = Convert.ToBoolean(.Item("Me_Indicator"))
                End If
                ' BG_Indicator is read as text, unlike the Boolean flags around it.
                objPartyTrader.BGIndicator = Convert.ToString(.Item("BG_Indicator"))
                ' Each flag is tested for NULL first because Convert.ToBoolean throws
                ' InvalidCastException on DBNull. The test makes a missing value read as False
                ' instead.
                If IsDBNull(.Item("InterBankGiro_Indicator")) = True Then
                    objPartyTrader.InterBankGiroIndicator = False
                Else
                    ' Convert.ToBoolean gives True for any nonzero number, and it parses text only
                    ' as True or False. A flag stored as the text "1" would raise FormatException
                    ' here, outside the Try, and the exception would reach the caller.
                    objPartyTrader.InterBankGiroIndicator = Convert.ToBoolean(.Item("InterBankGiro_Indicator"))
                End If
                If IsDBNull(.Item("Sea_Carrier_Indicator")) = True Then
                    objPartyTrader.SeaCarrierIndicator = False
                Else
                    objPartyTrader.SeaCarrierIndicator = Convert.ToBoolean(.Item("Sea_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Air_Carrier_Indicator")) = True Then
                    objPartyTrader.AirCarrierIndicator = False
                Else
                    objPartyTrader.AirCarrierIndicator = Convert.ToBoolean(.Item("Air_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Consignee_Indicator")) = True Then
                    objPartyTrader.ConsigneeIndicator = False
                Else
                    objPartyTrader.ConsigneeIndicator = Convert.ToBoolean(.Item("Consignee_Indicator"))
                End If
                If IsDBNull(.Item("Importer_Indicator")) = True Then
                    objPartyTrader.ImporterIndicator = False
                Else
                    objPartyTrader.ImporterIndicator = Convert.ToBoolean(.Item("Importer_Indicator"))
                End If
                If IsDBNull(.Item("Exporter_Indicator")) = True Then
                    objPartyTrader.ExporterIndicator = False
                Else
                    objPartyTrader.ExporterIndicator = Convert.ToBoolean(.Item("Exporter_Indicator"))
                End If
                If IsDBNull(.Item("Supplier_Manufacturer_Indicator")) = True Then
                    objPartyTrader.SupplierManufacturerIndicator = False
                Else
                    objPartyTrader.SupplierManufacturerIndicator = Convert.ToBoolean(.Item("Supplier_Manufacturer_Indicator"))
                End If
                If IsDBNull(.Item("Claimant_Indicator")) = True Then
                    objPartyTrader.ClaimantIndicator = False
                Else
                    objPartyTrader.ClaimantIndicator = Convert.ToBoolean(.Item("Claimant_Indicator"))
                End If
                If IsDBNull(.Item("End_User_Indicator")) = True Then
                    objPartyTrader.EndUserIndicator = False
                Else
                    objPartyTrader.EndUserIndicator = Convert.ToBoolean(.Item("End_User_Indicator"))
                End If
                If IsDBNull(.Item("Freight_Forwarder_Indicator")) = True Then
                    objPartyTrader.FreightForwarderIndicator = False
                Else
                    objPartyTrader.FreightForwarderIndicator = Convert.ToBoolean(.Item("Freight_Forwarder_Indicator"))
                End If
                objPartyTrader.ContactPersonTitle = Convert.ToString(.Item("Contact_Person_Title"))
                objPartyTrader.SupplierImporterRelationship = Convert.ToString(.Item("Supplier_Importer_Relationship"))
                objPartyTrader.SupplierManufacturerCode = Convert.ToString(.Item("Supplier_Manufacturer_Code"))
                objPartyTrader.ContactPersonName1 = Convert.ToString(.Item("Contact_Person_Name_1"))
                objPartyTrader.ContactPersonName2 = Convert.ToString(.Item("Contact_Person_Name_2"))
                objPartyTrader.ContactPersonName3 = Convert.ToString(.Item("Contact_Person_Name_3"))
                objPartyTrader.ContactPersonNationality = Convert.ToString(.Item("Contact_Person_Nationality"))
                objPartyTrader.ContactPersonICNumber = Convert.ToString(.Item("Contact_Person_IC_Number"))
                objPartyTrader.ContactPersonTelephoneNumber = Convert.ToString(.Item("Contact_Person_Telephone_Number"))
                objPartyTrader.ContactPersonHandphoneNumber = Convert.ToString(.Item("Contact_Person_Handphone_Number"))
                objPartyTrader.ContactPersonFaxNumber = Convert.ToString(.Item("Contact_Person_Fax_Number"))
                objPartyTrader.ContactPersonMailbox = Convert.ToString(.Item("Contact_Person_Mailbox"))
                objPartyTrader.ContactPersonEmail = Convert.ToString(.Item("Contact_Person_Email"))
                ' Remarks and the contact fields follow the same rule as the company fields above:
                ' a NULL column comes back as empty text.
                objPartyTrader.Remarks = Convert.ToString(.Item("Remarks"))
                ' A NULL stamp becomes CalnoRixConstant.MinDate, not the DateTime default, so
                ' callers can test against that constant for rows with no stamp.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    objPartyTrader.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    ' Convert.ToDateTime returns a DateTime value unchanged. If the provider hands
                    ' back text, as SQLite can for a text column, the text is parsed with the
                    ' current culture's date format.
                    objPartyTrader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ' Clearing dsTemp only drops the local reference. The values already copied into
        ' objPartyTrader are unaffected.
        dsTemp = Nothing
        ' After a handled SQL Server or SQLite failure, the caller gets the same unfilled
        ' structure as for a missing code. The message box is the only way to tell the two apart.
        Return objPartyTrader
    End Function

    ''' <summary>
    ''' LoadRecordByCRNo looks up by exact Company_CR_Number. Only the first matching row is
    ''' used if several parties share a number.
    ''' </summary>
    Public Function LoadRecordByCRNo(ByVal strCompanyCRNumber As String) As Structures.structPartyTrader _
Implements IPartyTrader.LoadRecordByCRNo
        ' LoadRecordByCRNo follows LoadRecordByShCd step for step, with Company_CR_Number as the
        ' search column. Its mapping block copies the same fields in the same way.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dsTemp As New DataSet
        Dim objPartyTrader As New Structures.structPartyTrader
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' Neither Save nor Update checks whether a CR number is already in use.
                        ' Several rows can therefore share one, and this lookup reports only one
                        ' of them.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Company_CR_Number = ?Company_CR_Number)"
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                        .ExecuteNonQuery()
                        myoDA.Fill(dsTemp)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' NOLOCK allows uncommitted data from other sessions to be read.
                        .CommandText = "SELECT * FROM TTEC_PARTY WITH(NOLOCK) WHERE (Company_CR_Number = @Company_CR_Number)"
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .ExecuteNonQuery()
                        soADO.Fill(dsTemp)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Company_CR_Number = @Company_CR_Number)"
                        ' Under SQLite's default BINARY collation the match is byte-exact. A CR
                        ' number that differs in letter case, or has a trailing space, counts as a
                        ' different value.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        soADO.Fill(dsTemp)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Party Trader - " & ex.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Only the first row is mapped. There is no ORDER BY, so with duplicate CR numbers the
        ' chosen row is up to the database.
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            With dsTemp.Tables(0).Rows(0)
                objPartyTrader.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                ' The stored CR number is returned, not the argument. Where a case-insensitive
                ' collation allowed the match, the two can differ in letter case.
                objPartyTrader.CompanyCRNumber = Convert.ToString(.Item("Company_CR_Number"))
                objPartyTrader.CompanyName1 = Convert.ToString(.Item("Company_Name_1"))
                objPartyTrader.CompanyName2 = Convert.ToString(.Item("Company_Name_2"))
                objPartyTrader.CompanyName3 = Convert.ToString(.Item("Company_Name_3"))
                objPartyTrader.CompanyAddress1 = Convert.ToString(.Item("Company_Address_1"))
                objPartyTrader.CompanyAddress2 = Convert.ToString(.Item("Company_Address_2"))
                objPartyTrader.CompanyAddress3 = Convert.ToString(.Item("Company_Address_3"))
                objPartyTrader.CityName = Convert.ToString(.Item("City_Name"))
                objPartyTrader.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                objPartyTrader.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                objPartyTrader.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                objPartyTrader.CountryCode = Convert.ToString(.Item("Country_Code"))
                ' NULL flags read as False; stored 1/0 go through Convert.ToBoolean.
                If IsDBNull(.Item("Me_Indicator")) = True Then
                    objPartyTrader.MeIndicator = False
                Else
                    objPartyTrader.MeIndicator = Convert.ToBoolean(.Item("Me_Indicator"))
                End If
                ' BG_Indicator goes through Convert.ToString, so a NULL comes back as empty text
                ' and not as False.
                objPartyTrader.BGIndicator = Convert.ToString(.Item("BG_Indicator"))
                If IsDBNull(.Item("InterBankGiro_Indicator")) = True Then
                    objPartyTrader.InterBankGiroIndicator = False
                Else
                    objPartyTrader.InterBankGiroIndicator = Convert.ToBoolean(.Item("InterBankGiro_Indicator"))
                End If
                If IsDBNull(.Item("Sea_Carrier_Indicator")) = True Then
                    objPartyTrader.SeaCarrierIndicator = False
                Else
                    objPartyTrader.SeaCarrierIndicator = Convert.ToBoolean(.Item("Sea_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Air_Carrier_Indicator")) = True Then
                    objPartyTrader.AirCarrierIndicator = False
                Else
                    objPartyTrader.AirCarrierIndicator = Convert.ToBoolean(.Item("Air_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Consignee_Indicator")) = True Then
                    objPartyTrader.ConsigneeIndicator = False
                Else
                    objPartyTrader.ConsigneeIndicator = Convert.ToBoolean(.Item("Consignee_Indicator"))
                End If
                If IsDBNull(.Item("Importer_Indicator")) = True Then
                    objPartyTrader.ImporterIndicator = False
                Else
                    objPartyTrader.ImporterIndicator = Convert.ToBoolean(.Item("Importer_Indicator"))
                End If
                If IsDBNull(.Item("Exporter_Indicator")) = True Then
                    objPartyTrader.ExporterIndicator = False
                Else
                    objPartyTrader.ExporterIndicator = Convert.ToBoolean(.Item("Exporter_Indicator"))
                End If
                If IsDBNull(.Item("Supplier_Manufacturer_Indicator")) = True Then
                    objPartyTrader.SupplierManufacturerIndicator = False
                Else
                    objPartyTrader.SupplierManufacturerIndicator = Convert.ToBoolean(.Item("Supplier_Manufacturer_Indicator"))
                End If
                If IsDBNull(.Item("Claimant_Indicator")) = True Then
                    objPartyTrader.ClaimantIndicator = False
                Else
                    objPartyTrader.ClaimantIndicator = Convert.ToBoolean(.Item("Claimant_Indicator"))
                End If
                If IsDBNull(.Item("End_User_Indicator")) = True Then
                    objPartyTrader.EndUserIndicator = False
                Else
                    objPartyTrader.EndUserIndicator = Convert.ToBoolean(.Item("End_User_Indicator"))
                End If
                If IsDBNull(.Item("Freight_Forwarder_Indicator")) = True Then
                    objPartyTrader.FreightForwarderIndicator = False
                Else
                    objPartyTrader.FreightForwarderIndicator = Convert.ToBoolean(.Item("Freight_Forwarder_Indicator"))
                End If
                objPartyTrader.ContactPersonTitle = Convert.ToString(.Item("Contact_Person_Title"))
                objPartyTrader.SupplierImporterRelationship = Convert.ToString(.Item("Supplier_Importer_Relationship"))
                objPartyTrader.SupplierManufacturerCode = Convert.ToString(.Item("Supplier_Manufacturer_Code"))
                objPartyTrader.ContactPersonName1 = Convert.ToString(.Item("Contact_Person_Name_1"))
                objPartyTrader.ContactPersonName2 = Convert.ToString(.Item("Contact_Person_Name_2"))
                objPartyTrader.ContactPersonName3 = Convert.ToString(.Item("Contact_Person_Name_3"))
                objPartyTrader.ContactPersonNationality = Convert.ToString(.Item("Contact_Person_Nationality"))
                objPartyTrader.ContactPersonICNumber = Convert.ToString(.Item("Contact_Person_IC_Number"))
                objPartyTrader.ContactPersonTelephoneNumber = Convert.ToString(.Item("Contact_Person_Telephone_Number"))
                objPartyTrader.ContactPersonHandphoneNumber = Convert.ToString(.Item("Contact_Person_Handphone_Number"))
                objPartyTrader.ContactPersonFaxNumber = Convert.ToString(.Item("Contact_Person_Fax_Number"))
                objPartyTrader.ContactPersonMailbox = Convert.ToString(.Item("Contact_Person_Mailbox"))
                objPartyTrader.ContactPersonEmail = Convert.ToString(.Item("Contact_Person_Email"))
                objPartyTrader.Remarks = Convert.ToString(.Item("Remarks"))
                ' A NULL stamp maps to CalnoRixConstant.MinDate.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    objPartyTrader.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    objPartyTrader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsTemp = Nothing
        ' A missing number and a handled failure both return the structure unfilled. Only MySQL
        ' failures come back as exceptions.
        Return objPartyTrader
    End Function

    ''' <summary>
    ''' LoadRecordByNam1 looks up by exact equality on Company_Name_1 and returns names at full
    ''' length. LoadRecordByCompanyName1 is the prefix search that cuts them.
    ''' </summary>
    Public Function LoadRecordByNam1(ByVal strCompanyName1 As String) As Structures.structPartyTrader _
Implements IPartyTrader.LoadRecordByNam1
        ' LoadRecordByNam1 differs from LoadRecordByCompanyName1 in two ways: the whole name must
        ' match, and the three company names are copied uncut.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dsTemp As New DataSet
        Dim objPartyTrader As New Structures.structPartyTrader
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' The whole stored name must equal the argument, so "ABC" does not find
                        ' "ABC Trading". A name that another reader cut to 35 characters will not
                        ' find its own row here when the stored name is longer.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Company_Name_1 = ?Company_Name_1)"
                        .Parameters.Add("?Company_Name_1", strCompanyName1)
                        .ExecuteNonQuery()
                        myoDA.Fill(dsTemp)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' NOLOCK allows uncommitted data from other sessions to be read.
                        .CommandText = "SELECT * FROM TTEC_PARTY WITH(NOLOCK) WHERE (Company_Name_1 = @Company_Name_1)"
                        .Parameters.AddWithValue("@Company_Name_1", strCompanyName1)
                        .ExecuteNonQuery()
                        soADO.Fill(dsTemp)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' By default SQLite compares the name byte for byte, so "ABC Trading" and
                        ' "Abc Trading" are different names here.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Company_Name_1 = @Company_Name_1)"
                        .Parameters.AddWithValue("@Company_Name_1", strCompanyName1)
                        soADO.Fill(dsTemp)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Party Trader - " & ex.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Only the first row with this exact name is mapped.
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            With dsTemp.Tables(0).Rows(0)
                objPartyTrader.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                objPartyTrader.CompanyCRNumber = Convert.ToString(.Item("Company_CR_Number"))
                ' Company_Name_1 is copied at full length, up to the 50 characters validation
                ' allows, unlike the cut copy in LoadRecordByCompanyName1.
                objPartyTrader.CompanyName1 = Convert.ToString(.Item("Company_Name_1"))
                objPartyTrader.CompanyName2 = Convert.ToString(.Item("Company_Name_2"))
                objPartyTrader.CompanyName3 = Convert.ToString(.Item("Company_Name_3"))
                objPartyTrader.CompanyAddress1 = Convert.ToString(.Item("Company_Address_1"))
                objPartyTrader.CompanyAddress2 = Convert.ToString(.Item("Company_Address_2"))
                objPartyTrader.CompanyAddress3 = Convert.ToString(.Item("Company_Address_3"))
                objPartyTrader.CityName = Convert.ToString(.Item("City_Name"))
                objPartyTrader.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                objPartyTrader.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                objPartyTrader.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                objPartyTrader.CountryCode = Convert.ToString(.Item("Country_Code"))
                ' NULL flags read as False; stored 1/0 go through Convert.ToBoolean.
                If IsDBNull(.Item("Me_Indicator")) = True Then
                    objPartyTrader.MeIndicator = False
                Else
                    objPartyTrader.MeIndicator = Convert.ToBoolean(.Item("Me_Indicator"))
                End If
                objPartyTrader.BGIndicator = Convert.ToString(.Item("BG_Indicator"))
                If IsDBNull(.Item("InterBankGiro_Indicator")) = True Then
                    objPartyTrader.InterBankGiroIndicator = False
                Else
                    objPartyTrader.InterBankGiroIndicator = Convert.ToBoolean(.Item("InterBankGiro_Indicator"))
                End If
                If IsDBNull(.Item("Sea_Carrier_Indicator")) = True Then
                    objPartyTrader.SeaCarrierIndicator = False
                Else
                    objPartyTrader.SeaCarrierIndicator = Convert.ToBoolean(.Item("Sea_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Air_Carrier_Indicator")) = True Then
                    objPartyTrader.AirCarrierIndicator = False
                Else
                    objPartyTrader.AirCarrierIndicator = Convert.ToBoolean(.Item("Air_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Consignee_Indicator")) = True Then
                    objPartyTrader.ConsigneeIndicator = False
                Else
                    objPartyTrader.ConsigneeIndicator = Convert.ToBoolean(.Item("Consignee_Indicator"))
                End If
                If IsDBNull(.Item("Importer_Indicator")) = True Then
                    objPartyTrader.ImporterIndicator = False
                Else
                    objPartyTrader.ImporterIndicator = Convert.ToBoolean(.Item("Importer_Indicator"))
                End If
                If IsDBNull(.Item("Exporter_Indicator")) = True Then
                    objPartyTrader.ExporterIndicator = False
                Else
                    objPartyTrader.ExporterIndicator = Convert.ToBoolean(.Item("Exporter_Indicator"))
                End If
                If IsDBNull(.Item("Supplier_Manufacturer_Indicator")) = True Then
                    objPartyTrader.SupplierManufacturerIndicator = False
                Else
                    objPartyTrader.SupplierManufacturerIndicator = Convert.ToBoolean(.Item("Supplier_Manufacturer_Indicator"))
                End If
                If IsDBNull(.Item("Claimant_Indicator")) = True Then
                    objPartyTrader.ClaimantIndicator = False
                Else
                    objPartyTrader.ClaimantIndicator = Convert.ToBoolean(.Item("Claimant_Indicator"))
                End If
                If IsDBNull(.Item("End_User_Indicator")) = True Then
                    objPartyTrader.EndUserIndicator = False
                Else
                    objPartyTrader.EndUserIndicator = Convert.ToBoolean(.Item("End_User_Indicator"))
                End If
                If IsDBNull(.Item("Freight_Forwarder_Indicator")) = True Then
                    objPartyTrader.FreightForwarderIndicator = False
                Else
                    objPartyTrader.FreightForwarderIndicator = Convert.ToBoolean(.Item("Freight_Forwarder_Indicator"))
                End If
                objPartyTrader.ContactPersonTitle = Convert.ToString(.Item("Contact_Person_Title"))
                objPartyTrader.SupplierImporterRelationship = Convert.ToString(.Item("Supplier_Importer_Relationship"))
                objPartyTrader.SupplierManufacturerCode = Convert.ToString(.Item("Supplier_Manufacturer_Code"))
                objPartyTrader.ContactPersonName1 = Convert.ToString(.Item("Contact_Person_Name_1"))
                objPartyTrader.ContactPersonName2 = Convert.ToString(.Item("Contact_Person_Name_2"))
                objPartyTrader.ContactPersonName3 = Convert.ToString(.Item("Contact_Person_Name_3"))
                objPartyTrader.ContactPersonNationality = Convert.ToString(.Item("Contact_Person_Nationality"))
                objPartyTrader.ContactPersonICNumber = Convert.ToString(.Item("Contact_Person_IC_Number"))
                objPartyTrader.ContactPersonTelephoneNumber = Convert.ToString(.Item("Contact_Person_Telephone_Number"))
                objPartyTrader.ContactPersonHandphoneNumber = Convert.ToString(.Item("Contact_Person_Handphone_Number"))
                objPartyTrader.ContactPersonFaxNumber = Convert.ToString(.Item("Contact_Person_Fax_Number"))
                objPartyTrader.ContactPersonMailbox = Convert.ToString(.Item("Contact_Person_Mailbox"))
                objPartyTrader.ContactPersonEmail = Convert.ToString(.Item("Contact_Person_Email"))
                objPartyTrader.Remarks = Convert.ToString(.Item("Remarks"))
                ' A NULL stamp maps to CalnoRixConstant.MinDate.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    objPartyTrader.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    objPartyTrader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsTemp = Nothing
        Return objPartyTrader
    End Function

    ''' <summary>
    ''' LoadProxyBy35CompanyName1 lists every party, like LoadProxy, but with Company_Name_1, 2
    ''' and 3 cut to 35 characters each.
    ''' </summary>
    Public Function LoadProxyBy35CompanyName1() As DataSet Implements IPartyTrader.LoadProxyBy35CompanyName1
        ' The query step is the same as in LoadProxy. The only extra work is the cutting pass
        ' after End Select, which runs on whatever rows Fill returned.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        ' The method returns this DataSet itself, not a copy, after editing its rows in place.
        Dim dsPartyByName1 As New DataSet
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' Rows are ordered by the full stored Company_Name_1 before any cutting.
                        ' Two names that differ only after character 35 keep their database order
                        ' but look identical in the result.
                        .CommandText = "SELECT * FROM TTEC_PARTY ORDER BY Company_Name_1 ASC"
                        .ExecuteNonQuery()
                        myoDA.Fill(dsPartyByName1)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' NOLOCK allows uncommitted data from other sessions to be read.
                        .CommandText = "SELECT * FROM TTEC_PARTY WITH(NOLOCK) ORDER BY Company_Name_1 ASC"
                        .ExecuteNonQuery()
                        soADO.Fill(dsPartyByName1)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' As in LoadProxy, SQLite sorts these names under its BINARY collation
                        ' unless the column declares another, so uppercase names come before
                        ' lowercase ones.
                        .CommandText = "SELECT * FROM TTEC_PARTY ORDER BY Company_Name_1 ASC"
                        soADO.Fill(dsPartyByName1)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Party Trader - " & ex.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' After a handled SQLite failure, dsPartyByName1 has no table. The cutting
                    ' pass below is skipped, and the DataSet is returned with no tables.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The same rows from LoadProxy come back uncut. Only this list and
        ' LoadRecordByCompanyName1 shorten the three company names.
        If dsPartyByName1.Tables.Count > 0 AndAlso dsPartyByName1.Tables(0).Rows.Count > 0 Then
            ' Rows are edited in place, so the DataSet returned below is the same object that
            ' was filled.
            For Each dr As DataRow In dsPartyByName1.Tables(0).Rows
                ' The three temporaries are declared inside the loop. Each holds the shortened
                ' text only between reading a column and writing it back.
                Dim strCom1 As String
                Dim strCom2 As String
                Dim strCom3 As String
                ' Names longer than 35 characters keep only their first 35. Shorter names and
                ' DBNull, which ToString turns into "", are left as they are. For example, a
                ' 50-character Company_Name_1 comes back as characters 1 to 35.
                If dr.Item("Company_Name_1").ToString.Length > 35 Then
                    ' Substring(0, 35) takes the characters at positions 0 to 34, so the stored
                    ' value becomes exactly 35 characters. Length and Substring count UTF-16 code
                    ' units, so a character outside the Basic Multilingual Plane counts as two and
                    ' can be split.
                    strCom1 = dr.Item("Company_Name_1").ToString.Substring(0, 35)
                    ' Assigning through dr.Item changes only this DataRow in memory. Nothing is
                    ' sent to the database, and the row stays marked Modified until AcceptChanges
                    ' runs below.
                    dr.Item("Company_Name_1") = strCom1
                End If
                ' Each column is tested on its own. In one row Company_Name_1 can be cut while
                ' Company_Name_2 is left whole.
                If dr.Item("Company_Name_2").ToString.Length > 35 Then
                    strCom2 = dr.Item("Company_Name_2").ToString.Substring(0, 35)
                    dr.Item("Company_Name_2") = strCom2
                End If
                ' Validation already limits Company_Name_3 to 35 characters. Because Save and
                ' Update do not enforce that limit, this cut matters only for rows written with
                ' longer text.
                If dr.Item("Company_Name_3").ToString.Length > 35 Then
                    strCom3 = dr.Item("Company_Name_3").ToString.Substring(0, 35)
                    dr.Item("Company_Name_3") = strCom3
                End If
            Next
            ' AcceptChanges makes the shortened names the rows' original values and marks
            ' every row Unchanged. A DataAdapter.Update or GetChanges on this table therefore
            ' sees no edits, and the cut names are never written back to TTEC_PARTY by
            ' accident.
            dsPartyByName1.Tables(0).AcceptChanges()
        End If
        ' If Fill produced no table or an empty one, the cutting pass is skipped and the DataSet
        ' is returned as filled.
        Return dsPartyByName1
    End Function

    ''' <summary>
    ''' LoadRecordByCompanyName1 finds the first party whose Company_Name_1 starts with the
    ''' given text and returns it with its company names cut to 35 characters. When nothing
    ''' matches, the structure created below comes back unfilled.
    ''' </summary>
    Public Function LoadRecordByCompanyName1(ByVal strCompanyName1 As String) As Structures.structPartyTrader _
Implements IPartyTrader.LoadRecordByCompanyName1
        ' The argument is used as a prefix. An empty string becomes "%" alone, and so does
        ' Nothing, which concatenates as empty text. Either one matches every row with a non-NULL
        ' Company_Name_1, and the first such row is returned.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dsTemp As New DataSet
        Dim objPartyTrader As New Structures.structPartyTrader
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' LIKE with a trailing % is a prefix search. For example, "ABC"
                        ' becomes "ABC%" and matches both "ABC Trading" and "ABCD Ltd". A % or
                        ' _ typed by the user also acts as a wildcard, not as a literal
                        ' character.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE Company_Name_1 LIKE ?Company_Name_1"
                        ' The wildcard is appended to the value, not to the SQL text, so the
                        ' search term stays a bound parameter.
                        .Parameters.Add("?Company_Name_1", strCompanyName1 & "%")
                        ' In MySQL, LIKE treats a backslash as an escape by default. A backslash
                        ' in the search text therefore changes the meaning of the character after
                        ' it, and such a name may not match itself as a prefix.
                        .ExecuteNonQuery()
                        myoDA.Fill(dsTemp)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' NOLOCK allows uncommitted data from other sessions to be read.
                        .CommandText = "SELECT * FROM TTEC_PARTY WITH(NOLOCK) WHERE Company_Name_1 LIKE @Company_Name_1"
                        ' The value gets a trailing % for a prefix match, the same as in the
                        ' MySQL branch.
                        .Parameters.AddWithValue("@Company_Name_1", strCompanyName1 & "%")
                        ' In SQL Server's LIKE, square brackets also form character sets, so a "["
                        ' in the search text is read as pattern syntax, not as literal text.
                        ' Whether case matters follows the column's collation.
                        .ExecuteNonQuery()
                        soADO.Fill(dsTemp)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' A handled failure leaves dsTemp without a table. The prefix lookup then
                    ' returns an unfilled structure, the same as when no name starts with the
                    ' text.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE Company_Name_1 LIKE @Company_Name_1"
                        ' In SQLite, LIKE is case-insensitive only for ASCII letters, so "abc"
                        ' also finds "ABC Trading".
                        .Parameters.AddWithValue("@Company_Name_1", strCompanyName1 & "%")
                        soADO.Fill(dsTemp)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Party Trader - " & ex.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            ' Only the first matching row is mapped. There is no ORDER BY, so when several
            ' names share the prefix, the database decides which one comes first.
            With dsTemp.Tables(0).Rows(0)
                ' The short code and the CR number are copied whole. Only the three company names
                ' below are shortened.
                objPartyTrader.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                objPartyTrader.CompanyCRNumber = Convert.ToString(.Item("Company_CR_Number"))

                'note: company names are cut to 35 characters
                Dim strString1 As String
                ' Unlike LoadRecordByNam1, this lookup cuts Company_Name_1 to 35 characters
                ' before it goes into the structure. A 40-character name becomes its first 35
                ' characters, and a name of exactly 35 or fewer is copied whole.
                If Len(Convert.ToString(.Item("Company_Name_1"))) > 35 Then
                    ' The cut reads the row through dsTemp.Tables(0).Rows(0), not through the With
                    ' target. Both name the same DataRow, and for a non-NULL value ToString gives
                    ' the same text as Convert.ToString.
                    strString1 = dsTemp.Tables(0).Rows(0)("Company_Name_1").ToString.Substring(0, 35)
                    objPartyTrader.CompanyName1 = strString1
                Else
                    ' Names of 35 characters or fewer, and NULL, which becomes empty text, take
                    ' this path and are copied as they are.
                    objPartyTrader.CompanyName1 = Convert.ToString(.Item("Company_Name_1"))
                End If

                Dim strString2 As String
                ' Company_Name_2 gets the same 35-character cut. Convert.ToString turns DBNull
                ' into "", which has length 0 and is copied unchanged.
                If Len(Convert.ToString(.Item("Company_Name_2"))) > 35 Then
                    strString2 = dsTemp.Tables(0).Rows(0)("Company_Name_2").ToString.Substring(0, 35)
                    objPartyTrader.CompanyName2 = strString2
                Else
                    objPartyTrader.CompanyName2 = Convert.ToString(.Item("Company_Name_2"))
                End If

                Dim strString3 As String
                ' Company_Name_3 gets the same 35-character cut. Every other text column below
                ' is copied at full length.
                If Len(Convert.ToString(.Item("Company_Name_3"))) > 35 Then
                    strString3 = dsTemp.Tables(0).Rows(0)("Company_Name_3").ToString.Substring(0, 35)
                    objPartyTrader.CompanyName3 = strString3
                Else
                    objPartyTrader.CompanyName3 = Convert.ToString(.Item("Company_Name_3"))
                End If

                ' Address lines are copied at full length, although this lookup cuts the company
                ' names.
                objPartyTrader.CompanyAddress1 = Convert.ToString(.Item("Company_Address_1"))
                objPartyTrader.CompanyAddress2 = Convert.ToString(.Item("Company_Address_2"))
                objPartyTrader.CompanyAddress3 = Convert.ToString(.Item("Company_Address_3"))
                objPartyTrader.CityName = Convert.ToString(.Item("City_Name"))
                objPartyTrader.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                objPartyTrader.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                objPartyTrader.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                objPartyTrader.CountryCode = Convert.ToString(.Item("Country_Code"))
                ' NULL flags read as False; stored 1/0 go through Convert.ToBoolean.
                If IsDBNull(.Item("Me_Indicator")) = True Then
                    objPartyTrader.MeIndicator = False
                Else
                    objPartyTrader.MeIndicator = Convert.ToBoolean(.Item("Me_Indicator"))
                End If
                objPartyTrader.BGIndicator = Convert.ToString(.Item("BG_Indicator"))
                If IsDBNull(.Item("InterBankGiro_Indicator")) = True Then
                    objPartyTrader.InterBankGiroIndicator = False
                Else
                    objPartyTrader.InterBankGiroIndicator = Convert.ToBoolean(.Item("InterBankGiro_Indicator"))
                End If
                If IsDBNull(.Item("Sea_Carrier_Indicator")) = True Then
                    objPartyTrader.SeaCarrierIndicator = False
                Else
                    objPartyTrader.SeaCarrierIndicator = Convert.ToBoolean(.Item("Sea_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Air_Carrier_Indicator")) = True Then
                    objPartyTrader.AirCarrierIndicator = False
                Else
                    objPartyTrader.AirCarrierIndicator = Convert.ToBoolean(.Item("Air_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Consignee_Indicator")) = True Then
                    objPartyTrader.ConsigneeIndicator = False
                Else
                    objPartyTrader.ConsigneeIndicator = Convert.ToBoolean(.Item("Consignee_Indicator"))
                End If
                If IsDBNull(.Item("Importer_Indicator")) = True Then
                    objPartyTrader.ImporterIndicator = False
                Else
                    objPartyTrader.ImporterIndicator = Convert.ToBoolean(.Item("Importer_Indicator"))
                End If
                If IsDBNull(.Item("Exporter_Indicator")) = True Then
                    objPartyTrader.ExporterIndicator = False
                Else
                    objPartyTrader.ExporterIndicator = Convert.ToBoolean(.Item("Exporter_Indicator"))
                End If
                If IsDBNull(.Item("Supplier_Manufacturer_Indicator")) = True Then
                    objPartyTrader.SupplierManufacturerIndicator = False
                Else
                    objPartyTrader.SupplierManufacturerIndicator = Convert.ToBoolean(.Item("Supplier_Manufacturer_Indicator"))
                End If
                If IsDBNull(.Item("Claimant_Indicator")) = True Then
                    objPartyTrader.ClaimantIndicator = False
                Else
                    objPartyTrader.ClaimantIndicator = Convert.ToBoolean(.Item("Claimant_Indicator"))
                End If
                If IsDBNull(.Item("End_User_Indicator")) = True Then
                    objPartyTrader.EndUserIndicator = False
                Else
                    objPartyTrader.EndUserIndicator = Convert.ToBoolean(.Item("End_User_Indicator"))
                End If
                If IsDBNull(.Item("Freight_Forwarder_Indicator")) = True Then
                    objPartyTrader.FreightForwarderIndicator = False
                Else
                    objPartyTrader.FreightForwarderIndicator = Convert.ToBoolean(.Item("Freight_Forwarder_Indicator"))
                End If
                objPartyTrader.ContactPersonTitle = Convert.ToString(.Item("Contact_Person_Title"))
                objPartyTrader.SupplierImporterRelationship = Convert.ToString(.Item("Supplier_Importer_Relationship"))
                objPartyTrader.SupplierManufacturerCode = Convert.ToString(.Item("Supplier_Manufacturer_Code"))
                objPartyTrader.ContactPersonName1 = Convert.ToString(.Item("Contact_Person_Name_1"))
                objPartyTrader.ContactPersonName2 = Convert.ToString(.Item("Contact_Person_Name_2"))
                objPartyTrader.ContactPersonName3 = Convert.ToString(.Item("Contact_Person_Name_3"))
                objPartyTrader.ContactPersonNationality = Convert.ToString(.Item("Contact_Person_Nationality"))
                objPartyTrader.ContactPersonICNumber = Convert.ToString(.Item("Contact_Person_IC_Number"))
                objPartyTrader.ContactPersonTelephoneNumber = Convert.ToString(.Item("Contact_Person_Telephone_Number"))
                objPartyTrader.ContactPersonHandphoneNumber = Convert.ToString(.Item("Contact_Person_Handphone_Number"))
                objPartyTrader.ContactPersonFaxNumber = Convert.ToString(.Item("Contact_Person_Fax_Number"))
                objPartyTrader.ContactPersonMailbox = Convert.ToString(.Item("Contact_Person_Mailbox"))
                objPartyTrader.ContactPersonEmail = Convert.ToString(.Item("Contact_Person_Email"))
                objPartyTrader.Remarks = Convert.ToString(.Item("Remarks"))
                ' A NULL stamp maps to CalnoRixConstant.MinDate.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    objPartyTrader.TimeStamp = CalnoRixConstant.MinDate
                Else
                    objPartyTrader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsTemp = Nothing
        ' When several names share the prefix, the caller gets one row and no sign that others
        ' matched. LoadProxy and LoadProxyBy35CompanyName1 return them all.
        Return objPartyTrader
    End Function

    ''' <summary>
    ''' LoadRecordBySupplierManufacturerCode looks up by exact Supplier_Manufacturer_Code. If
    ''' the code is shared, only the first row is used, in an order the database chooses.
    ''' </summary>
    Public Function LoadRecordBySupplierManufacturerCode(ByVal strSupplierManufacturerCode As String) As Structures.structPartyTrader _
Implements IPartyTrader.LoadRecordBySupplierManufacturerCode
        ' LoadRecordBySupplierManufacturerCode uses the same dispatch and mapping as
        ' LoadRecordByShCd, but searches Supplier_Manufacturer_Code. Every column is copied uncut.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dsTemp As New DataSet
        Dim objPartyTrader As New Structures.structPartyTrader
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' In SQL, NULL never compares equal to anything, so a party whose code is
                        ' stored as NULL cannot be found here. An empty-string argument finds only
                        ' rows whose code is empty text.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Supplier_Manufacturer_Code = ?Supplier_Manufacturer_Code)"
                        .Parameters.Add("?Supplier_Manufacturer_Code", strSupplierManufacturerCode)
                        .ExecuteNonQuery()
                        myoDA.Fill(dsTemp)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' NOLOCK allows uncommitted data from other sessions to be read.
                        .CommandText = "SELECT * FROM TTEC_PARTY WITH(NOLOCK) WHERE (Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code)"
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", strSupplierManufacturerCode)
                        .ExecuteNonQuery()
                        soADO.Fill(dsTemp)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Load Party Trader")
                    Else
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Load Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' SQLite compares the code under its BINARY collation by default, so the
                        ' letter case must match exactly.
                        .CommandText = "SELECT * FROM TTEC_PARTY WHERE (Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code)"
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", strSupplierManufacturerCode)
                        soADO.Fill(dsTemp)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Party Trader - " & ex.Message, "Load Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Only the first row with this code is mapped.
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            With dsTemp.Tables(0).Rows(0)
                objPartyTrader.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                objPartyTrader.CompanyCRNumber = Convert.ToString(.Item("Company_CR_Number"))
                objPartyTrader.CompanyName1 = Convert.ToString(.Item("Company_Name_1"))
                objPartyTrader.CompanyName2 = Convert.ToString(.Item("Company_Name_2"))
                objPartyTrader.CompanyName3 = Convert.ToString(.Item("Company_Name_3"))
                objPartyTrader.CompanyAddress1 = Convert.ToString(.Item("Company_Address_1"))
                objPartyTrader.CompanyAddress2 = Convert.ToString(.Item("Company_Address_2"))
                objPartyTrader.CompanyAddress3 = Convert.ToString(.Item("Company_Address_3"))
                objPartyTrader.CityName = Convert.ToString(.Item("City_Name"))
                objPartyTrader.CountrySubentityCode = Convert.ToString(.Item("Country_Subentity_Code"))
                objPartyTrader.CountrySubentity = Convert.ToString(.Item("Country_Subentity"))
                objPartyTrader.PostalZone = Convert.ToString(.Item("Postal_Zone"))
                objPartyTrader.CountryCode = Convert.ToString(.Item("Country_Code"))
                ' NULL flags read as False; stored 1/0 go through Convert.ToBoolean.
                If IsDBNull(.Item("Me_Indicator")) = True Then
                    objPartyTrader.MeIndicator = False
                Else
                    objPartyTrader.MeIndicator = Convert.ToBoolean(.Item("Me_Indicator"))
                End If
                objPartyTrader.BGIndicator = Convert.ToString(.Item("BG_Indicator"))
                If IsDBNull(.Item("InterBankGiro_Indicator")) = True Then
                    objPartyTrader.InterBankGiroIndicator = False
                Else
                    objPartyTrader.InterBankGiroIndicator = Convert.ToBoolean(.Item("InterBankGiro_Indicator"))
                End If
                If IsDBNull(.Item("Sea_Carrier_Indicator")) = True Then
                    objPartyTrader.SeaCarrierIndicator = False
                Else
                    objPartyTrader.SeaCarrierIndicator = Convert.ToBoolean(.Item("Sea_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Air_Carrier_Indicator")) = True Then
                    objPartyTrader.AirCarrierIndicator = False
                Else
                    objPartyTrader.AirCarrierIndicator = Convert.ToBoolean(.Item("Air_Carrier_Indicator"))
                End If
                If IsDBNull(.Item("Consignee_Indicator")) = True Then
                    objPartyTrader.ConsigneeIndicator = False
                Else
                    objPartyTrader.ConsigneeIndicator = Convert.ToBoolean(.Item("Consignee_Indicator"))
                End If
                If IsDBNull(.Item("Importer_Indicator")) = True Then
                    objPartyTrader.ImporterIndicator = False
                Else
                    objPartyTrader.ImporterIndicator = Convert.ToBoolean(.Item("Importer_Indicator"))
                End If
                If IsDBNull(.Item("Exporter_Indicator")) = True Then
                    objPartyTrader.ExporterIndicator = False
                Else
                    objPartyTrader.ExporterIndicator = Convert.ToBoolean(.Item("Exporter_Indicator"))
                End If
                If IsDBNull(.Item("Supplier_Manufacturer_Indicator")) = True Then
                    objPartyTrader.SupplierManufacturerIndicator = False
                Else
                    objPartyTrader.SupplierManufacturerIndicator = Convert.ToBoolean(.Item("Supplier_Manufacturer_Indicator"))
                End If
                If IsDBNull(.Item("Claimant_Indicator")) = True Then
                    objPartyTrader.ClaimantIndicator = False
                Else
                    objPartyTrader.ClaimantIndicator = Convert.ToBoolean(.Item("Claimant_Indicator"))
                End If
                If IsDBNull(.Item("End_User_Indicator")) = True Then
                    objPartyTrader.EndUserIndicator = False
                Else
                    objPartyTrader.EndUserIndicator = Convert.ToBoolean(.Item("End_User_Indicator"))
                End If
                If IsDBNull(.Item("Freight_Forwarder_Indicator")) = True Then
                    objPartyTrader.FreightForwarderIndicator = False
                Else
                    objPartyTrader.FreightForwarderIndicator = Convert.ToBoolean(.Item("Freight_Forwarder_Indicator"))
                End If
                objPartyTrader.ContactPersonTitle = Convert.ToString(.Item("Contact_Person_Title"))
                objPartyTrader.SupplierImporterRelationship = Convert.ToString(.Item("Supplier_Importer_Relationship"))
                ' The stored code is returned, not the argument. Where a case-insensitive
                ' collation allowed the match, the two can differ in letter case.
                objPartyTrader.SupplierManufacturerCode = Convert.ToString(.Item("Supplier_Manufacturer_Code"))
                objPartyTrader.ContactPersonName1 = Convert.ToString(.Item("Contact_Person_Name_1"))
                objPartyTrader.ContactPersonName2 = Convert.ToString(.Item("Contact_Person_Name_2"))
                objPartyTrader.ContactPersonName3 = Convert.ToString(.Item("Contact_Person_Name_3"))
                objPartyTrader.ContactPersonNationality = Convert.ToString(.Item("Contact_Person_Nationality"))
                objPartyTrader.ContactPersonICNumber = Convert.ToString(.Item("Contact_Person_IC_Number"))
                objPartyTrader.ContactPersonTelephoneNumber = Convert.ToString(.Item("Contact_Person_Telephone_Number"))
                objPartyTrader.ContactPersonHandphoneNumber = Convert.ToString(.Item("Contact_Person_Handphone_Number"))
                objPartyTrader.ContactPersonFaxNumber = Convert.ToString(.Item("Contact_Person_Fax_Number"))
                objPartyTrader.ContactPersonMailbox = Convert.ToString(.Item("Contact_Person_Mailbox"))
                objPartyTrader.ContactPersonEmail = Convert.ToString(.Item("Contact_Person_Email"))
                objPartyTrader.Remarks = Convert.ToString(.Item("Remarks"))
                ' A NULL stamp maps to CalnoRixConstant.MinDate.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    objPartyTrader.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    objPartyTrader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsTemp = Nothing
        Return objPartyTrader
    End Function

    ''' <summary>
    ''' Save always issues an INSERT and never updates an existing row; use Update for that. The
    ''' fields of this instance are overwritten with the structure's values first, so
    ''' GetBusinessRules called afterwards checks what was sent.
    ''' </summary>
    Public Sub Save(ByVal sPartyTrader As Structures.structPartyTrader, _
ByRef strInhouseShortCode As String) Implements IPartyTrader.Save
        ' The database type is read first, but the copy below runs whatever the type is. The
        ' instance fields change even when the configuration is unrecognised and nothing is
        ' inserted.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        ' The structure is copied into this instance's fields first. The parameters below read
        ' those fields, and GetBusinessRules sees the same values.
        With sPartyTrader
            ' strInhouseShortCode is passed ByRef and overwritten here with the structure's
            ' code, so whatever the caller passed in is discarded. The caller's variable holds
            ' the inserted code afterwards, and the insert binds this value, not the incoming
            ' one.
            strInhouseShortCode = .InhouseShortCode
            ' The 39 assignments here overwrite the public fields and replace whatever an earlier
            ' Save, Update or direct assignment left in them. TimeStamp is the one field not
            ' copied, so Me.TimeStamp keeps its earlier value.
            Me.InhouseShortCode = .InhouseShortCode
            Me.CompanyCRNumber = .CompanyCRNumber
            Me.CompanyName1 = .CompanyName1
            Me.CompanyName2 = .CompanyName2
            Me.CompanyName3 = .CompanyName3
            Me.CompanyAddress1 = .CompanyAddress1
            Me.CompanyAddress2 = .CompanyAddress2
            Me.CompanyAddress3 = .CompanyAddress3
            Me.CityName = .CityName
            Me.CountrySubentityCode = .CountrySubentityCode
            Me.CountrySubentity = .CountrySubentity
            Me.PostalZone = .PostalZone
            Me.CountryCode = .CountryCode
            ' The flags are copied as Booleans and become 1 or 0 only when the parameters are
            ' built. GetBusinessRules therefore sees True and False.
            Me.MeIndicator = .MeIndicator
            Me.BGIndicator = .BGIndicator
            Me.InterBankGiroIndicator = .InterBankGiroIndicator
            Me.SeaCarrierIndicator = .SeaCarrierIndicator
            Me.AirCarrierIndicator = .AirCarrierIndicator
            Me.ConsigneeIndicator = .ConsigneeIndicator
            Me.ImporterIndicator = .ImporterIndicator
            Me.ExporterIndicator = .ExporterIndicator
            Me.SupplierManufacturerIndicator = .SupplierManufacturerIndicator
            Me.ClaimantIndicator = .ClaimantIndicator
            Me.EndUserIndicator = .EndUserIndicator
            Me.FreightForwarderIndicator = .FreightForwarderIndicator
            Me.SupplierImporterRelationship = .SupplierImporterRelationship
            Me.SupplierManufacturerCode = .SupplierManufacturerCode
            Me.ContactPersonTitle = .ContactPersonTitle
            Me.ContactPersonName1 = .ContactPersonName1
            Me.ContactPersonName2 = .ContactPersonName2
            Me.ContactPersonName3 = .ContactPersonName3
            Me.ContactPersonNationality = .ContactPersonNationality
            Me.ContactPersonICNumber = .ContactPersonICNumber
            Me.ContactPersonTelephoneNumber = .ContactPersonTelephoneNumber
            Me.ContactPersonHandphoneNumber = .ContactPersonHandphoneNumber
            Me.ContactPersonFaxNumber = .ContactPersonFaxNumber
            Me.ContactPersonMailbox = .ContactPersonMailbox
            Me.ContactPersonEmail = .ContactPersonEmail
            Me.Remarks = .Remarks
        End With
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Try
                    ' A MySQL failure at Open or at the insert is rethrown. Unlike in the other
                    ' two branches, the caller sees an exception and no message box, and
                    ' strInhouseShortCode has already been set from the structure.
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' Each column in the list is filled by the ?-parameter of the same
                        ' name added below. Connector/NET matches parameters by name, so
                        ' adding a column needs both a name in this text and a matching
                        ' Parameters.Add.
                        .CommandText = "INSERT INTO TTEC_PARTY ( Inhouse_Short_Code, Company_CR_Number, Company_Name_1, Company_Name_2, Company_Name_3, Company_Address_1, Company_Address_2, Company_Address_3, City_Name, Country_Subentity_Code, Country_Subentity, Postal_Zone, Country_Code, Me_Indicator, BG_Indicator, InterBankGiro_Indicator, Sea_Carrier_Indicator, Air_Carrier_Indicator, Consignee_Indicator, Importer_Indicator, Exporter_Indicator, Supplier_Manufacturer_Indicator, Claimant_Indicator, End_User_Indicator, Freight_Forwarder_Indicator, Supplier_Importer_Relationship, Supplier_Manufacturer_Code, Contact_Person_Title, Contact_Person_Name_1, Contact_Person_Name_2, Contact_Person_Name_3, Contact_Person_Nationality, Contact_Person_IC_Number, Contact_Person_Telephone_Number, Contact_Person_Handphone_Number, Contact_Person_Fax_Number, Contact_Person_Mailbox, Contact_Person_Email, Remarks, Time_Stamp) VALUES ( ?Inhouse_Short_Code, ?Company_CR_Number, ?Company_Name_1, ?Company_Name_2, ?Company_Name_3, ?Company_Address_1, ?Company_Address_2, ?Company_Address_3, ?City_Name, ?Country_Subentity_Code, ?Country_Subentity, ?Postal_Zone, ?Country_Code, ?Me_Indicator, ?BG_Indicator, ?InterBankGiro_Indicator, ?Sea_Carrier_Indicator, ?Air_Carrier_Indicator, ?Consignee_Indicator, ?Importer_Indicator, ?Exporter_Indicator, ?Supplier_Manufacturer_Indicator, ?Claimant_Indicator, ?End_User_Indicator, ?Freight_Forwarder_Indicator, ?Supplier_Importer_Relationship, ?Supplier_Manufacturer_Code, ?Contact_Person_Title, ?Contact_Person_Name_1, ?Contact_Person_Name_2, ?Contact_Person_Name_3, ?Contact_Person_Nationality, ?Contact_Person_IC_Number, ?Contact_Person_Telephone_Number, ?Contact_Person_Handphone_Number, ?Contact_Person_Fax_Number, ?Contact_Person_Mailbox, ?Contact_Person_Email, ?Remarks, ?Time_Stamp)"
                        ' The bound key is the ByRef argument, which the line above has
                        ' already set to the structure's code.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        ' Every value except the key comes from a field copied just above. The
                        ' bound values and the fields GetBusinessRules would check are the same in
                        ' every branch.
                        .Parameters.Add("?Company_CR_Number", Me.CompanyCRNumber)
                        .Parameters.Add("?Company_Name_1", Me.CompanyName1)
                        .Parameters.Add("?Company_Name_2", Me.CompanyName2)
                        .Parameters.Add("?Company_Name_3", Me.CompanyName3)
                        .Parameters.Add("?Company_Address_1", Me.CompanyAddress1)
                        .Parameters.Add("?Company_Address_2", Me.CompanyAddress2)
                        .Parameters.Add("?Company_Address_3", Me.CompanyAddress3)
                        .Parameters.Add("?City_Name", Me.CityName)
                        .Parameters.Add("?Country_Subentity_Code", Me.CountrySubentityCode)
                        .Parameters.Add("?Country_Subentity", Me.CountrySubentity)
                        .Parameters.Add("?Postal_Zone", Me.PostalZone)
                        .Parameters.Add("?Country_Code", Me.CountryCode)
                        ' Booleans are bound as the integers 1 and 0, not as Boolean. The
                        ' loaders read them back through Convert.ToBoolean, which turns any
                        ' nonzero number into True.
                        If Me.MeIndicator = True Then
                            ' Binding the literal 1 or 0 gives an integer parameter, so the column
                            ' receives a plain number, not a provider-specific Boolean form.
                            .Parameters.Add("?Me_Indicator", 1)
                        Else
                            .Parameters.Add("?Me_Indicator", 0)
                        End If
                        ' BGIndicator is text of up to 3 characters, not a flag, so it is
                        ' bound as given, with no 1/0 conversion.
                        .Parameters.Add("?BG_Indicator", Me.BGIndicator)
                        ' The same If/Else pattern repeats for all 11 Boolean flags. A new flag
                        ' column needs one such block in each of the three branches of Save and of
                        ' Update, and a matching read block in each of the five structure loaders.
                        If Me.InterBankGiroIndicator = True Then
                            .Parameters.Add("?InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.Add("?InterBankGiro_Indicator", 0)
                        End If

                        If Me.SeaCarrierIndicator = True Then
                            .Parameters.Add("?Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Sea_Carrier_Indicator", 0)
                        End If
                        If Me.AirCarrierIndicator = True Then
                            .Parameters.Add("?Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Air_Carrier_Indicator", 0)
                        End If
                        If Me.ConsigneeIndicator = True Then
                            .Parameters.Add("?Consignee_Indicator", 1)
                        Else
                            .Parameters.Add("?Consignee_Indicator", 0)
                        End If

                        If Me.ImporterIndicator = True Then
                            .Parameters.Add("?Importer_Indicator", 1)
                        Else
                            .Parameters.Add("?Importer_Indicator", 0)
                        End If
                        If Me.ExporterIndicator = True Then
                            .Parameters.Add("?Exporter_Indicator", 1)
                        Else
                            .Parameters.Add("?Exporter_Indicator", 0)
                        End If

                        If Me.SupplierManufacturerIndicator = True Then
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 0)
                        End If

                        If Me.ClaimantIndicator = True Then
                            .Parameters.Add("?Claimant_Indicator", 1)
                        Else
                            .Parameters.Add("?Claimant_Indicator", 0)
                        End If
                        If Me.EndUserIndicator = True Then
                            .Parameters.Add("?End_User_Indicator", 1)
                        Else
                            .Parameters.Add("?End_User_Indicator", 0)
                        End If


                        If Me.FreightForwarderIndicator = True Then
                            .Parameters.Add("?Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.Add("?Freight_Forwarder_Indicator", 0)
                        End If


                        ' Text fields are bound straight from the instance, with no trimming or
                        ' cutting. Values longer than the validation limits reach the database
                        ' unchanged.
                        .Parameters.Add("?Supplier_Importer_Relationship", Me.SupplierImporterRelationship)
                        .Parameters.Add("?Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.Add("?Contact_Person_Title", Me.ContactPersonTitle)
                        .Parameters.Add("?Contact_Person_Name_1", Me.ContactPersonName1)
                        .Parameters.Add("?Contact_Person_Name_2", Me.ContactPersonName2)
                        .Parameters.Add("?Contact_Person_Name_3", Me.ContactPersonName3)
                        .Parameters.Add("?Contact_Person_Nationality", Me.ContactPersonNationality)
                        .Parameters.Add("?Contact_Person_IC_Number", Me.ContactPersonICNumber)
                        .Parameters.Add("?Contact_Person_Telephone_Number", Me.ContactPersonTelephoneNumber)
                        .Parameters.Add("?Contact_Person_Handphone_Number", Me.ContactPersonHandphoneNumber)
                        .Parameters.Add("?Contact_Person_Fax_Number", Me.ContactPersonFaxNumber)
                        .Parameters.Add("?Contact_Person_Mailbox", Me.ContactPersonMailbox)
                        .Parameters.Add("?Contact_Person_Email", Me.ContactPersonEmail)
                        .Parameters.Add("?Remarks", Me.Remarks)
                        ' Time_Stamp is always the local clock at the moment of the insert.
                        ' sPartyTrader.TimeStamp is never read, so a caller cannot set or keep
                        ' a stamp through Save.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' Whether a repeated Inhouse_Short_Code is rejected depends on the table's
                        ' key or unique constraint. When it is rejected here, the MySqlException
                        ' goes back to the caller and not to the duplicate-code message used in
                        ' the other branches.
                        .ExecuteNonQuery()
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' Names in the VALUES list must match the @-parameters added below.
                        ' SqlClient binds by name, and a name missing from Parameters fails
                        ' the whole insert.
                        .CommandText = "INSERT INTO TTEC_PARTY ( Inhouse_Short_Code, Company_CR_Number, Company_Name_1, Company_Name_2, Company_Name_3, Company_Address_1, Company_Address_2, Company_Address_3, City_Name, Country_Subentity_Code, Country_Subentity, Postal_Zone, Country_Code, Me_Indicator, BG_Indicator, InterBankGiro_Indicator, Sea_Carrier_Indicator, Air_Carrier_Indicator, Consignee_Indicator, Importer_Indicator, Exporter_Indicator, Supplier_Manufacturer_Indicator, Claimant_Indicator, End_User_Indicator, Freight_Forwarder_Indicator, Supplier_Importer_Relationship, Supplier_Manufacturer_Code, Contact_Person_Title, Contact_Person_Name_1, Contact_Person_Name_2, Contact_Person_Name_3, Contact_Person_Nationality, Contact_Person_IC_Number, Contact_Person_Telephone_Number, Contact_Person_Handphone_Number, Contact_Person_Fax_Number, Contact_Person_Mailbox, Contact_Person_Email, Remarks, Time_Stamp) VALUES ( @Inhouse_Short_Code, @Company_CR_Number, @Company_Name_1, @Company_Name_2, @Company_Name_3, @Company_Address_1, @Company_Address_2, @Company_Address_3, @City_Name, @Country_Subentity_Code, @Country_Subentity, @Postal_Zone, @Country_Code, @Me_Indicator, @BG_Indicator, @InterBankGiro_Indicator, @Sea_Carrier_Indicator, @Air_Carrier_Indicator, @Consignee_Indicator, @Importer_Indicator, @Exporter_Indicator, @Supplier_Manufacturer_Indicator, @Claimant_Indicator, @End_User_Indicator, @Freight_Forwarder_Indicator, @Supplier_Importer_Relationship, @Supplier_Manufacturer_Code, @Contact_Person_Title, @Contact_Person_Name_1, @Contact_Person_Name_2, @Contact_Person_Name_3, @Contact_Person_Nationality, @Contact_Person_IC_Number, @Contact_Person_Telephone_Number, @Contact_Person_Handphone_Number, @Contact_Person_Fax_Number, @Contact_Person_Mailbox, @Contact_Person_Email, @Remarks, @Time_Stamp)"
                        ' The key is the value just taken from the structure.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        ' AddWithValue passes each field as it is. A field left as Nothing makes
                        ' SqlClient treat that parameter as not supplied, so the insert fails with
                        ' a SqlException that the catch below handles.
                        .Parameters.AddWithValue("@Company_CR_Number", Me.CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", Me.CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", Me.CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", Me.CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", Me.CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", Me.CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", Me.CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", Me.CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", Me.CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", Me.CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", Me.PostalZone)
                        .Parameters.AddWithValue("@Country_Code", Me.CountryCode)
                        ' Flags are bound as 1/0 integers so that SQL Server and SQLite store
                        ' the same values the loaders expect.
                        If Me.MeIndicator = True Then
                            ' AddWithValue infers an Int parameter from the literal 1 or 0, so the
                            ' flag columns receive integers, as in the MySQL branch.
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        ' BGIndicator is text and goes in unchanged.
                        .Parameters.AddWithValue("@BG_Indicator", Me.BGIndicator)
                        If Me.InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If

                        If Me.SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If Me.AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If Me.ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If

                        If Me.ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If Me.ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If

                        If Me.SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If Me.ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If Me.EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If Me.FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", Me.SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", Me.ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", Me.ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", Me.ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", Me.ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", Me.ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", Me.ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", Me.ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", Me.ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", Me.ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", Me.ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", Me.ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        ' Time_Stamp is the local time of the insert, whatever the structure
                        ' carries.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' AddWithValue types the Time_Stamp value bound above as
                        ' SqlDbType.DateTime, which keeps time to about one three-hundredth of a
                        ' second. The stored stamp can therefore differ slightly from the clock
                        ' reading.
                        .ExecuteNonQuery()
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    ' Save's SQL Server failures show one of two messages chosen by whether
                    ' GetXMLMessage has text for the error number. The exception is not
                    ' rethrown, so Save returns normally.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' Neither path of this handler calls LogNoPrompt or
                        ' ErrorDatabase.LogException, unlike the SQL Server handlers in Delete, in
                        ' the loaders and in Update.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Save Party Trader")
                    Else
                        ' The duplicate-code text is shown with an error icon and no log
                        ' entry.
                        MessageBox.Show(strInhouseShortCode & "  has already been added. Please use different Party Inhouse/ShortCode.", "UEN Party Trader Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch binds the same 40 parameters as the SQL Server branch. Only the
            ' connection, command and parameter types differ.
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' The column list matches the SQL Server insert, so both back ends
                        ' fill the same columns from the same fields.
                        .CommandText = "INSERT INTO TTEC_PARTY ( Inhouse_Short_Code, Company_CR_Number, Company_Name_1, Company_Name_2, Company_Name_3, Company_Address_1, Company_Address_2, Company_Address_3, City_Name, Country_Subentity_Code, Country_Subentity, Postal_Zone, Country_Code, Me_Indicator, BG_Indicator, InterBankGiro_Indicator, Sea_Carrier_Indicator, Air_Carrier_Indicator, Consignee_Indicator, Importer_Indicator, Exporter_Indicator, Supplier_Manufacturer_Indicator, Claimant_Indicator, End_User_Indicator, Freight_Forwarder_Indicator, Supplier_Importer_Relationship, Supplier_Manufacturer_Code, Contact_Person_Title, Contact_Person_Name_1, Contact_Person_Name_2, Contact_Person_Name_3, Contact_Person_Nationality, Contact_Person_IC_Number, Contact_Person_Telephone_Number, Contact_Person_Handphone_Number, Contact_Person_Fax_Number, Contact_Person_Mailbox, Contact_Person_Email, Remarks, Time_Stamp) VALUES ( @Inhouse_Short_Code, @Company_CR_Number, @Company_Name_1, @Company_Name_2, @Company_Name_3, @Company_Address_1, @Company_Address_2, @Company_Address_3, @City_Name, @Country_Subentity_Code, @Country_Subentity, @Postal_Zone, @Country_Code, @Me_Indicator, @BG_Indicator, @InterBankGiro_Indicator, @Sea_Carrier_Indicator, @Air_Carrier_Indicator, @Consignee_Indicator, @Importer_Indicator, @Exporter_Indicator, @Supplier_Manufacturer_Indicator, @Claimant_Indicator, @End_User_Indicator, @Freight_Forwarder_Indicator, @Supplier_Importer_Relationship, @Supplier_Manufacturer_Code, @Contact_Person_Title, @Contact_Person_Name_1, @Contact_Person_Name_2, @Contact_Person_Name_3, @Contact_Person_Nationality, @Contact_Person_IC_Number, @Contact_Person_Telephone_Number, @Contact_Person_Handphone_Number, @Contact_Person_Fax_Number, @Contact_Person_Mailbox, @Contact_Person_Email, @Remarks, @Time_Stamp)"
                        ' The key is the value just taken from the structure.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@Company_CR_Number", Me.CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", Me.CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", Me.CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", Me.CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", Me.CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", Me.CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", Me.CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", Me.CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", Me.CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", Me.CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", Me.PostalZone)
                        .Parameters.AddWithValue("@Country_Code", Me.CountryCode)
                        ' SQLite receives 1/0 integers for every flag. Convert.ToBoolean on
                        ' read maps them back to True/False.
                        If Me.MeIndicator = True Then
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        ' BGIndicator is text and goes in unchanged.
                        .Parameters.AddWithValue("@BG_Indicator", Me.BGIndicator)
                        If Me.InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If

                        If Me.SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If Me.AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If Me.ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If

                        If Me.ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If Me.ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If

                        If Me.SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If Me.ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If Me.EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If Me.FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", Me.SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", Me.ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", Me.ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", Me.ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", Me.ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", Me.ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", Me.ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", Me.ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", Me.ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", Me.ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", Me.ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", Me.ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        ' Time_Stamp is the local time of the insert, whatever the structure
                        ' carries.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' The SQLite catch below makes no logging call, so a failed insert leaves
                        ' nothing behind except the message box.
                        .ExecuteNonQuery()
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    ' Any SQLiteException from the open or the insert ends here with this
                    ' message, and Save returns normally.
                    MessageBox.Show(strInhouseShortCode & "  has already been added. Please use different Party Inhouse/ShortCode.", "UEN Party Trader Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' For an unrecognised type, nothing is inserted, yet strInhouseShortCode has
                ' already been set from the structure.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Update rewrites every listed column of the row whose code equals strInhouseShortCode,
    ''' including blanks and False values from the structure. Nothing is merged with the stored
    ''' row.
    ''' </summary>
    Public Sub Update(ByVal sPartyTrader As Structures.structPartyTrader, _
ByRef strInhouseShortCode As String) Implements IPartyTrader.Update
        ' Update copies the structure into the fields as Save does, but issues an UPDATE keyed by
        ' the argument. Although strInhouseShortCode is ByRef, Update never assigns it, so the
        ' caller's variable keeps the value it passed in.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        ' The structure's InhouseShortCode is copied to the field but never written. The SET
        ' list has no Inhouse_Short_Code, and the WHERE clause uses the strInhouseShortCode
        ' argument. An Update can therefore never change a record's code, and if the
        ' structure's code differs from the argument, the row named by the argument is the one
        ' overwritten.
        Me.InhouseShortCode = sPartyTrader.InhouseShortCode
        ' The 38 fields from CompanyCRNumber to Remarks each feed one SET column. With Time_Stamp
        ' added, each call rewrites 39 columns.
        Me.CompanyCRNumber = sPartyTrader.CompanyCRNumber
        Me.CompanyName1 = sPartyTrader.CompanyName1
        Me.CompanyName2 = sPartyTrader.CompanyName2
        Me.CompanyName3 = sPartyTrader.CompanyName3
        Me.CompanyAddress1 = sPartyTrader.CompanyAddress1
        Me.CompanyAddress2 = sPartyTrader.CompanyAddress2
        Me.CompanyAddress3 = sPartyTrader.CompanyAddress3
        Me.CityName = sPartyTrader.CityName
        Me.CountrySubentityCode = sPartyTrader.CountrySubentityCode
        Me.CountrySubentity = sPartyTrader.CountrySubentity
        Me.PostalZone = sPartyTrader.PostalZone
        Me.CountryCode = sPartyTrader.CountryCode
        Me.MeIndicator = sPartyTrader.MeIndicator
        Me.BGIndicator = sPartyTrader.BGIndicator
        Me.InterBankGiroIndicator = sPartyTrader.InterBankGiroIndicator
        Me.SeaCarrierIndicator = sPartyTrader.SeaCarrierIndicator
        Me.AirCarrierIndicator = sPartyTrader.AirCarrierIndicator
        Me.ConsigneeIndicator = sPartyTrader.ConsigneeIndicator
        Me.ImporterIndicator = sPartyTrader.ImporterIndicator
        Me.ExporterIndicator = sPartyTrader.ExporterIndicator
        Me.SupplierManufacturerIndicator = sPartyTrader.SupplierManufacturerIndicator
        Me.ClaimantIndicator = sPartyTrader.ClaimantIndicator
        Me.EndUserIndicator = sPartyTrader.EndUserIndicator
        Me.FreightForwarderIndicator = sPartyTrader.FreightForwarderIndicator
        Me.SupplierImporterRelationship = sPartyTrader.SupplierImporterRelationship
        Me.SupplierManufacturerCode = sPartyTrader.SupplierManufacturerCode
        Me.ContactPersonTitle = sPartyTrader.ContactPersonTitle
        Me.ContactPersonName1 = sPartyTrader.ContactPersonName1
        Me.ContactPersonName2 = sPartyTrader.ContactPersonName2
        Me.ContactPersonName3 = sPartyTrader.ContactPersonName3
        Me.ContactPersonNationality = sPartyTrader.ContactPersonNationality
        Me.ContactPersonICNumber = sPartyTrader.ContactPersonICNumber
        Me.ContactPersonTelephoneNumber = sPartyTrader.ContactPersonTelephoneNumber
        Me.ContactPersonHandphoneNumber = sPartyTrader.ContactPersonHandphoneNumber
        Me.ContactPersonFaxNumber = sPartyTrader.ContactPersonFaxNumber
        Me.ContactPersonMailbox = sPartyTrader.ContactPersonMailbox
        Me.ContactPersonEmail = sPartyTrader.ContactPersonEmail
        Me.Remarks = sPartyTrader.Remarks
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Try
                    ' A MySQL failure is rethrown to the caller, and this branch shows no message
                    ' box. The stored row stays as it was, because the single UPDATE either
                    ' completes or is undone.
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        ' The text and the Parameters.Add calls are paired by name. The order
                        ' of the Add calls does not matter, which is why ?Inhouse_Short_Code
                        ' can come last.
                        .CommandText = "UPDATE TTEC_PARTY SET Company_CR_Number = ?Company_CR_Number, Company_Name_1 = ?Company_Name_1, Company_Name_2 = ?Company_Name_2, Company_Name_3 = ?Company_Name_3, Company_Address_1 = ?Company_Address_1, Company_Address_2 = ?Company_Address_2, Company_Address_3 = ?Company_Address_3, City_Name = ?City_Name, Country_Subentity_Code = ?Country_Subentity_Code, Country_Subentity = ?Country_Subentity, Postal_Zone = ?Postal_Zone, Country_Code = ?Country_Code, Me_Indicator = ?Me_Indicator, BG_Indicator = ?BG_Indicator, InterBankGiro_Indicator = ?InterBankGiro_Indicator, Sea_Carrier_Indicator = ?Sea_Carrier_Indicator, Air_Carrier_Indicator = ?Air_Carrier_Indicator, Consignee_Indicator = ?Consignee_Indicator, Importer_Indicator = ?Importer_Indicator, Exporter_Indicator = ?Exporter_Indicator, Supplier_Manufacturer_Indicator = ?Supplier_Manufacturer_Indicator, Claimant_Indicator = ?Claimant_Indicator, End_User_Indicator = ?End_User_Indicator, Freight_Forwarder_Indicator = ?Freight_Forwarder_Indicator, Supplier_Importer_Relationship = ?Supplier_Importer_Relationship, Supplier_Manufacturer_Code = ?Supplier_Manufacturer_Code, Contact_Person_Title = ?Contact_Person_Title, Contact_Person_Name_1 = ?Contact_Person_Name_1, Contact_Person_Name_2 = ?Contact_Person_Name_2, Contact_Person_Name_3 = ?Contact_Person_Name_3, Contact_Person_Nationality = ?Contact_Person_Nationality, Contact_Person_IC_Number = ?Contact_Person_IC_Number, Contact_Person_Telephone_Number = ?Contact_Person_Telephone_Number, Contact_Person_Handphone_Number = ?Contact_Person_Handphone_Number, Contact_Person_Fax_Number = ?Contact_Person_Fax_Number, Contact_Person_Mailbox = ?Contact_Person_Mailbox, Contact_Person_Email = ?Contact_Person_Email, Remarks = ?Remarks, Time_Stamp = ?Time_Stamp WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        ' Each SET value comes from the field copied above. A structure from
                        ' LoadRecordByCompanyName1, passed back here unchanged, writes its
                        ' shortened company names over the full ones.
                        .Parameters.Add("?Company_CR_Number", Me.CompanyCRNumber)
                        .Parameters.Add("?Company_Name_1", Me.CompanyName1)
                        .Parameters.Add("?Company_Name_2", Me.CompanyName2)
                        .Parameters.Add("?Company_Name_3", Me.CompanyName3)
                        .Parameters.Add("?Company_Address_1", Me.CompanyAddress1)
                        .Parameters.Add("?Company_Address_2", Me.CompanyAddress2)
                        .Parameters.Add("?Company_Address_3", Me.CompanyAddress3)
                        .Parameters.Add("?City_Name", Me.CityName)
                        .Parameters.Add("?Country_Subentity_Code", Me.CountrySubentityCode)
                        .Parameters.Add("?Country_Subentity", Me.CountrySubentity)
                        .Parameters.Add("?Postal_Zone", Me.PostalZone)
                        .Parameters.Add("?Country_Code", Me.CountryCode)
                        ' Flags are sent as 1/0, matching the insert.
                        If Me.MeIndicator = True Then
                            .Parameters.Add("?Me_Indicator", 1)
                        Else
                            .Parameters.Add("?Me_Indicator", 0)
                        End If
                        ' BGIndicator is text, bound as is.
                        .Parameters.Add("?BG_Indicator", Me.BGIndicator)
                        If Me.InterBankGiroIndicator = True Then
                            .Parameters.Add("?InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.Add("?InterBankGiro_Indicator", 0)
                        End If

                        If Me.SeaCarrierIndicator = True Then
                            .Parameters.Add("?Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Sea_Carrier_Indicator", 0)
                        End If
                        If Me.AirCarrierIndicator = True Then
                            .Parameters.Add("?Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.Add("?Air_Carrier_Indicator", 0)
                        End If
                        If Me.ConsigneeIndicator = True Then
                            .Parameters.Add("?Consignee_Indicator", 1)
                        Else
                            .Parameters.Add("?Consignee_Indicator", 0)
                        End If

                        If Me.ImporterIndicator = True Then
                            .Parameters.Add("?Importer_Indicator", 1)
                        Else
                            .Parameters.Add("?Importer_Indicator", 0)
                        End If
                        If Me.ExporterIndicator = True Then
                            .Parameters.Add("?Exporter_Indicator", 1)
                        Else
                            .Parameters.Add("?Exporter_Indicator", 0)
                        End If

                        If Me.SupplierManufacturerIndicator = True Then
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.Add("?Supplier_Manufacturer_Indicator", 0)
                        End If

                        If Me.ClaimantIndicator = True Then
                            .Parameters.Add("?Claimant_Indicator", 1)
                        Else
                            .Parameters.Add("?Claimant_Indicator", 0)
                        End If
                        If Me.EndUserIndicator = True Then
                            .Parameters.Add("?End_User_Indicator", 1)
                        Else
                            .Parameters.Add("?End_User_Indicator", 0)
                        End If


                        If Me.FreightForwarderIndicator = True Then
                            .Parameters.Add("?Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.Add("?Freight_Forwarder_Indicator", 0)
                        End If


                        .Parameters.Add("?Supplier_Importer_Relationship", Me.SupplierImporterRelationship)
                        .Parameters.Add("?Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.Add("?Contact_Person_Title", Me.ContactPersonTitle)
                        .Parameters.Add("?Contact_Person_Name_1", Me.ContactPersonName1)
                        .Parameters.Add("?Contact_Person_Name_2", Me.ContactPersonName2)
                        .Parameters.Add("?Contact_Person_Name_3", Me.ContactPersonName3)
                        .Parameters.Add("?Contact_Person_Nationality", Me.ContactPersonNationality)
                        .Parameters.Add("?Contact_Person_IC_Number", Me.ContactPersonICNumber)
                        .Parameters.Add("?Contact_Person_Telephone_Number", Me.ContactPersonTelephoneNumber)
                        .Parameters.Add("?Contact_Person_Handphone_Number", Me.ContactPersonHandphoneNumber)
                        .Parameters.Add("?Contact_Person_Fax_Number", Me.ContactPersonFaxNumber)
                        .Parameters.Add("?Contact_Person_Mailbox", Me.ContactPersonMailbox)
                        .Parameters.Add("?Contact_Person_Email", Me.ContactPersonEmail)
                        .Parameters.Add("?Remarks", Me.Remarks)
                        ' Every update re-stamps the row with the local time, replacing the
                        ' previous value.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' The row is chosen by the argument, not by the structure. If no row
                        ' has that code, the statement affects zero rows, and since the count
                        ' from ExecuteNonQuery is not read, Update returns without any sign.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        ' If an update changes Company_CR_Number, Company_Name_1 or
                        ' Supplier_Manufacturer_Code, lookups by the old value no longer find the
                        ' row. Lookups by Inhouse_Short_Code still find it, because that column is
                        ' never changed.
                        .ExecuteNonQuery()
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch mdbex As MySqlException
                    Throw mdbex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                ' This branch binds 40 parameters: 39 for the SET list and 1 for the WHERE key.
                Dim soSQLConn As New SqlConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        ' Every @name in the text needs a matching AddWithValue below.
                        .CommandText = "UPDATE TTEC_PARTY SET Company_CR_Number = @Company_CR_Number, Company_Name_1 = @Company_Name_1, Company_Name_2 = @Company_Name_2, Company_Name_3 = @Company_Name_3, Company_Address_1 = @Company_Address_1, Company_Address_2 = @Company_Address_2, Company_Address_3 = @Company_Address_3, City_Name = @City_Name, Country_Subentity_Code = @Country_Subentity_Code, Country_Subentity = @Country_Subentity, Postal_Zone = @Postal_Zone, Country_Code = @Country_Code, Me_Indicator = @Me_Indicator, BG_Indicator = @BG_Indicator, InterBankGiro_Indicator = @InterBankGiro_Indicator, Sea_Carrier_Indicator = @Sea_Carrier_Indicator, Air_Carrier_Indicator = @Air_Carrier_Indicator, Consignee_Indicator = @Consignee_Indicator, Importer_Indicator = @Importer_Indicator, Exporter_Indicator = @Exporter_Indicator, Supplier_Manufacturer_Indicator = @Supplier_Manufacturer_Indicator, Claimant_Indicator = @Claimant_Indicator, End_User_Indicator = @End_User_Indicator, Freight_Forwarder_Indicator = @Freight_Forwarder_Indicator, Supplier_Importer_Relationship = @Supplier_Importer_Relationship, Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code, Contact_Person_Title = @Contact_Person_Title, Contact_Person_Name_1 = @Contact_Person_Name_1, Contact_Person_Name_2 = @Contact_Person_Name_2, Contact_Person_Name_3 = @Contact_Person_Name_3, Contact_Person_Nationality = @Contact_Person_Nationality, Contact_Person_IC_Number = @Contact_Person_IC_Number, Contact_Person_Telephone_Number = @Contact_Person_Telephone_Number, Contact_Person_Handphone_Number = @Contact_Person_Handphone_Number, Contact_Person_Fax_Number = @Contact_Person_Fax_Number, Contact_Person_Mailbox = @Contact_Person_Mailbox, Contact_Person_Email = @Contact_Person_Email, Remarks = @Remarks, Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        ' A string field left as Nothing makes SqlClient report its parameter as
                        ' not supplied, and the whole update fails with a SqlException handled
                        ' below.
                        .Parameters.AddWithValue("@Company_CR_Number", Me.CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", Me.CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", Me.CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", Me.CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", Me.CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", Me.CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", Me.CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", Me.CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", Me.CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", Me.CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", Me.PostalZone)
                        .Parameters.AddWithValue("@Country_Code", Me.CountryCode)
                        ' Flags are sent as 1/0, matching the insert.
                        If Me.MeIndicator = True Then
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        ' BGIndicator is text, bound as is.
                        .Parameters.AddWithValue("@BG_Indicator", Me.BGIndicator)
                        If Me.InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If

                        If Me.SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If Me.AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If Me.ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If

                        If Me.ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If Me.ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If

                        If Me.SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If Me.ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If Me.EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If Me.FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", Me.SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", Me.ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", Me.ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", Me.ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", Me.ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", Me.ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", Me.ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", Me.ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", Me.ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", Me.ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", Me.ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", Me.ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        ' Every update re-stamps the row with the local time.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' The key comes from the argument, as in the MySQL branch. A code with
                        ' no row updates nothing and raises no error.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        ' A timeout after 120 seconds, a constraint violation and a missing column
                        ' all surface here as SqlException and go to the handler below.
                        .ExecuteNonQuery()
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The general text is used when GetXMLMessage has nothing for the error
                        ' number. Either way the failed statement leaves the stored row unchanged.
                        MessageBox.Show("Party Trader - Database SQL General Error.  Error has been logged.", "Update Party Trader")
                    Else
                        ' The looked-up text is shown with the fixed prefix. The exception
                        ' then goes to the logs below and is not rethrown.
                        MessageBox.Show("Party Trader - " & mstrErrorMessage, "Update Party Trader")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                ' The SQLite branch binds the same 40 parameters as the SQL Server branch, 39 SET
                ' values and the key, with the same @name markers.
                Dim soSQLiteConn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        ' Same column set as the SQL Server update, bound by @name.
                        .CommandText = "UPDATE TTEC_PARTY SET Company_CR_Number = @Company_CR_Number, Company_Name_1 = @Company_Name_1, Company_Name_2 = @Company_Name_2, Company_Name_3 = @Company_Name_3, Company_Address_1 = @Company_Address_1, Company_Address_2 = @Company_Address_2, Company_Address_3 = @Company_Address_3, City_Name = @City_Name, Country_Subentity_Code = @Country_Subentity_Code, Country_Subentity = @Country_Subentity, Postal_Zone = @Postal_Zone, Country_Code = @Country_Code, Me_Indicator = @Me_Indicator, BG_Indicator = @BG_Indicator, InterBankGiro_Indicator = @InterBankGiro_Indicator, Sea_Carrier_Indicator = @Sea_Carrier_Indicator, Air_Carrier_Indicator = @Air_Carrier_Indicator, Consignee_Indicator = @Consignee_Indicator, Importer_Indicator = @Importer_Indicator, Exporter_Indicator = @Exporter_Indicator, Supplier_Manufacturer_Indicator = @Supplier_Manufacturer_Indicator, Claimant_Indicator = @Claimant_Indicator, End_User_Indicator = @End_User_Indicator, Freight_Forwarder_Indicator = @Freight_Forwarder_Indicator, Supplier_Importer_Relationship = @Supplier_Importer_Relationship, Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code, Contact_Person_Title = @Contact_Person_Title, Contact_Person_Name_1 = @Contact_Person_Name_1, Contact_Person_Name_2 = @Contact_Person_Name_2, Contact_Person_Name_3 = @Contact_Person_Name_3, Contact_Person_Nationality = @Contact_Person_Nationality, Contact_Person_IC_Number = @Contact_Person_IC_Number, Contact_Person_Telephone_Number = @Contact_Person_Telephone_Number, Contact_Person_Handphone_Number = @Contact_Person_Handphone_Number, Contact_Person_Fax_Number = @Contact_Person_Fax_Number, Contact_Person_Mailbox = @Contact_Person_Mailbox, Contact_Person_Email = @Contact_Person_Email, Remarks = @Remarks, Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Company_CR_Number", Me.CompanyCRNumber)
                        .Parameters.AddWithValue("@Company_Name_1", Me.CompanyName1)
                        .Parameters.AddWithValue("@Company_Name_2", Me.CompanyName2)
                        .Parameters.AddWithValue("@Company_Name_3", Me.CompanyName3)
                        .Parameters.AddWithValue("@Company_Address_1", Me.CompanyAddress1)
                        .Parameters.AddWithValue("@Company_Address_2", Me.CompanyAddress2)
                        .Parameters.AddWithValue("@Company_Address_3", Me.CompanyAddress3)
                        .Parameters.AddWithValue("@City_Name", Me.CityName)
                        .Parameters.AddWithValue("@Country_Subentity_Code", Me.CountrySubentityCode)
                        .Parameters.AddWithValue("@Country_Subentity", Me.CountrySubentity)
                        .Parameters.AddWithValue("@Postal_Zone", Me.PostalZone)
                        .Parameters.AddWithValue("@Country_Code", Me.CountryCode)
                        ' Flags are sent as 1/0, matching the insert.
                        If Me.MeIndicator = True Then
                            .Parameters.AddWithValue("@Me_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Me_Indicator", 0)
                        End If
                        ' BGIndicator is text, bound as is.
                        .Parameters.AddWithValue("@BG_Indicator", Me.BGIndicator)
                        If Me.InterBankGiroIndicator = True Then
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@InterBankGiro_Indicator", 0)
                        End If

                        If Me.SeaCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Sea_Carrier_Indicator", 0)
                        End If
                        If Me.AirCarrierIndicator = True Then
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Air_Carrier_Indicator", 0)
                        End If
                        If Me.ConsigneeIndicator = True Then
                            .Parameters.AddWithValue("@Consignee_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Consignee_Indicator", 0)
                        End If

                        If Me.ImporterIndicator = True Then
                            .Parameters.AddWithValue("@Importer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Importer_Indicator", 0)
                        End If
                        If Me.ExporterIndicator = True Then
                            .Parameters.AddWithValue("@Exporter_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Exporter_Indicator", 0)
                        End If

                        If Me.SupplierManufacturerIndicator = True Then
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Indicator", 0)
                        End If
                        If Me.ClaimantIndicator = True Then
                            .Parameters.AddWithValue("@Claimant_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Claimant_Indicator", 0)
                        End If
                        If Me.EndUserIndicator = True Then
                            .Parameters.AddWithValue("@End_User_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@End_User_Indicator", 0)
                        End If
                        If Me.FreightForwarderIndicator = True Then
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Freight_Forwarder_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship", Me.SupplierImporterRelationship)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Contact_Person_Title", Me.ContactPersonTitle)
                        .Parameters.AddWithValue("@Contact_Person_Name_1", Me.ContactPersonName1)
                        .Parameters.AddWithValue("@Contact_Person_Name_2", Me.ContactPersonName2)
                        .Parameters.AddWithValue("@Contact_Person_Name_3", Me.ContactPersonName3)
                        .Parameters.AddWithValue("@Contact_Person_Nationality", Me.ContactPersonNationality)
                        .Parameters.AddWithValue("@Contact_Person_IC_Number", Me.ContactPersonICNumber)
                        .Parameters.AddWithValue("@Contact_Person_Telephone_Number", Me.ContactPersonTelephoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Handphone_Number", Me.ContactPersonHandphoneNumber)
                        .Parameters.AddWithValue("@Contact_Person_Fax_Number", Me.ContactPersonFaxNumber)
                        .Parameters.AddWithValue("@Contact_Person_Mailbox", Me.ContactPersonMailbox)
                        .Parameters.AddWithValue("@Contact_Person_Email", Me.ContactPersonEmail)
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        ' Every update re-stamps the row with the local time.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' The key comes from the argument. Zero affected rows are not
                        ' reported.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        ' A locked database file or a constraint failure raises SQLiteException
                        ' here. The handler below shows the message and logs it, and Update
                        ' returns normally.
                        .ExecuteNonQuery()
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    ' The SQLite provider message is shown as is. Update then returns
                    ' normally.
                    MessageBox.Show("Party Trader - " & ex.Message, "Update Party Trader")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' For an unrecognised type, nothing is updated, although the instance fields
                ' were already overwritten above.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

End Class
