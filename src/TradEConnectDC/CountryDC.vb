' Reads and writes country code rows in TTEC_COUNTRY_CODE and in a parallel TTEC_COUNTRY_CODE_TEMP
' table. On every call it picks a MySQL, SQL Server ("SQLEXPRESS") or SQLite path from
' CalnoRixRegReader.getDatabaseType and opens a fresh connection from getConnString. Loads return
' either a DataSet for lists or a structCountry / structCountryTemp filled from the first matching
' row, with NULL columns mapped to defaults. Save and Update first copy the incoming structure
' into this class's public fields, bind those fields as parameters and stamp Time_Stamp with
' Date.Now; GetBusinessRules checks whatever those fields hold at the time. The CusCom methods
' target the _TEMP table, carry an extra OperationCode column and have no MySQL path. On the SQL
' Server and SQLite paths database errors are mostly shown in a message box and logged rather than
' thrown, while the MySQL path rethrows them.
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Constants

Imports TradEConnectDC.Common

Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Validate

Imports CalnoRix.Utilities
Imports System.Data.SQLite

''' <summary>
''' Holds one country record in its public fields and is also the data-access object for it. Because
''' it inherits MarshalByRefObject, a caller in another application domain works with the instance
''' by reference. Field values set by one call therefore stay on that shared instance for later
''' calls such as GetBusinessRules. Each save and update method overwrites every field it uses from
''' the incoming structure before building its command, so values left by an earlier call are not
''' sent.
''' </summary>
Public Class CountryDC
    Inherits MarshalByRefObject
    Implements ICountry

#Region "Local Variables"
    '-- Generic to all Code Classes
    Private mstrErrorMessage As String = ""                         'Used to hold Database Errors when occur

    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation
    '---- TTEC_COUNTRY_CODE
    <DisplayNameAttribute("Country Code")> _
    <NotNullAttribute()> _
    <NotEmptyAttribute()> _
    <MaxLengthAttribute(3)> _
    Public CountryCode As String            'Was TTE03  096-001  SQL 2005 Review
    ''' <summary>
    ''' Nothing in this class reads the attributes on CountryCode (3 characters, not null, not
    ''' empty) or CountryName (70 characters, not null, not empty). The save and update methods send
    ''' the values at whatever length they arrive, so any limit applies only where a caller acts on
    ''' GetBusinessRules before writing.
    ''' </summary>
    <MaxLengthAttribute(70)> _
    <DisplayNameAttribute("Country Name")> _
    <NotNullAttribute()> _
    <NotEmptyAttribute()> _
    Public CountryName As String          'Was TTE04
    ''' <summary>
    ''' The three indicator flags are independent Booleans, and nothing here keeps them mutually
    ''' exclusive. The write paths send each one as the integer 1 or 0. LoadRecord turns the stored
    ''' value back with Convert.ToBoolean, so 1 reads as True, 0 as False and NULL as False.
    ''' </summary>
    <DisplayNameAttribute("PO Import Indicator")> Public POImportIndicator As Boolean   'Was TTE17
    <DisplayNameAttribute("PO Export Indicator")> Public POExportIndicator As Boolean   'Was TTE18
    <DisplayNameAttribute("PO Both Indicator")> Public POBothIndicator As Boolean       'Was TTE19
    ''' <summary>
    ''' PODescription may run to 1024 characters by its attribute. LoadRecord trims it on the way
    ''' in, so leading or trailing blanks saved with a description do not survive a save-then-load
    ''' round trip.
    ''' </summary>
    <MaxLengthAttribute(1024)> _
    <DisplayNameAttribute("PO Description")> Public PODescription As String      'Was TTE20
    ''' <summary>
    ''' ReleaseNumber and PreviousReleaseNumber are read back without Trim, unlike the code, name
    ''' and description, so any padding the database returns stays in the value. The MySQL insert
    ''' and update paths never write either column.
    ''' </summary>
    <DisplayNameAttribute("Release Number")> _
    <MaxLengthAttribute(5)> _
    Public ReleaseNumber As String
    ''' <summary>
    ''' Date fields cannot hold a null. An unset date is Date.MinValue here and is written as
    ''' CalnoRixConstant.MinDate.
    ''' </summary>
    <DisplayNameAttribute("Release Date")> Public ReleaseDate As Date
    <DisplayNameAttribute("Previous Release Number")> _
    <MaxLengthAttribute(5)> _
    Public PreviousReleaseNumber As String
    <DisplayNameAttribute("Previous Release Date")> Public PreviousReleaseDate As Date
    ''' <summary>
    ''' ReferenceID is written as given on the SQL Server and SQLite paths and read back untrimmed,
    ''' and the MySQL paths leave the column untouched.
    ''' </summary>
    <DisplayNameAttribute("Reference ID")> _
    <MaxLengthAttribute(35)> _
    Public ReferenceID As String
    ''' <summary>
    ''' EffectiveDate and ExpiryDate follow the same unset-date convention as ReleaseDate. Nothing
    ''' here checks that the expiry falls after the effective date, because each date is written on
    ''' its own.
    ''' </summary>
    <DisplayNameAttribute("Effective Date")> Public EffectiveDate As Date
    <DisplayNameAttribute("Expiry Date")> Public ExpiryDate As Date
    ''' <summary>
    ''' Only the CusCom methods use OperationCode, against TTEC_COUNTRY_CODE_TEMP. Save and Update
    ''' neither set nor send it, so it keeps whatever an earlier SaveCusCom or UpdateCusCom call
    ''' left on this instance.
    ''' </summary>
    <DisplayNameAttribute("Operation Code")> Public OperationCode As String
    ''' <summary>
    ''' No method of this class assigns or sends TimeStamp. Every insert and update binds Date.Now
    ''' for Time_Stamp instead, so the stored stamp is the local time of the write, and a TimeStamp
    ''' set in a caller's structure is ignored.
    ''' </summary>
    <DisplayNameAttribute("Time Stamp")> Public TimeStamp As Date

#End Region

#Region "Generic Functions"

    ''' <summary>
    ''' Passes this instance to Validation.GetBusinessRules, so the check sees the public fields as
    ''' they stand at the moment of the call. To validate a structure, copy it into the fields
    ''' first, either through a save or update method or by setting them directly. On a fresh
    ''' instance the check sees defaults: Nothing strings, False flags and Date.MinValue dates.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements ICountry.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Delete a record
    ''' </summary>
    ''' <param name="strCountryCode"></param>
    ''' <remarks></remarks>
    Public Sub Delete(ByVal strCountryCode As String) Implements ICountry.Delete
        ' Reads the configured database type on every call, so a change in that setting takes
        ' effect on the next delete without a new instance. Unlike the load and save methods,
        ' Delete has no Case Else. An unrecognised type makes it return without touching any
        ' database and without a message.
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType

        Select Case a_strType
            Case "MySQL"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                ' Each branch builds its own connection from the string returned for that database
                ' type and opens it for this one statement; no connection is held between calls.
                Dim a_MySQLConn As New MySql.Data.MySqlClient.MySqlConnection(a_strConn)
                Dim a_MySQLCmd As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    a_MySQLConn.Open()
                    With a_MySQLCmd
                        .Connection = a_MySQLConn
                        ' Removes every row whose Country_Code equals the argument. A code with no
                        ' matching row deletes nothing and raises no error. The affected-row count
                        ' from ExecuteNonQuery is discarded, so the caller cannot tell a miss from
                        ' a hit.
                        .CommandText = "DELETE FROM TTEC_COUNTRY_CODE " _
                            & "WHERE (Country_Code = ?Country_Code)"

                        ' The MySQL connector takes parameters prefixed with ?, so this name must
                        ' match ?Country_Code in the statement text exactly. The code is bound as
                        ' given, without trimming.
                        .Parameters.Add("?Country_Code", strCountryCode)                    'Was TTE03  096-001  SQL 2005 Review
                        .ExecuteNonQuery()
                    End With
                    a_MySQLCmd = Nothing
                    a_MySQLConn.Close()
                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    Throw sqlex
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQL Server branch shares the connection-per-call pattern but adds a command
            ' timeout and handles SqlException locally instead of rethrowing it.
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Try
                    a_SQLConn.Open()

                    With a_SQLCmd
                        .Connection = a_SQLConn
                        ' CommandTimeout is in seconds, so the statement may run for up to two
                        ' minutes before the provider abandons it. The MySQL branches leave the
                        ' connector's default timeout.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_COUNTRY_CODE " _
                            & "WHERE (Country_Code = @Country_Code)"    'Was TTE03  096-001  SQL 2005 Review
                        ' AddWithValue infers the parameter type from the .NET value, so the
                        ' String code binds as an NVarChar parameter.
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)                 'Was TTE03  096-001  SQL 2005 Review
                        .ExecuteNonQuery()
                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException
                    ' The field is cleared, then set to the text looked up for this SQL Server
                    ' error number, passed as a string. It holds only the latest lookup, and no
                    ' other member of this class reads it.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    ' If the lookup yields only blanks, the general message is shown; otherwise
                    ' the looked-up text is shown after the "Country Code - " prefix. Either way
                    ' the exception ends here and Delete returns normally, so the caller sees no
                    ' failure.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Country Code - Database SQL General Error.  Error has been logged.", "Delete Country Code")
                    Else
                        MessageBox.Show("Country Code - " & mstrErrorMessage, "Delete Country Code")
                    End If
                    ' Only a user in the Windows Administrators role gets the extra LogNoPrompt
                    ' entry. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch mirrors the SQL Server one, but on error it shows the provider's
            ' own message text instead of a lookup by error number, then logs in the same two
            ' ways.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Try
                    a_SQLConn.Open()

                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_COUNTRY_CODE " _
                            & "WHERE (Country_Code = @Country_Code)" 'Was TTE03  096-001  SQL 2005 Review
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)                 'Was TTE03  096-001  SQL 2005 Review
                        .ExecuteNonQuery()
                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Country Code - " & sqlex.Message, "Delete Country Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
        End Select
    End Sub


    ''' <summary>
    ''' Loads all records
    ''' </summary>
    ''' <returns>DataTable for Proxy</returns>
    ''' <remarks></remarks>
    Public Function LoadProxy() As System.Data.DataSet Implements IBaseInterface.LoadProxy

        ' Returns every row of TTEC_COUNTRY_CODE in whatever order the database yields. The
        ' DataSet is created before the Select Case, so on SQL Server and SQLite the caller always
        ' gets one back. It has a single table after a successful Fill, and no tables at all when
        ' the type is unknown or an error was caught.
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType
        Dim a_dsResults As New DataSet

        Select Case a_strType
            Case "MySQL"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_MySQLConn As New MySql.Data.MySqlClient.MySqlConnection(a_strConn)
                Dim a_MySQLCmd As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter is built around the command before its text and connection are set.
                ' It keeps a reference to that same command object, so the settings made in the
                ' With block below are the ones Fill uses.
                Dim a_MySQLDA As New MySql.Data.MySqlClient.MySqlDataAdapter(a_MySQLCmd)

                Try
                    a_MySQLConn.Open()
                    With a_MySQLCmd
                        .Connection = a_MySQLConn
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE"
                    End With
                    ' Fill runs the SELECT on the already open connection. It adds a table with
                    ' the result's columns even when no rows come back, so an empty table here
                    ' differs from the no-table result left by an error.
                    a_MySQLDA.Fill(a_dsResults)
                    a_MySQLCmd = Nothing
                    a_MySQLConn.Close()
                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    Throw sqlex
                Catch ex As Exception
                    Throw ex
                End Try

            ' The SQL Server branch differs from MySQL only in its timeout, its lock hint and its
            ' local error handling.
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Dim a_SQLDA As New System.Data.SqlClient.SqlDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) is a SQL Server table hint. The read takes no shared locks
                        ' and can return rows from transactions not yet committed. The MySQL and
                        ' SQLite branches run the plain SELECT.
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE WITH(NOLOCK)"
                    End With
                    a_SQLDA.Fill(a_dsResults)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Country Code - Database SQL General Error.  Error has been logged.", "Load Country Code")
                    Else
                        MessageBox.Show("Country Code - " & mstrErrorMessage, "Load Country Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' SQLite has no equivalent lock hint, so this branch runs the plain SELECT with the
            ' same two-minute timeout.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Dim a_SQLDA As New System.Data.SQLite.SQLiteDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE"
                    End With
                    a_SQLDA.Fill(a_dsResults)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Country Code - " & sqlex.Message, "Load Country Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try

            ' For an unrecognised database type the method only shows a prompt and then returns
            ' the empty DataSet below.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        Return a_dsResults
    End Function

    ''' <summary>
    ''' Works like LoadProxy except that rows come back sorted by Country_Name ascending, so the
    ''' order of the first table is set by the query. How names compare, for example case and
    ''' accents, follows each database's collation.
    ''' </summary>
    Public Function LoadProxyByName() As System.Data.DataSet Implements ICountry.LoadProxyByName


        Dim a_strType As String = CalnoRixRegReader.getDatabaseType
        Dim a_dsResults As New DataSet

        Select Case a_strType
            Case "MySQL"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_MySQLConn As New MySql.Data.MySqlClient.MySqlConnection(a_strConn)
                Dim a_MySQLCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim a_MySQLDA As New MySql.Data.MySqlClient.MySqlDataAdapter(a_MySQLCmd)

                Try
                    a_MySQLConn.Open()

                    With a_MySQLCmd
                        .Connection = a_MySQLConn
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE ORDER BY Country_Name ASC"
                    End With
                    a_MySQLDA.Fill(a_dsResults)
                    a_MySQLCmd = Nothing
                    a_MySQLConn.Close()
                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    Throw sqlex
                Catch ex As Exception
                    Throw ex
                End Try


            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Dim a_SQLDA As New System.Data.SqlClient.SqlDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()

                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' The lock hint sits before ORDER BY, as SQL Server requires for a table
                        ' hint attached to the table name.
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE WITH(NOLOCK) ORDER BY Country_Name ASC"
                    End With
                    a_SQLDA.Fill(a_dsResults)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Country Code - Database SQL General Error.  Error has been logged.", "Load Country Code")
                    Else
                        MessageBox.Show("Country Code - " & mstrErrorMessage, "Load Country Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' Same sorted query for SQLite, with no lock hint.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Dim a_SQLDA As New System.Data.SQLite.SQLiteDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE ORDER BY Country_Name ASC"
                    End With
                    a_SQLDA.Fill(a_dsResults)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Country Code - " & sqlex.Message, "Load Country Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try


            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' When no branch filled it, the DataSet has no tables, so callers should test Tables.Count
        ' before reading Tables(0).
        Return a_dsResults

    End Function

    ''' <summary>
    ''' Loads a specific Record
    ''' </summary>
    ''' <returns>structure</returns>
    ''' <remarks></remarks>
    Public Function LoadRecord(ByVal strCountryCode As String) As TradEConnectShared.Structures.structCountry Implements ICountry.LoadRecord
        ' The database type is read for each call. A NULL column in the returned row is mapped
        ' to False, an empty string or CalnoRixConstant.MinDate.
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType
        ' The DataSet stays without tables if a branch fails before Fill or the type is unknown.
        ' The check after the Select Case relies on that.
        Dim a_dsRecord As New DataSet
        ' Setting a structure to Nothing gives each member its default value: Nothing for strings,
        ' False for Booleans and Date.MinValue for dates. The caller gets this back when no row
        ' matches, which differs from the CalnoRixConstant.MinDate that a NULL date column
        ' produces.
        Dim a_structCountryCode As TradEConnectShared.Structures.structCountry = Nothing

        Select Case a_strType
            Case "MySQL"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_MySQLConn As New MySql.Data.MySqlClient.MySqlConnection(a_strConn)
                Dim a_MySQLCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim a_MySQLDA As New MySql.Data.MySqlClient.MySqlDataAdapter(a_MySQLCmd)

                Try
                    a_MySQLConn.Open()
                    With a_MySQLCmd
                        .Connection = a_MySQLConn
                        ' Selects by exact Country_Code. The argument is not trimmed, so whether a
                        ' value with stray trailing spaces matches a stored code depends on how
                        ' each database compares trailing blanks.
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE " _
                            & "WHERE (Country_Code = ?Country_Code)"                'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.Add("?Country_Code", strCountryCode)            'Was TTE03  096-001  SQL 2005 Review
                    End With
                    a_MySQLDA.Fill(a_dsRecord)
                    a_MySQLCmd = Nothing
                    a_MySQLConn.Close()
                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    Throw sqlex
                Catch ex As Exception
                    Throw ex
                End Try

            ' The SQL Server read has the same NOLOCK hint and local error handling as the list
            ' queries. After a handled error the method goes on and returns the default structure.
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Dim a_SQLDA As New System.Data.SqlClient.SqlDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()

                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE WITH(NOLOCK) " _
                            & "WHERE (Country_Code = @Country_Code)"                'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Code", strCountryCode)   'Was TTE03  096-001  SQL 2005 Review
                    End With
                    a_SQLDA.Fill(a_dsRecord)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Country Code - Database SQL General Error.  Error has been logged.", "Load Country Code")
                    Else
                        MessageBox.Show("Country Code - " & mstrErrorMessage, "Load Country Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite read has the same shape, with the error text taken from the exception.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Dim a_SQLDA As New System.Data.SQLite.SQLiteDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE " _
                            & "WHERE (Country_Code = @Country_Code)"                'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Code", strCountryCode)   'Was TTE03  096-001  SQL 2005 Review
                    End With
                    a_SQLDA.Fill(a_dsRecord)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Country Code - " & sqlex.Message, "Load Country Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        ' Both tests are needed. A caught error or an unknown type leaves no table, and a code
        ' with no match leaves one table with zero rows. In either case the mapping is skipped and
        ' the default structure is returned.
        If a_dsRecord.Tables.Count > 0 AndAlso a_dsRecord.Tables(0).Rows.Count > 0 Then
            Dim a_drRow As DataRow

            ' Only the first row is read. The query has no ORDER BY, so if two rows ever shared a
            ' code, which one is returned is up to the database.
            a_drRow = a_dsRecord.Tables(0).Rows(0)

            ' Convert.ToString turns DBNull into an empty string, so a NULL code or name comes
            ' back as "". Trim also strips padding: a stored "AU " comes back as "AU".
            a_structCountryCode.CountryCode = Convert.ToString(a_drRow("Country_Code")).Trim       'Was TTE03  096-001  SQL 2005 Review

            a_structCountryCode.CountryName = Convert.ToString(a_drRow("Country_Name")).Trim        'Was TTE04

            ' Each indicator is tested for DBNull first because Convert.ToBoolean cannot convert
            ' DBNull. A stored 1 becomes True and 0 becomes False, matching the integers the write
            ' paths send.
            If IsDBNull(a_drRow("PO_Import_Indicator")) Then                                                        'Was TTE17
                a_structCountryCode.POImportIndicator = False                                                       'Was TTE17
            Else                                                                                                    'Was TTE17
                a_structCountryCode.POImportIndicator = Convert.ToBoolean(a_drRow("PO_Import_Indicator"))           'Was TTE17
            End If                                                                                                  'Was TTE17

            If IsDBNull(a_drRow("PO_Export_Indicator")) Then                                                        'Was TTE18
                a_structCountryCode.POExportIndicator = False                                                       'Was TTE18
            Else                                                                                                    'Was TTE18
                a_structCountryCode.POExportIndicator = Convert.ToBoolean(a_drRow("PO_Export_Indicator"))           'Was TTE18
            End If                                                                                                  'Was TTE18

            If IsDBNull(a_drRow("PO_Both_Indicator")) Then                                                          'Was TTE19
                a_structCountryCode.POBothIndicator = False                                                         'Was TTE19
            Else                                                                                                    'Was TTE19
                a_structCountryCode.POBothIndicator = Convert.ToBoolean(a_drRow("PO_Both_Indicator"))               'Was TTE19
            End If                                                                                                  'Was TTE19

            a_structCountryCode.PODescription = Convert.ToString(a_drRow("PO_Description")).Trim    'Was TTE20

            ' ReleaseNumber is taken as stored, without Trim; a NULL becomes an empty string.
            a_structCountryCode.ReleaseNumber = Convert.ToString(a_drRow("ReleaseNumber"))
            If IsDBNull(a_drRow("ReleaseDate")) Then
                ' A NULL date becomes CalnoRixConstant.MinDate, the same value the save paths
                ' write for an unset date. A load followed by a save therefore keeps an unset
                ' date unset.
                a_structCountryCode.ReleaseDate = CalnoRixConstant.MinDate()
            Else
                ' Convert.ToDateTime accepts the provider's native date value. Text that is not a
                ' valid date would throw here, outside any Try, and the exception would reach the
                ' caller.
                a_structCountryCode.ReleaseDate = Convert.ToDateTime(a_drRow("ReleaseDate"))
            End If

            a_structCountryCode.PreviousReleaseNumber = Convert.ToString(a_drRow("PreviousReleaseNumber"))
            If IsDBNull(a_drRow("PreviousReleaseDate")) Then
                a_structCountryCode.PreviousReleaseDate = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.PreviousReleaseDate = Convert.ToDateTime(a_drRow("PreviousReleaseDate"))
            End If

            ' ReferenceID, like ReleaseNumber, is copied without Trim.
            a_structCountryCode.ReferenceID = Convert.ToString(a_drRow("ReferenceID"))
            ' EffectiveDate and ExpiryDate follow the same NULL rule. An unset expiry cannot
            ' be told apart from one set to CalnoRixConstant.MinDate.
            If IsDBNull(a_drRow("EffectiveDate")) Then
                a_structCountryCode.EffectiveDate = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.EffectiveDate = Convert.ToDateTime(a_drRow("EffectiveDate"))
            End If

            If IsDBNull(a_drRow("ExpiryDate")) Then
                a_structCountryCode.ExpiryDate = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.ExpiryDate = Convert.ToDateTime(a_drRow("ExpiryDate"))
            End If

            ' Time_Stamp holds the local time of the last insert or update made through this
            ' class. It is loaded here even though no write path takes it from the structure.
            If IsDBNull(a_drRow("Time_Stamp")) Then
                a_structCountryCode.TimeStamp = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.TimeStamp = Convert.ToDateTime(a_drRow("Time_Stamp"))
            End If
            a_drRow = Nothing
        End If
        a_dsRecord = Nothing

        ' For a code that does not exist, the returned CountryCode is Nothing and the dates are
        ' Date.MinValue. For an existing code whose ReleaseDate is NULL, the code is returned with
        ' ReleaseDate equal to CalnoRixConstant.MinDate.
        Return a_structCountryCode
    End Function

    ''' <summary>
    ''' Reads one row from TTEC_COUNTRY_CODE_TEMP into a structCountryTemp, with the same column
    ''' mapping as LoadRecord plus OperationCode. There is no MySQL branch, so with that database
    ''' type the method shows the configuration prompt and returns the default structure.
    ''' </summary>
    Public Function LoadRecordCusCom(ByVal strCountryCode As String) As TradEConnectShared.Structures.structCountryTemp Implements ICountry.LoadRecordCusCom
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType
        Dim a_dsRecord As New DataSet
        Dim a_structCountryCode As TradEConnectShared.Structures.structCountryTemp = Nothing

        Select Case a_strType

            ' The SQL Server read keeps the NOLOCK hint used on the main table.
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Dim a_SQLDA As New System.Data.SqlClient.SqlDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()

                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' The selection is the same as in LoadRecord but runs on the _TEMP table,
                        ' which must have the same column names plus OperationCode.
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE_TEMP WITH(NOLOCK) " _
                            & "WHERE (Country_Code = @Country_Code)"                'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Code", strCountryCode)   'Was TTE03  096-001  SQL 2005 Review
                    End With
                    a_SQLDA.Fill(a_dsRecord)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException

                Catch ex As Exception

                End Try
            ' The SQLite read runs the same selection on the _TEMP table, without a lock hint.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Dim a_SQLDA As New System.Data.SQLite.SQLiteDataAdapter(a_SQLCmd)
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_COUNTRY_CODE_TEMP " _
                            & "WHERE (Country_Code = @Country_Code)"                'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Code", strCountryCode)   'Was TTE03  096-001  SQL 2005 Review
                    End With
                    a_SQLDA.Fill(a_dsRecord)
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException

                Catch ex As Exception

                End Try
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        ' As in LoadRecord, no table or no row means the default structure is returned unchanged.
        If a_dsRecord.Tables.Count > 0 AndAlso a_dsRecord.Tables(0).Rows.Count > 0 Then
            Dim a_drRow As DataRow

            a_drRow = a_dsRecord.Tables(0).Rows(0)

            a_structCountryCode.CountryCode = Convert.ToString(a_drRow("Country_Code")).Trim       'Was TTE03  096-001  SQL 2005 Review

            a_structCountryCode.CountryName = Convert.ToString(a_drRow("Country_Name")).Trim        'Was TTE04

            If IsDBNull(a_drRow("PO_Import_Indicator")) Then                                                        'Was TTE17
                a_structCountryCode.POImportIndicator = False                                                       'Was TTE17
            Else                                                                                                    'Was TTE17
                a_structCountryCode.POImportIndicator = Convert.ToBoolean(a_drRow("PO_Import_Indicator"))           'Was TTE17
            End If                                                                                                  'Was TTE17

            If IsDBNull(a_drRow("PO_Export_Indicator")) Then                                                        'Was TTE18
                a_structCountryCode.POExportIndicator = False                                                       'Was TTE18
            Else                                                                                                    'Was TTE18
                a_structCountryCode.POExportIndicator = Convert.ToBoolean(a_drRow("PO_Export_Indicator"))           'Was TTE18
            End If                                                                                                  'Was TTE18

            If IsDBNull(a_drRow("PO_Both_Indicator")) Then                                                          'Was TTE19
                a_structCountryCode.POBothIndicator = False                                                         'Was TTE19
            Else                                                                                                    'Was TTE19
                a_structCountryCode.POBothIndicator = Convert.ToBoolean(a_drRow("PO_Both_Indicator"))               'Was TTE19
            End If                                                                                                  'Was TTE19

            a_structCountryCode.PODescription = Convert.ToString(a_drRow("PO_Description")).Trim    'Was TTE20

            a_structCountryCode.ReleaseNumber = Convert.ToString(a_drRow("ReleaseNumber"))
            If IsDBNull(a_drRow("ReleaseDate")) Then
                a_structCountryCode.ReleaseDate = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.ReleaseDate = Convert.ToDateTime(a_drRow("ReleaseDate"))
            End If

            a_structCountryCode.PreviousReleaseNumber = Convert.ToString(a_drRow("PreviousReleaseNumber"))
            If IsDBNull(a_drRow("PreviousReleaseDate")) Then
                a_structCountryCode.PreviousReleaseDate = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.PreviousReleaseDate = Convert.ToDateTime(a_drRow("PreviousReleaseDate"))
            End If

            a_structCountryCode.ReferenceID = Convert.ToString(a_drRow("ReferenceID"))
            If IsDBNull(a_drRow("EffectiveDate")) Then
                a_structCountryCode.EffectiveDate = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.EffectiveDate = Convert.ToDateTime(a_drRow("EffectiveDate"))
            End If

            If IsDBNull(a_drRow("ExpiryDate")) Then
                a_structCountryCode.ExpiryDate = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.ExpiryDate = Convert.ToDateTime(a_drRow("ExpiryDate"))
            End If
            ' OperationCode is trimmed, and a NULL becomes "". The row must have this column:
            ' without it the DataRow indexer throws ArgumentException outside any Try.
            a_structCountryCode.OperationCode = Convert.ToString(a_drRow("OperationCode")).Trim
            If IsDBNull(a_drRow("Time_Stamp")) Then
                a_structCountryCode.TimeStamp = CalnoRixConstant.MinDate()
            Else
                a_structCountryCode.TimeStamp = Convert.ToDateTime(a_drRow("Time_Stamp"))
            End If
            a_drRow = Nothing
        End If
        a_dsRecord = Nothing

        Return a_structCountryCode
    End Function

    ''' <summary>
    ''' Save a new record
    ''' </summary>
    ''' <param name="sCountry"></param>
    ''' <param name="strCountryCode">Returns the Code that was entered</param>
    ''' <remarks></remarks>
    Public Sub Save(ByVal sCountry As TradEConnectShared.Structures.structCountry, ByRef strCountryCode As String) Implements ICountry.Save
        ' Inserts one new row into TTEC_COUNTRY_CODE. The structure is first copied into the
        ' public fields, and each command is built from those fields, except that the code is
        ' bound from strCountryCode, which holds the same value. On SQL Server and SQLite a
        ' failing insert, a duplicate code included, is reported in a message box and not thrown,
        ' so Save returns normally either way.
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType

        ' strCountryCode is ByRef and is set before any database work, so the caller gets the code
        ' back even when the insert fails or the type is unknown.
        strCountryCode = sCountry.CountryCode
        ' These assignments overwrite the instance fields, so GetBusinessRules called after Save
        ' checks this structure. OperationCode is not touched and keeps any earlier value.
        CountryCode = sCountry.CountryCode                  'Was TTE03  096-001  SQL 2005 Review
        CountryName = sCountry.CountryName                  'Was TTE04
        POImportIndicator = sCountry.POImportIndicator      'Was TTE17
        POExportIndicator = sCountry.POExportIndicator      'Was TTE18
        POBothIndicator = sCountry.POBothIndicator          'Was TTE19
        PODescription = sCountry.PODescription              'Was TTE20
        ReleaseNumber = sCountry.ReleaseNumber
        ReleaseDate = sCountry.ReleaseDate

        PreviousReleaseNumber = sCountry.PreviousReleaseNumber
        PreviousReleaseDate = sCountry.PreviousReleaseDate

        ReferenceID = sCountry.ReferenceID
        EffectiveDate = sCountry.EffectiveDate
        ExpiryDate = sCountry.ExpiryDate

        Select Case a_strType
            Case "MySQL"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_MySQLConn As New MySql.Data.MySqlClient.MySqlConnection(a_strConn)
                Dim a_MySQLCmd As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    a_MySQLConn.Open()
                    With a_MySQLCmd
                        .Connection = a_MySQLConn
                        ' The MySQL insert names only seven columns: code, name, the three
                        ' indicators, description and Time_Stamp. The release, reference,
                        ' effective and expiry values copied above are not sent, so those columns
                        ' get whatever the table itself supplies.
                        .CommandText = "INSERT INTO TTEC_COUNTRY_CODE ( " _
                         & "Country_Code, " _
                         & "Country_Name, " _
                         & "PO_Import_Indicator, " _
                         & "PO_Export_Indicator, " _
                         & "PO_Both_Indicator, " _
                         & "PO_Description, " _
                         & "Time_Stamp) " _
                         & "VALUES ( " _
                         & "?Country_Code, " _
                         & "?Country_Name, " _
                         & "?PO_Import_Indicator, " _
                         & "?PO_Export_Indicator, " _
                         & "?PO_Both_Indicator, " _
                         & "?PO_Description, " _
                         & "?Time_Stamp)"

                        .Parameters.Add("?Country_Code", strCountryCode)            'Was TTE03  096-001  SQL 2005 Review
                        .Parameters.Add("?Country_Name", CountryName)               'Was TTE04

                        ' Booleans are sent as the integers 1 and 0 rather than True and False,
                        ' the form LoadRecord reads back with Convert.ToBoolean. POImportIndicator
                        ' = True binds 1, and False binds 0.
                        If POImportIndicator = True Then                            'Was TTE17
                            .Parameters.Add("?PO_Import_Indicator", 1)              'Was TTE17
                        Else                                                        'Was TTE17
                            .Parameters.Add("?PO_Import_Indicator", 0)              'Was TTE17
                        End If                                                      'Was TTE17

                        If POExportIndicator = True Then                            'Was TTE18
                            .Parameters.Add("?PO_Export_Indicator", 1)              'Was TTE18
                        Else                                                        'Was TTE18
                            .Parameters.Add("?PO_Export_Indicator", 0)              'Was TTE18
                        End If                                                      'Was TTE18

                        If POBothIndicator = True Then                              'Was TTE19
                            .Parameters.Add("?PO_Both_Indicator", 1)                'Was TTE19
                        Else                                                        'Was TTE19
                            .Parameters.Add("?PO_Both_Indicator", 0)                'Was TTE19
                        End If                                                      'Was TTE19

                        .Parameters.Add("?PO_Description", PODescription)           'Was TTE20
                        ' Time_Stamp is always the local clock at the moment of the insert, never
                        ' a value from the structure.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    a_MySQLCmd = Nothing
                    a_MySQLConn.Close()
                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    Throw sqlex
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQL Server insert writes all fourteen columns, the release and date columns
            ' included.
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' Each @name in the VALUES list needs a matching AddWithValue below. SQL
                        ' Server rejects the statement if a referenced parameter is missing.
                        .CommandText = "INSERT INTO TTEC_COUNTRY_CODE ( " _
                         & "Country_Code, " _
                         & "Country_Name, " _
                         & "PO_Import_Indicator, " _
                         & "PO_Export_Indicator, " _
                         & "PO_Both_Indicator, " _
                         & "PO_Description, " _
                         & "Time_Stamp, " _
                         & "ReleaseNumber, " _
                         & "ReleaseDate, " _
                         & "PreviousReleaseNumber, " _
                         & "PreviousReleaseDate, " _
                         & "ReferenceID," _
                         & "EffectiveDate," _
                         & "ExpiryDate ) " _
                         & "VALUES ( " _
                         & "@Country_Code, " _
                         & "@Country_Name, " _
                         & "@PO_Import_Indicator, " _
                         & "@PO_Export_Indicator, " _
                         & "@PO_Both_Indicator, " _
                         & "@PO_Description, " _
                         & "@Time_Stamp, " _
                         & "@ReleaseNumber, " _
                         & "@ReleaseDate, " _
                         & "@PreviousReleaseNumber, " _
                         & "@PreviousReleaseDate, " _
                         & "@ReferenceID," _
                         & "@EffectiveDate," _
                         & "@ExpiryDate )"                        'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Code", strCountryCode)                        'Was TTE03  096-001  SQL 2005 Review


                        .Parameters.AddWithValue("@Country_Name", CountryName)       'Was TTE04

                        If POImportIndicator = True Then                                        'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)                 'Was TTE17
                        Else                                                                    'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)                 'Was TTE17
                        End If                                                                  'Was TTE17

                        If POExportIndicator = True Then                                        'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)                 'Was TTE18
                        Else                                                                    'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)                 'Was TTE18
                        End If                                                                  'Was TTE18

                        If POBothIndicator = True Then                                          'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)                   'Was TTE19
                        Else                                                                    'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)                   'Was TTE19
                        End If                                                                  'Was TTE19

                        .Parameters.AddWithValue("@PO_Description", PODescription)              'Was TTE20


                        ' ReleaseNumber and PreviousReleaseNumber are sent exactly as given, with
                        ' no trimming or length check.
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)               'Was TTE20
                        ' Both tests lead to the same stored value. A date equal to
                        ' CalnoRixConstant.MinDate is sent as that value by either branch, so
                        ' in effect only Date.MinValue is replaced. Any other date is sent
                        ' exactly as given.
                        If ReleaseDate = Date.MinValue Or ReleaseDate = CalnoRixConstant.MinDate Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        ' EffectiveDate and ExpiryDate get the same two-way test as the release
                        ' dates, so only Date.MinValue is swapped for CalnoRixConstant.MinDate.
                        If EffectiveDate = Date.MinValue Or EffectiveDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = Date.MinValue Or ExpiryDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        ' Time_Stamp is added last although it is the seventh column. SqlClient
                        ' binds parameters by name, so their position in the collection does not
                        ' matter.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException
                    ' On a SqlException the error number is looked up as in Delete. A blank lookup
                    ' gives the general message, and any non-blank lookup shows the already-added
                    ' text naming strCountryCode. This path neither logs nor rethrows the
                    ' exception.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Country Code - Database SQL General Error.  Error has been logged.", "Save Country Code")
                    Else
                        MessageBox.Show(strCountryCode & "  has already been added. Please use different Country Code.", "Save Country Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite insert writes the same fourteen columns with the same parameter names and
            ' date rules as SQL Server.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_COUNTRY_CODE ( " _
                         & "Country_Code, " _
                         & "Country_Name, " _
                         & "PO_Import_Indicator, " _
                         & "PO_Export_Indicator, " _
                         & "PO_Both_Indicator, " _
                         & "PO_Description, " _
                         & "Time_Stamp, " _
                         & "ReleaseNumber, " _
                         & "ReleaseDate, " _
                         & "PreviousReleaseNumber, " _
                         & "PreviousReleaseDate, " _
                         & "ReferenceID," _
                         & "EffectiveDate," _
                         & "ExpiryDate ) " _
                         & "VALUES ( " _
                         & "@Country_Code, " _
                         & "@Country_Name, " _
                         & "@PO_Import_Indicator, " _
                         & "@PO_Export_Indicator, " _
                         & "@PO_Both_Indicator, " _
                         & "@PO_Description, " _
                         & "@Time_Stamp, " _
                         & "@ReleaseNumber, " _
                         & "@ReleaseDate, " _
                         & "@PreviousReleaseNumber, " _
                         & "@PreviousReleaseDate, " _
                         & "@ReferenceID," _
                         & "@EffectiveDate," _
                         & "@ExpiryDate )"                        'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Code", strCountryCode)                        'Was TTE03  096-001  SQL 2005 Review


                        .Parameters.AddWithValue("@Country_Name", CountryName)       'Was TTE04

                        If POImportIndicator = True Then                                        'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)                 'Was TTE17
                        Else                                                                    'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)                 'Was TTE17
                        End If                                                                  'Was TTE17

                        If POExportIndicator = True Then                                        'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)                 'Was TTE18
                        Else                                                                    'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)                 'Was TTE18
                        End If                                                                  'Was TTE18

                        If POBothIndicator = True Then                                          'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)                   'Was TTE19
                        Else                                                                    'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)                   'Was TTE19
                        End If                                                                  'Was TTE19

                        .Parameters.AddWithValue("@PO_Description", PODescription)              'Was TTE20


                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)               'Was TTE20
                        If ReleaseDate = Date.MinValue Or ReleaseDate = CalnoRixConstant.MinDate Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        If EffectiveDate = Date.MinValue Or EffectiveDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)                   'Was TTE31
                        Else                                                                                    'Was TTE31
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))       'Was TTE31
                        End If
                        If ExpiryDate = Date.MinValue Or ExpiryDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)                      'Was TTE31
                        Else                                                                                    'Was TTE31
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))             'Was TTE31
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException
                    ' Any SQLiteException on this insert, a key conflict for example, is shown as
                    ' the already-added message and ends here, with no logging.
                    MessageBox.Show(strCountryCode & "  has already been added. Please use different Country Code.", "Save Country Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As Exception
                    Throw ex
                End Try
            ' For an unknown database type the fields are already updated from the structure but
            ' nothing is written.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub
    ''' <summary>
    ''' Inserts a row into TTEC_COUNTRY_CODE_TEMP with the same fourteen columns as Save plus
    ''' OperationCode. Like Save, it returns the code through strCountryCode and copies the
    ''' structure into the fields first. It has no MySQL branch, so that type only shows the
    ''' configuration prompt.
    ''' </summary>
    Public Sub SaveCusCom(ByVal sCountry As TradEConnectShared.Structures.structCountryTemp, ByRef strCountryCode As String) Implements ICountry.SaveCusCom
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType

        strCountryCode = sCountry.CountryCode
        CountryCode = sCountry.CountryCode                  'Was TTE03  096-001  SQL 2005 Review
        CountryName = sCountry.CountryName                  'Was TTE04
        POImportIndicator = sCountry.POImportIndicator      'Was TTE17
        POExportIndicator = sCountry.POExportIndicator      'Was TTE18
        POBothIndicator = sCountry.POBothIndicator          'Was TTE19
        PODescription = sCountry.PODescription              'Was TTE20
        ReleaseNumber = sCountry.ReleaseNumber
        ReleaseDate = sCountry.ReleaseDate
        PreviousReleaseNumber = sCountry.PreviousReleaseNumber
        PreviousReleaseDate = sCountry.PreviousReleaseDate

        ReferenceID = sCountry.ReferenceID
        EffectiveDate = sCountry.EffectiveDate
        ExpiryDate = sCountry.ExpiryDate
        ' OperationCode is the one field Save never sets. Here it is copied from the structure and
        ' bound for the extra column.
        OperationCode = sCountry.OperationCode

        Select Case a_strType
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' Fifteen columns take fifteen parameters; the @name list must stay in
                        ' step with the AddWithValue calls below.
                        .CommandText = "INSERT INTO TTEC_COUNTRY_CODE_TEMP ( " _
                         & "Country_Code, " _
                         & "Country_Name, " _
                         & "PO_Import_Indicator, " _
                         & "PO_Export_Indicator, " _
                         & "PO_Both_Indicator, " _
                         & "PO_Description, " _
                         & "Time_Stamp, " _
                         & "ReleaseNumber, " _
                         & "ReleaseDate, " _
                         & "PreviousReleaseNumber, " _
                         & "PreviousReleaseDate, " _
                         & "ReferenceID," _
                         & "EffectiveDate," _
                         & "ExpiryDate," _
                         & "OperationCode ) " _
                         & "VALUES ( " _
                         & "@Country_Code, " _
                         & "@Country_Name, " _
                         & "@PO_Import_Indicator, " _
                         & "@PO_Export_Indicator, " _
                         & "@PO_Both_Indicator, " _
                         & "@PO_Description, " _
                         & "@Time_Stamp, " _
                         & "@ReleaseNumber, " _
                         & "@ReleaseDate, " _
                         & "@PreviousReleaseNumber, " _
                         & "@PreviousReleaseDate, " _
                         & "@ReferenceID," _
                         & "@EffectiveDate," _
                         & "@ExpiryDate," _
                         & "@OperationCode)"
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)

                        .Parameters.AddWithValue("@Country_Name", CountryName)       'Was TTE04

                        If POImportIndicator = True Then                                        'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)                 'Was TTE17
                        Else                                                                    'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)                 'Was TTE17
                        End If                                                                  'Was TTE17

                        If POExportIndicator = True Then                                        'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)                 'Was TTE18
                        Else                                                                    'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)                 'Was TTE18
                        End If                                                                  'Was TTE18

                        If POBothIndicator = True Then                                          'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)                   'Was TTE19
                        Else                                                                    'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)                   'Was TTE19
                        End If                                                                  'Was TTE19

                        .Parameters.AddWithValue("@PO_Description", PODescription)              'Was TTE20


                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)               'Was TTE20
                        ' Only Date.MinValue is tested here. A date already equal to
                        ' CalnoRixConstant.MinDate falls to the Else branch and is sent
                        ' unchanged. The stored value is therefore the same as in Save, which
                        ' tests both.
                        If ReleaseDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        ' EffectiveDate and ExpiryDate get the same single Date.MinValue test as
                        ' the release dates in this method.
                        If EffectiveDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)                   'Was TTE31
                        Else                                                                                    'Was TTE31
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))       'Was TTE31
                        End If
                        If ExpiryDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)                      'Was TTE31
                        Else                                                                                    'Was TTE31
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))             'Was TTE31
                        End If
                        ' OperationCode is sent as given, untrimmed. LoadRecordCusCom trims it on
                        ' the way back.
                        .Parameters.AddWithValue("@OperationCode", OperationCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException

                Catch ex As Exception

                End Try
            ' The SQLite insert into the _TEMP table uses the same fifteen columns and the same
            ' date rule as the SQL Server branch.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_COUNTRY_CODE_TEMP ( " _
                         & "Country_Code, " _
                         & "Country_Name, " _
                         & "PO_Import_Indicator, " _
                         & "PO_Export_Indicator, " _
                         & "PO_Both_Indicator, " _
                         & "PO_Description, " _
                         & "Time_Stamp, " _
                         & "ReleaseNumber, " _
                         & "ReleaseDate, " _
                         & "PreviousReleaseNumber, " _
                         & "PreviousReleaseDate, " _
                         & "ReferenceID," _
                         & "EffectiveDate," _
                         & "ExpiryDate," _
                         & "OperationCode ) " _
                         & "VALUES ( " _
                         & "@Country_Code, " _
                         & "@Country_Name, " _
                         & "@PO_Import_Indicator, " _
                         & "@PO_Export_Indicator, " _
                         & "@PO_Both_Indicator, " _
                         & "@PO_Description, " _
                         & "@Time_Stamp, " _
                         & "@ReleaseNumber, " _
                         & "@ReleaseDate, " _
                         & "@PreviousReleaseNumber, " _
                         & "@PreviousReleaseDate, " _
                         & "@ReferenceID," _
                         & "@EffectiveDate," _
                         & "@ExpiryDate," _
                         & "@OperationCode)"
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)

                        .Parameters.AddWithValue("@Country_Name", CountryName)       'Was TTE04

                        If POImportIndicator = True Then                                        'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)                 'Was TTE17
                        Else                                                                    'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)                 'Was TTE17
                        End If                                                                  'Was TTE17

                        If POExportIndicator = True Then                                        'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)                 'Was TTE18
                        Else                                                                    'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)                 'Was TTE18
                        End If                                                                  'Was TTE18

                        If POBothIndicator = True Then                                          'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)                   'Was TTE19
                        Else                                                                    'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)                   'Was TTE19
                        End If                                                                  'Was TTE19

                        .Parameters.AddWithValue("@PO_Description", PODescription)              'Was TTE20


                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)               'Was TTE20
                        If ReleaseDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)                   'Was TTE31
                        Else                                                                                    'Was TTE31
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))       'Was TTE31
                        End If
                        If ExpiryDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)                      'Was TTE31
                        Else                                                                                    'Was TTE31
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))             'Was TTE31
                        End If
                        .Parameters.AddWithValue("@OperationCode", OperationCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException

                Catch ex As Exception

                End Try
            ' For an unknown type, MySQL included, the method shows only the configuration prompt.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Updates a record
    ''' </summary>
    ''' <param name="sCountry"></param>
    ''' <remarks></remarks>
    Public Sub Update(ByVal sCountry As TradEConnectShared.Structures.structCountry, ByRef strCountryCode As String) Implements ICountry.Update
        ' Rewrites the row whose Country_Code equals strCountryCode. The structure is copied into
        ' the fields as in Save, but the WHERE clause binds strCountryCode, not
        ' sCountry.CountryCode, and the code column is never set. This method therefore cannot
        ' rename a code, and the caller must pass the existing key in strCountryCode. Unlike Save,
        ' Update only reads strCountryCode.
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType

        ' CountryCode is set on the instance for GetBusinessRules, but none of the update commands
        ' below uses it.
        CountryCode = sCountry.CountryCode                  'Was TTE03  096-001  SQL 2005 Review
        CountryName = sCountry.CountryName                  'Was TTE04
        POImportIndicator = sCountry.POImportIndicator      'Was TTE17
        POExportIndicator = sCountry.POExportIndicator      'Was TTE18
        POBothIndicator = sCountry.POBothIndicator          'Was TTE19
        PODescription = sCountry.PODescription
        ReleaseNumber = sCountry.ReleaseNumber              'Was TTE20
        ReleaseDate = sCountry.ReleaseDate
        PreviousReleaseNumber = sCountry.PreviousReleaseNumber
        PreviousReleaseDate = sCountry.PreviousReleaseDate
        ReferenceID = sCountry.ReferenceID
        EffectiveDate = sCountry.EffectiveDate
        ExpiryDate = sCountry.ExpiryDate

        Select Case a_strType
            Case "MySQL"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_MySQLConn As New MySql.Data.MySqlClient.MySqlConnection(a_strConn)
                Dim a_MySQLCmd As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    a_MySQLConn.Open()
                    With a_MySQLCmd
                        .Connection = a_MySQLConn
                        ' The MySQL update sets only the name, the three indicators, the
                        ' description and Time_Stamp. The release, reference, effective and expiry
                        ' columns keep their stored values.
                        .CommandText = "UPDATE TTEC_COUNTRY_CODE SET " _
                            & "Country_Name = ?Country_Name, " _
                            & "PO_Import_Indicator = ?PO_Import_Indicator, " _
                            & "PO_Export_Indicator = ?PO_Export_Indicator, " _
                            & "PO_Both_Indicator = ?PO_Both_Indicator, " _
                            & "PO_Description = ?PO_Description, " _
                            & "Time_Stamp = ?Time_Stamp " _
                            & "WHERE (Country_Code = ?Country_Code)"            'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.Add("?Country_Name", CountryName)           'Was TTE04

                        If POImportIndicator = True Then                        'Was TTE17
                            .Parameters.Add("?PO_Import_Indicator", 1)          'Was TTE17
                        Else                                                    'Was TTE17
                            .Parameters.Add("?PO_Import_Indicator", 0)          'Was TTE17
                        End If                                                  'Was TTE17

                        If POExportIndicator = True Then                        'Was TTE18
                            .Parameters.Add("?PO_Export_Indicator", 1)          'Was TTE18
                        Else                                                    'Was TTE18
                            .Parameters.Add("?PO_Export_Indicator", 0)          'Was TTE18
                        End If                                                  'Was TTE18

                        If POBothIndicator = True Then                          'Was TTE19
                            .Parameters.Add("?PO_Both_Indicator", 1)            'Was TTE19
                        Else                                                    'Was TTE19
                            .Parameters.Add("?PO_Both_Indicator", 0)            'Was TTE19
                        End If                                                  'Was TTE19
                        .Parameters.Add("?PO_Description", PODescription)       'Was TTE20
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?Country_Code", strCountryCode)    'Was TTE03  096-001  SQL 2005 Review
                        ' If no row has the given code, the update changes nothing and raises no
                        ' error; the affected-row count is discarded.
                        .ExecuteNonQuery()
                    End With
                    a_MySQLCmd = Nothing
                    a_MySQLConn.Close()
                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    Throw sqlex
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQL Server update writes every column the SQL Server insert writes, except the
            ' key.
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' Thirteen columns are set, and Country_Code appears only in the WHERE
                        ' clause.
                        .CommandText = "UPDATE TTEC_COUNTRY_CODE SET " _
                            & "Country_Name = @Country_Name, " _
                            & "PO_Import_Indicator = @PO_Import_Indicator, " _
                            & "PO_Export_Indicator = @PO_Export_Indicator, " _
                            & "PO_Both_Indicator = @PO_Both_Indicator, " _
                            & "PO_Description = @PO_Description, " _
                            & "Time_Stamp = @Time_Stamp, " _
                            & "ReleaseNumber = @ReleaseNumber, " _
                            & "ReleaseDate = @ReleaseDate, " _
                            & "PreviousReleaseNumber = @PreviousReleaseNumber, " _
                            & "PreviousReleaseDate = @PreviousReleaseDate, " _
                            & "ReferenceID = @ReferenceID, " _
                            & "EffectiveDate = @EffectiveDate, " _
                            & "ExpiryDate = @ExpiryDate " _
                            & "WHERE (Country_Code = @Country_Code)"            'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Name", CountryName)          'Was TTE04

                        If POImportIndicator = True Then                                'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)         'Was TTE17
                        Else                                                            'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)         'Was TTE17
                        End If                                                          'Was TTE17

                        If POExportIndicator = True Then                                'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)         'Was TTE18
                        Else                                                            'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)         'Was TTE18
                        End If                                                          'Was TTE18

                        If POBothIndicator = True Then                                  'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)           'Was TTE19
                        Else                                                            'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)           'Was TTE19
                        End If                                                          'Was TTE19
                        .Parameters.AddWithValue("@PO_Description", PODescription)      'Was TTE20
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)       'Was TTE20
                        ' As in Save, only Date.MinValue actually changes here. A date equal
                        ' to CalnoRixConstant.MinDate comes out the same from either branch.
                        If ReleaseDate = Date.MinValue Or ReleaseDate = CalnoRixConstant.MinDate() Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Or PreviousReleaseDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = Date.MinValue Or EffectiveDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = Date.MinValue Or ExpiryDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The key is added last, but binding is by name, so this position is not
                        ' required.
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)    'Was TTE03  096-001  SQL 2005 Review
                        .ExecuteNonQuery()

                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException
                    ' Errors are handled as in Delete: the looked-up or general message,
                    ' LogNoPrompt for Administrators only, then ErrorDatabase.LogException. Update
                    ' then returns normally.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Country Code - Database SQL General Error.  Error has been logged.", "Update Country Code")
                    Else
                        MessageBox.Show("Country Code - " & mstrErrorMessage, "Update Country Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite update sets the same thirteen columns with the same two-way date test.
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_COUNTRY_CODE SET " _
                            & "Country_Name = @Country_Name, " _
                            & "PO_Import_Indicator = @PO_Import_Indicator, " _
                            & "PO_Export_Indicator = @PO_Export_Indicator, " _
                            & "PO_Both_Indicator = @PO_Both_Indicator, " _
                            & "PO_Description = @PO_Description, " _
                            & "Time_Stamp = @Time_Stamp, " _
                            & "ReleaseNumber = @ReleaseNumber, " _
                            & "ReleaseDate = @ReleaseDate, " _
                            & "PreviousReleaseNumber = @PreviousReleaseNumber, " _
                            & "PreviousReleaseDate = @PreviousReleaseDate, " _
                            & "ReferenceID = @ReferenceID, " _
                            & "EffectiveDate = @EffectiveDate, " _
                            & "ExpiryDate = @ExpiryDate " _
                            & "WHERE (Country_Code = @Country_Code)"            'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Name", CountryName)          'Was TTE04

                        If POImportIndicator = True Then                                'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)         'Was TTE17
                        Else                                                            'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)         'Was TTE17
                        End If                                                          'Was TTE17

                        If POExportIndicator = True Then                                'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)         'Was TTE18
                        Else                                                            'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)         'Was TTE18
                        End If                                                          'Was TTE18

                        If POBothIndicator = True Then                                  'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)           'Was TTE19
                        Else                                                            'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)           'Was TTE19
                        End If                                                          'Was TTE19
                        .Parameters.AddWithValue("@PO_Description", PODescription)      'Was TTE20
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)       'Was TTE20
                        If ReleaseDate = Date.MinValue Or ReleaseDate = CalnoRixConstant.MinDate() Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Or PreviousReleaseDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = Date.MinValue Or EffectiveDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = Date.MinValue Or ExpiryDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)    'Was TTE03  096-001  SQL 2005 Review
                        .ExecuteNonQuery()

                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException
                    ' The provider's message text is shown as is, then logged as on the SQL Server
                    ' path.
                    MessageBox.Show("Country Code - " & sqlex.Message, "Update Country Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try


            ' For an unknown type the fields are updated but no database is touched.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Rewrites the TTEC_COUNTRY_CODE_TEMP row whose Country_Code equals strCountryCode. It sets
    ''' the same thirteen columns as the SQL Server Update plus OperationCode. As in Update, the
    ''' WHERE clause uses strCountryCode and the code column is not changed. There is no MySQL
    ''' branch.
    ''' </summary>
    Public Sub UpdateCusCom(ByVal sCountry As TradEConnectShared.Structures.structCountryTemp, ByRef strCountryCode As String) Implements ICountry.UpdateCusCom
        Dim a_strType As String = CalnoRixRegReader.getDatabaseType

        CountryCode = sCountry.CountryCode                  'Was TTE03  096-001  SQL 2005 Review
        CountryName = sCountry.CountryName                  'Was TTE04
        POImportIndicator = sCountry.POImportIndicator      'Was TTE17
        POExportIndicator = sCountry.POExportIndicator      'Was TTE18
        POBothIndicator = sCountry.POBothIndicator          'Was TTE19
        PODescription = sCountry.PODescription
        ReleaseNumber = sCountry.ReleaseNumber              'Was TTE20
        ReleaseDate = sCountry.ReleaseDate
        PreviousReleaseNumber = sCountry.PreviousReleaseNumber
        PreviousReleaseDate = sCountry.PreviousReleaseDate
        ReferenceID = sCountry.ReferenceID
        EffectiveDate = sCountry.EffectiveDate
        ExpiryDate = sCountry.ExpiryDate
        OperationCode = sCountry.OperationCode

        Select Case a_strType
            Case "SQLEXPRESS"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SqlClient.SqlConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SqlClient.SqlCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' Fourteen columns are set, OperationCode last. Country_Code appears only
                        ' in the WHERE clause.
                        .CommandText = "UPDATE TTEC_COUNTRY_CODE_TEMP SET " _
                            & "Country_Name = @Country_Name, " _
                            & "PO_Import_Indicator = @PO_Import_Indicator, " _
                            & "PO_Export_Indicator = @PO_Export_Indicator, " _
                            & "PO_Both_Indicator = @PO_Both_Indicator, " _
                            & "PO_Description = @PO_Description, " _
                            & "Time_Stamp = @Time_Stamp, " _
                            & "ReleaseNumber = @ReleaseNumber, " _
                            & "ReleaseDate = @ReleaseDate, " _
                            & "PreviousReleaseNumber = @PreviousReleaseNumber, " _
                            & "PreviousReleaseDate = @PreviousReleaseDate, " _
                            & "ReferenceID = @ReferenceID, " _
                            & "EffectiveDate = @EffectiveDate, " _
                            & "ExpiryDate = @ExpiryDate, " _
                            & "OperationCode = @OperationCode " _
                            & "WHERE (Country_Code = @Country_Code)"            'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Name", CountryName)          'Was TTE04

                        If POImportIndicator = True Then                                'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)         'Was TTE17
                        Else                                                            'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)         'Was TTE17
                        End If                                                          'Was TTE17

                        If POExportIndicator = True Then                                'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)         'Was TTE18
                        Else                                                            'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)         'Was TTE18
                        End If                                                          'Was TTE18

                        If POBothIndicator = True Then                                  'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)           'Was TTE19
                        Else                                                            'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)           'Was TTE19
                        End If                                                          'Was TTE19


                        .Parameters.AddWithValue("@PO_Description", PODescription)      'Was TTE20
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)       'Was TTE20
                        ' Only Date.MinValue is replaced here, as in SaveCusCom. A structure
                        ' loaded by LoadRecordCusCom has CalnoRixConstant.MinDate in its unset
                        ' dates, and those pass through the Else branch unchanged.
                        If ReleaseDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = Date.MinValue Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = Date.MinValue Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        ' OperationCode is written as given, replacing the stored value even when
                        ' the structure's value is empty.
                        .Parameters.AddWithValue("@OperationCode", OperationCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The key comes from the ByRef argument, not from the structure's
                        ' CountryCode.
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)    'Was TTE03  096-001  SQL 2005 Review
                        .ExecuteNonQuery()

                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SqlClient.SqlException

                Catch ex As Exception

                End Try
            Case "SQLite"
                Dim a_strConn As String = CalnoRixRegReader.getConnString(a_strType)
                Dim a_SQLConn As New System.Data.SQLite.SQLiteConnection(a_strConn)
                Dim a_SQLCmd As New System.Data.SQLite.SQLiteCommand
                Try
                    a_SQLConn.Open()
                    With a_SQLCmd
                        .Connection = a_SQLConn
                        .CommandTimeout = 120
                        ' The SQLite update on the _TEMP table has the same fourteen columns and
                        ' single-test date rule as the SQL Server branch.
                        .CommandText = "UPDATE TTEC_COUNTRY_CODE_TEMP SET " _
                            & "Country_Name = @Country_Name, " _
                            & "PO_Import_Indicator = @PO_Import_Indicator, " _
                            & "PO_Export_Indicator = @PO_Export_Indicator, " _
                            & "PO_Both_Indicator = @PO_Both_Indicator, " _
                            & "PO_Description = @PO_Description, " _
                            & "Time_Stamp = @Time_Stamp, " _
                            & "ReleaseNumber = @ReleaseNumber, " _
                            & "ReleaseDate = @ReleaseDate, " _
                            & "PreviousReleaseNumber = @PreviousReleaseNumber, " _
                            & "PreviousReleaseDate = @PreviousReleaseDate, " _
                            & "ReferenceID = @ReferenceID, " _
                            & "EffectiveDate = @EffectiveDate, " _
                            & "ExpiryDate = @ExpiryDate, " _
                            & "OperationCode = @OperationCode " _
                            & "WHERE (Country_Code = @Country_Code)"            'Was TTE03  096-001  SQL 2005 Review

                        .Parameters.AddWithValue("@Country_Name", CountryName)          'Was TTE04

                        If POImportIndicator = True Then                                'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)         'Was TTE17
                        Else                                                            'Was TTE17
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)         'Was TTE17
                        End If                                                          'Was TTE17

                        If POExportIndicator = True Then                                'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)         'Was TTE18
                        Else                                                            'Was TTE18
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)         'Was TTE18
                        End If                                                          'Was TTE18

                        If POBothIndicator = True Then                                  'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)           'Was TTE19
                        Else                                                            'Was TTE19
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)           'Was TTE19
                        End If                                                          'Was TTE19


                        .Parameters.AddWithValue("@PO_Description", PODescription)      'Was TTE20
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)       'Was TTE20
                        If ReleaseDate = Date.MinValue Then        'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)                 'Was TTE31
                        Else                                                                                'Was TTE31
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))       'Was TTE31
                        End If


                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)                     'Was TTE31
                        Else                                                                                            'Was TTE31
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))   'Was TTE31
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = Date.MinValue Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = Date.MinValue Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@OperationCode", OperationCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Country_Code", strCountryCode)    'Was TTE03  096-001  SQL 2005 Review
                        ' A code with no row in the _TEMP table updates nothing, and the
                        ' affected-row count is discarded.
                        .ExecuteNonQuery()

                    End With
                    a_SQLCmd = Nothing
                    a_SQLConn.Close()
                Catch sqlex As System.Data.SQLite.SQLiteException

                Catch ex As Exception

                End Try


            ' For an unknown type, MySQL included, the method shows only the configuration prompt.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub
#End Region

End Class
