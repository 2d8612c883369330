' Reads and writes rows of the TTEC_RECIPIENT_MAILBOX table, which maps a module name to a primary
' and a secondary recipient mailbox plus a time stamp. The database is whichever of MySQL, SQL
' Server Express or SQLite the configured type names. Each database method asks CalnoRixRegReader
' for the type and connection string on every call, opens its own connection and closes it in a
' Finally block, so no connection or transaction outlives a call. Save and Update copy the
' incoming structure into the public fields, which carry the attributes GetBusinessRules checks.
' Outside UpdateDataset, MySQL errors reach the caller, while SQL Server and SQLite errors are
' shown in a message box, logged and swallowed.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

''' <summary>
''' Deriving from MarshalByRefObject lets a caller in another application domain hold a proxy to an
''' instance rather than a copy. No connection is kept between calls; the instance's state is the
''' public fields set by Save and Update and the last looked-up error text.
''' </summary>
Public Class RecipientMailboxDC
    Inherits MarshalByRefObject
    Implements IRecipientMailbox

    ''' <summary>
    ''' Holds the message looked up for a SQL Server error number, or in UpdateDataset the last
    ''' SQLite error text; it is only read inside the Catch block that has just set it.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation


#Region " Declarations "

    ' Declarations related to app-specific database schema
    <MaxLength(25), NotNull, NotEmpty, DisplayName("Module Name")>
    Public ModuleName As String
    ''' <summary>
    ''' Unlike ModuleName, the mailbox fields carry only MaxLength(25), with no NotNull or NotEmpty
    ''' attribute.
    ''' </summary>
    <MaxLength(25), DisplayName("Primary Recipient Mailbox")>
    Public PrimaryRecipientMailbox As String
    <MaxLength(25), DisplayName("Secondary Recipient Mailbox")>
    Public SecondaryRecipientMailbox As String
    ''' <summary>
    ''' TimeStamp carries only a display name, so no length or emptiness rule applies to it; Save
    ''' and Update write the current time to the database, not this field.
    ''' </summary>
    <DisplayName("Time Stamp")>
    Public TimeStamp As Date

#End Region

#Region " Business Rules "

    ''' <summary>
    ''' Passes this instance to Validation.GetBusinessRules, so the result reflects the public field
    ''' values as they stand at the call. Save and Update overwrite those fields from the structure
    ''' they receive but never call this check, so validating before a save means setting the fields
    ''' and calling it first.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IBaseInterface.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region " Database Interaction Procedures "

    ''' <summary>
    ''' Returns the whole table as an untyped DataSet filled by the provider's adapter; LoadRecords
    ''' runs the same queries with the same handling. After a swallowed SQL Server or SQLite error,
    ''' or an unknown database type, the DataSet may have no tables, so callers should check
    ''' Tables.Count before indexing.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements IRecipientMailbox.LoadProxy

        Dim strConn As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        Dim dsRecipientMailbox As New DataSet

        Select Case strDBType
            Case "MySQL"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New MySqlConnection(strConn)
                Dim MyCommand As New MySqlCommand
                ' The adapter is built around the command before the command's connection and text
                ' are set; since it keeps a reference to that same command object, the settings
                ' made below are the ones Fill uses.
                Dim MyAdapter As New MySqlDataAdapter(MyCommand)

                Try

                    ' Opening the connection explicitly means Fill leaves it open afterwards,
                    ' which is why Close follows Fill and the Finally block closes it again on the
                    ' error path.
                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX"
                    End With

                    ' Fill adds a DataTable and loads every row that SELECT * returns; an empty
                    ' table still yields a DataTable with its columns and no rows.
                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As MySqlException

                    ' MySQL errors are neither shown nor logged here; they propagate to the
                    ' caller.
                    Throw err

                Catch ex As Exception

                    Throw ex

                Finally
                    ' Runs on success and failure alike, so the connection is released even when
                    ' Open, Fill or a rethrow leaves the block early.
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SqlConnection(strConn)
                Dim MyCommand As New SqlCommand
                Dim MyAdapter As New SqlDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        ' Allows 120 seconds instead of SqlCommand's 30-second default before a
                        ' timeout; the MySQL branches keep their provider default.
                        .CommandTimeout = 120
                        ' NOLOCK reads without taking shared locks, so the load doesn't wait on
                        ' open write transactions but may return rows those transactions have not
                        ' committed.
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX WITH(NOLOCK)"
                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SqlException
                    mstrErrorMessage = ""
                    ' Looks up a message keyed by the SQL Server error number, passed as text; a
                    ' blank result selects the generic message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Recipient Mailbox - Database SQL General Error.  Error has been logged.", "Load Recipient Mailbox")
                    Else
                        MessageBox.Show("Recipient Mailbox - " & mstrErrorMessage, "Load Recipient Mailbox")
                    End If
                    ' The extra CalnoRixExceptionEvent entry is written only when the current
                    ' Windows user is in the built-in Administrators role;
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ' Nothing is rethrown, so after the message box the Finally block closes the
                    ' connection and the method returns whatever the DataSet holds, normally no
                    ' tables.
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    ' Any other exception type is neither shown nor logged here and reaches the
                    ' caller after Finally closes the connection.
                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SQLiteConnection(strConn)
                Dim MyCommand As New SQLiteCommand
                Dim MyAdapter As New SQLiteDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX"
                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SQLiteException
                    ' Unlike the SQL Server branch, SQLite errors are shown with the provider's
                    ' own message rather than a looked-up one, then logged and swallowed the same
                    ' way.
                    MessageBox.Show("Recipient Mailbox - " & err.Message, "Load Recipient Mailbox")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case Else
                ' No query runs for an unrecognised type; after the prompt the empty DataSet
                ' created above is returned.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Returned even after a swallowed error, so an empty DataSet can mean no rows, a failed
        ' query or a bad configuration.
        Return dsRecipientMailbox

    End Function

    ''' <summary>
    ''' Deletes every row whose Module_Name equals the argument; a name with no matching row deletes
    ''' nothing and raises no error. Error handling follows LoadProxy, so a SQL Server or SQLite
    ''' failure only shows a message and looks like success to the caller.
    ''' </summary>
    Public Sub Delete(strModuleName As String) Implements IRecipientMailbox.Delete

        Dim strConn As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDBType
            Case "MySQL"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New MySqlConnection(strConn)
                Dim MyCommand As New MySqlCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        ' This branch uses the ? prefix for the named parameter, and the name
                        ' given to Parameters.Add must match the placeholder exactly.
                        .CommandText = "DELETE FROM TTEC_RECIPIENT_MAILBOX WHERE (Module_Name = ?Module_Name)"

                        .Parameters.Add("?Module_Name", strModuleName)

                        ' The affected-row count is discarded, so the method gives no sign of
                        ' whether anything was deleted.
                        .ExecuteNonQuery()

                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As MySqlException

                    Throw err

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SqlConnection(strConn)
                Dim MyCommand As New SqlCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' Same statement as the MySQL branch, with the @ prefix SqlClient uses for
                        ' named parameters.
                        .CommandText = "DELETE FROM TTEC_RECIPIENT_MAILBOX WHERE (Module_Name = @Module_Name)"

                        ' AddWithValue infers the SQL type from the .NET value, so a String is
                        ' sent as nvarchar; a Nothing argument leaves the parameter unsupplied,
                        ' which the server rejects with an error handled by the Catch below.
                        .Parameters.AddWithValue("@Module_Name", strModuleName)

                        .ExecuteNonQuery()
                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Recipient Mailbox - Database SQL General Error.  Error has been logged.", "Delete Recipient Mailbox")
                    Else
                        MessageBox.Show("Recipient Mailbox - " & mstrErrorMessage, "Delete Recipient Mailbox")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ' Swallowed as in the loads: the Sub returns normally after the message box
                    ' and logging.
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SQLiteConnection(strConn)
                Dim MyCommand As New SQLiteCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' SQLite accepts the same @ placeholder as SQL Server, so only the command
                        ' and connection types differ from that branch.
                        .CommandText = "DELETE FROM TTEC_RECIPIENT_MAILBOX WHERE (Module_Name = @Module_Name)"

                        .Parameters.AddWithValue("@Module_Name", strModuleName)

                        .ExecuteNonQuery()
                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SQLiteException
                    MessageBox.Show("Recipient Mailbox - " & err.Message, "Delete Recipient Mailbox")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Fetches the row for one module name and maps it into a structRecipientMailbox. The mapping
    ''' step after the Select Case always runs, so a missing row, a swallowed error or an unknown
    ''' database type all give a structure with default field values; only MySQL errors and
    ''' non-provider exceptions propagate.
    ''' </summary>
    Public Function LoadRecord(strModuleName As String) As structRecipientMailbox Implements IRecipientMailbox.LoadRecord

        Dim strConn As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        Dim dsRecipientMailbox As New DataSet
        Dim sRecipientMailbox As New structRecipientMailbox

        Select Case strDBType
            Case "MySQL"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New MySqlConnection(strConn)
                Dim MyCommand As New MySqlCommand
                Dim MyAdapter As New MySqlDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        ' Matching on Module_Name alone assumes one row per module; if several
                        ' match, only the first row returned is mapped, and without ORDER BY that
                        ' order is whatever the database yields.
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX WHERE (Module_Name = ?Module_Name)"

                        .Parameters.Add("?Module_Name", strModuleName)

                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As MySqlException

                    Throw err

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SqlConnection(strConn)
                Dim MyCommand As New SqlCommand
                Dim MyAdapter As New SqlDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' Keeps the NOLOCK hint of the other SQL Server reads, so a record being
                        ' changed in an uncommitted transaction may be read in that uncommitted
                        ' state.
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX WITH(NOLOCK) WHERE (Module_Name = @Module_Name)"

                        .Parameters.AddWithValue("@Module_Name", strModuleName)

                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Recipient Mailbox - Database SQL General Error.  Error has been logged.", "Load Recipient Mailbox")
                    Else
                        MessageBox.Show("Recipient Mailbox - " & mstrErrorMessage, "Load Recipient Mailbox")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ' After logging, control falls through to the mapping step with an empty
                    ' DataSet, which returns the default structure.
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SQLiteConnection(strConn)
                Dim MyCommand As New SQLiteCommand
                Dim MyAdapter As New SQLiteDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX WHERE (Module_Name = @Module_Name)"

                        .Parameters.AddWithValue("@Module_Name", strModuleName)

                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SQLiteException
                    MessageBox.Show("Recipient Mailbox - " & err.Message, "Load Recipient Mailbox")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' Both checks are needed: a failed or skipped query leaves no table at all, while a
        ' successful query with no match leaves a table with zero rows.
        If dsRecipientMailbox.Tables.Count > 0 AndAlso dsRecipientMailbox.Tables(0).Rows.Count > 0 Then
            With dsRecipientMailbox.Tables(0).Rows(0)

                ' Convert.ToString turns a DBNull column into an empty string and Trim removes
                ' leading and trailing spaces, so once a row is found these strings are never
                ' Nothing.
                sRecipientMailbox.ModuleName = Convert.ToString(.Item("Module_Name")).Trim
                sRecipientMailbox.PrimaryRecipientMailbox = Convert.ToString(.Item("Primary_Recipient_Mailbox")).Trim
                sRecipientMailbox.SecondaryRecipientMailbox = Convert.ToString(.Item("Secondary_Recipient_Mailbox")).Trim

                ' A null Time_Stamp becomes CalnoRixConstant.MinDate; otherwise Convert.ToDateTime
                ' accepts a DateTime or a parseable string and throws on anything else, and this
                ' mapping step has no Catch.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sRecipientMailbox.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sRecipientMailbox.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If
        dsRecipientMailbox = Nothing

        Return sRecipientMailbox

    End Function

    ''' <summary>
    ''' Same query and handling as LoadProxy: the whole table, unfiltered and unordered, in a
    ''' DataSet that may have no tables after a swallowed error or an unknown database type.
    ''' </summary>
    Public Function LoadRecords() As DataSet Implements IRecipientMailbox.LoadRecords

        Dim strConn As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        Dim dsRecipientMailbox As New DataSet

        Select Case strDBType
            Case "MySQL"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New MySqlConnection(strConn)
                Dim MyCommand As New MySqlCommand
                Dim MyAdapter As New MySqlDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX"
                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As MySqlException

                    Throw err

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SqlConnection(strConn)
                Dim MyCommand As New SqlCommand
                Dim MyAdapter As New SqlDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX WITH(NOLOCK)"
                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Account - Database SQL General Error.  Error has been logged.", "Load Recipient Mailbox")
                    Else
                        MessageBox.Show("Recipient Mailbox - " & mstrErrorMessage, "Load Recipient Mailbox")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SQLiteConnection(strConn)
                Dim MyCommand As New SQLiteCommand
                Dim MyAdapter As New SQLiteDataAdapter(MyCommand)

                Try

                    MyConnection.Open()

                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX"
                    End With

                    MyAdapter.Fill(dsRecipientMailbox)
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SQLiteException
                    MessageBox.Show("Recipient Mailbox - " & err.Message, "Load Recipient Mailbox")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        Return dsRecipientMailbox

    End Function

    ''' <summary>
    ''' Inserts one new row from the structure. Its values are first copied into the public fields
    ''' and the INSERT reads them from there, except Time_Stamp, which is always the current local
    ''' time of the call. The code does no existence check, so a module name already present is left
    ''' for the database to accept or reject.
    ''' </summary>
    Public Sub Save(sRecipientMailbox As structRecipientMailbox) Implements IRecipientMailbox.Save

        Dim strConn As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        ModuleName = sRecipientMailbox.ModuleName
        PrimaryRecipientMailbox = sRecipientMailbox.PrimaryRecipientMailbox
        SecondaryRecipientMailbox = sRecipientMailbox.SecondaryRecipientMailbox
        ' TimeStamp is stored on the instance but never sent; every branch binds Date.Now instead.
        TimeStamp = sRecipientMailbox.TimeStamp

        Select Case strDBType
            Case "MySQL"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New MySqlConnection(strConn)
                Dim MyCommand As New MySqlCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        ' Columns are listed explicitly, so any other column in the table must
                        ' accept a default or null for the insert to succeed.
                        .CommandText = "INSERT INTO TTEC_RECIPIENT_MAILBOX ( Module_Name, Primary_Recipient_Mailbox, Secondary_Recipient_Mailbox, Time_Stamp) VALUES ( ?Module_Name, ?Primary_Recipient_Mailbox, ?Secondary_Recipient_Mailbox, ?Time_Stamp)"

                        .Parameters.Add("?Module_Name", ModuleName)
                        .Parameters.Add("?Primary_Recipient_Mailbox", PrimaryRecipientMailbox)
                        .Parameters.Add("?Secondary_Recipient_Mailbox", SecondaryRecipientMailbox)
                        ' Date.Now is local time, so stored stamps follow the clock and time zone
                        ' of the machine running this code, not the database server.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        .ExecuteNonQuery()

                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As MySqlException

                    Throw err

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SqlConnection(strConn)
                Dim MyCommand As New SqlCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_RECIPIENT_MAILBOX ( Module_Name, Primary_Recipient_Mailbox, Secondary_Recipient_Mailbox, Time_Stamp) VALUES ( @Module_Name, @Primary_Recipient_Mailbox, @Secondary_Recipient_Mailbox, @Time_Stamp)"

                        .Parameters.AddWithValue("@Module_Name", ModuleName)
                        .Parameters.AddWithValue("@Primary_Recipient_Mailbox", PrimaryRecipientMailbox)
                        .Parameters.AddWithValue("@Secondary_Recipient_Mailbox", SecondaryRecipientMailbox)
                        ' AddWithValue sends the Date as datetime; the structure's TimeStamp is
                        ' ignored here as in the MySQL branch.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Recipient Mailbox - Database SQL General Error.  Error has been logged.", "Save Recipient Mailbox")
                    Else
                        MessageBox.Show("Recipient Mailbox - " & mstrErrorMessage, "Save Recipient Mailbox")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ' A failed insert is shown and logged but not rethrown, so Save returns
                    ' normally and the caller has no return value or exception to check.
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SQLiteConnection(strConn)
                Dim MyCommand As New SQLiteCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_RECIPIENT_MAILBOX ( Module_Name, Primary_Recipient_Mailbox, Secondary_Recipient_Mailbox, Time_Stamp) VALUES ( @Module_Name, @Primary_Recipient_Mailbox, @Secondary_Recipient_Mailbox, @Time_Stamp)"

                        .Parameters.AddWithValue("@Module_Name", ModuleName)
                        .Parameters.AddWithValue("@Primary_Recipient_Mailbox", PrimaryRecipientMailbox)
                        .Parameters.AddWithValue("@Secondary_Recipient_Mailbox", SecondaryRecipientMailbox)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SQLiteException
                    MessageBox.Show("Recipient Mailbox - " & err.Message, "Save Recipient Mailbox")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Rewrites the mailbox columns and time stamp of every row whose Module_Name equals
    ''' strModuleName. The key comes from that argument, not the structure:
    ''' sRecipientMailbox.ModuleName is copied to the field but never written, so a module can't be
    ''' renamed here. strModuleName is ByRef yet only read. If no row matches, nothing changes and
    ''' no error is raised.
    ''' </summary>
    Public Sub Update(sRecipientMailbox As structRecipientMailbox, ByRef strModuleName As String) Implements IRecipientMailbox.Update

        Dim strConn As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        ' As in Save, the fields are overwritten before the provider is chosen, so they change
        ' even when the database type is unknown and nothing is written.
        ModuleName = sRecipientMailbox.ModuleName
        PrimaryRecipientMailbox = sRecipientMailbox.PrimaryRecipientMailbox
        SecondaryRecipientMailbox = sRecipientMailbox.SecondaryRecipientMailbox
        TimeStamp = sRecipientMailbox.TimeStamp

        Select Case strDBType
            Case "MySQL"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New MySqlConnection(strConn)
                Dim MyCommand As New MySqlCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        .CommandText = "UPDATE TTEC_RECIPIENT_MAILBOX SET Primary_Recipient_Mailbox = ?Primary_Recipient_Mailbox, Secondary_Recipient_Mailbox = ?Secondary_Recipient_Mailbox, Time_Stamp = ?Time_Stamp WHERE (Module_Name = ?Module_Name)"

                        .Parameters.Add("?Primary_Recipient_Mailbox", PrimaryRecipientMailbox)
                        .Parameters.Add("?Secondary_Recipient_Mailbox", SecondaryRecipientMailbox)
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' Parameters are bound by name, so the order they are added in need not
                        ' follow the order of the placeholders.
                        .Parameters.Add("?Module_Name", strModuleName)

                        .ExecuteNonQuery()

                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As MySqlException

                    Throw err

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SqlConnection(strConn)
                Dim MyCommand As New SqlCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_RECIPIENT_MAILBOX SET Primary_Recipient_Mailbox = @Primary_Recipient_Mailbox, Secondary_Recipient_Mailbox = @Secondary_Recipient_Mailbox, Time_Stamp = @Time_Stamp WHERE (Module_Name = @Module_Name)"

                        .Parameters.AddWithValue("@Primary_Recipient_Mailbox", PrimaryRecipientMailbox)
                        .Parameters.AddWithValue("@Secondary_Recipient_Mailbox", SecondaryRecipientMailbox)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Module_Name", strModuleName)

                        .ExecuteNonQuery()
                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Recipient Mailbox - Database SQL General Error.  Error has been logged.", "Update Recipient Mailbox")
                    Else
                        MessageBox.Show("Recipient Mailbox - " & mstrErrorMessage, "Update Recipient Mailbox")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyConnection As New SQLiteConnection(strConn)
                Dim MyCommand As New SQLiteCommand

                Try

                    MyConnection.Open()

                    'Add the command strings for Insert, Update and Delete cmnds
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_RECIPIENT_MAILBOX SET Primary_Recipient_Mailbox = @Primary_Recipient_Mailbox, Secondary_Recipient_Mailbox = @Secondary_Recipient_Mailbox, Time_Stamp = @Time_Stamp WHERE (Module_Name = @Module_Name)"

                        .Parameters.AddWithValue("@Primary_Recipient_Mailbox", PrimaryRecipientMailbox)
                        .Parameters.AddWithValue("@Secondary_Recipient_Mailbox", SecondaryRecipientMailbox)
                        ' Time_Stamp is reset to the current time on every update, even when the
                        ' mailbox values are unchanged.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Module_Name", strModuleName)

                        .ExecuteNonQuery()
                    End With

                    MyCommand = Nothing
                    MyConnection.Close()

                Catch err As SQLiteException
                    MessageBox.Show("Recipient Mailbox - " & err.Message, "Update Recipient Mailbox")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)

                Catch ex As Exception

                    Throw ex

                Finally
                    MyConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Pushes the added and modified rows of the first table in a caller-edited DataSet back in one
    ''' transaction and returns True only when at least one row was written and committed.
    ''' strErrorMessage explains a False result. Through ByRef, dsRecipientMailbox is replaced by
    ''' its change set, so afterwards the caller's variable holds only changed rows, or Nothing if
    ''' there were none.
    ''' </summary>
    Public Function UpdateDataset(ByRef dsRecipientMailbox As DataSet, ByRef strErrorMessage As String) As Boolean Implements IRecipientMailbox.UpdateDataset

        Dim strConn As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        ' Counts rows the adapter reports as written; every rollback path resets it to 0 so a
        ' rolled-back change can't return True.
        Dim nRow As Integer = 0

        Select Case strDBType
            Case "MySQL"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyCommand As New MySqlCommand
                Dim MyConnection As New MySqlConnection(strConn)
                Dim tx As MySqlTransaction = Nothing

                strErrorMessage = ""
                ' GetChanges returns Nothing when no row is added, modified or deleted; a Nothing
                ' DataSet passed in fails here, outside the Try, and the exception reaches the
                ' caller.
                dsRecipientMailbox = dsRecipientMailbox.GetChanges()
                If Not (dsRecipientMailbox Is Nothing) Then
                    Try
                        MyConnection.Open()

                        'Add the command strings for Insert, Update and Delete cmnds
                        With MyCommand
                            .Connection = MyConnection
                            ' This SELECT serves as the template from which the command builder
                            ' derives INSERT and UPDATE statements from the table's schema;
                            ' deriving the UPDATE needs a primary key or unique column.
                            .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX"
                        End With

                        Dim MyAdapter As New MySqlDataAdapter(MyCommand)
                        ' The builder attaches itself to the adapter and supplies the insert and
                        ' update commands when Update needs them, so the variable is not used
                        ' again.
                        Dim MyCommandBuilder As New MySqlCommandBuilder(MyAdapter)
                        ' Begun after Open and before any write, so all rows in this call commit
                        ' or roll back together.
                        tx = MyConnection.BeginTransaction
                        MyCommand.Transaction = tx

                        ' The filter passes only new rows and the current versions of edited rows,
                        ' so rows marked Deleted are never sent and stay in the database. For
                        ' example, two added rows and one edited row give Update a three-row
                        ' array; if all succeed it returns 3 and the function returns True.
                        nRow += MyAdapter.Update(dsRecipientMailbox.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        'Only Update the database if there are no errors in the DataSet
                        If Not dsRecipientMailbox.HasErrors Then
                            tx.Commit()
                        Else
                            ' A row flagged with an error rolls back the whole batch, including
                            ' rows the adapter had written, and zeroing nRow makes the function
                            ' return False.
                            tx.Rollback()
                            nRow = 0
                        End If

                    Catch err As MySqlException
                        ' In this method a MySQL error is rolled back and returned as text through
                        ' strErrorMessage instead of propagating as in the other MySQL methods.
                        nRow = 0
                        ' tx is still Nothing if Open or building the adapter failed, so Rollback
                        ' is attempted only once a transaction exists.
                        If tx IsNot Nothing Then tx.Rollback()
                        strErrorMessage = err.Message

                    Catch ex As Exception
                        nRow = 0
                        If tx IsNot Nothing Then tx.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        MyConnection.Close()

                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyCommand As New SqlCommand
                Dim MyConnection As New SqlConnection(strConn)
                Dim tx As SqlTransaction = Nothing

                strErrorMessage = ""
                dsRecipientMailbox = dsRecipientMailbox.GetChanges()
                If Not (dsRecipientMailbox Is Nothing) Then
                    Try
                        MyConnection.Open()

                        'Add the command strings for Insert, Update and Delete cmnds
                        With MyCommand
                            .Connection = MyConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX"
                        End With

                        Dim MyAdapter As New SqlDataAdapter(MyCommand)
                        Dim MyCommandBuilder As New SqlCommandBuilder(MyAdapter)
                        tx = MyConnection.BeginTransaction
                        MyCommand.Transaction = tx

                        nRow += MyAdapter.Update(dsRecipientMailbox.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        'Only Update the database if there are no errors in the DataSet
                        If Not dsRecipientMailbox.HasErrors Then
                            tx.Commit()
                        Else
                            tx.Rollback()
                            nRow = 0
                        End If

                    Catch err As SqlException
                        nRow = 0
                        If tx IsNot Nothing Then tx.Rollback()
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                        ' When the lookup finds no text, the generic message box is shown and
                        ' strErrorMessage stays empty, so the caller gets False with no message;
                        ' otherwise the looked-up text goes back to the caller and no message box
                        ' appears.
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Recipient Mailbox - Database SQL General Error.  Error has been logged.", "Update Recipient Mailbox")
                        Else
                            strErrorMessage = mstrErrorMessage
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(err)
                        End If
                        ErrorDatabase.LogException(err)

                    Catch ex As Exception
                        nRow = 0
                        If tx IsNot Nothing Then tx.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        MyConnection.Close()

                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case "SQLite"

                strConn = CalnoRixRegReader.getConnString(strDBType, "")
                Dim MyCommand As New SQLiteCommand
                Dim MyConnection As New SQLiteConnection(strConn)
                Dim tx As SQLiteTransaction = Nothing

                strErrorMessage = ""
                dsRecipientMailbox = dsRecipientMailbox.GetChanges()
                If Not (dsRecipientMailbox Is Nothing) Then
                    Try
                        MyConnection.Open()

                        'Add the command strings for Insert, Update and Delete cmnds
                        With MyCommand
                            .Connection = MyConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_RECIPIENT_MAILBOX"
                        End With

                        Dim MyAdapter As New SQLiteDataAdapter(MyCommand)
                        Dim MyCommandBuilder As New SQLiteCommandBuilder(MyAdapter)
                        tx = MyConnection.BeginTransaction
                        MyCommand.Transaction = tx

                        nRow += MyAdapter.Update(dsRecipientMailbox.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        'Only Update the database if there are no errors in the DataSet
                        If Not dsRecipientMailbox.HasErrors Then
                            tx.Commit()
                        Else
                            tx.Rollback()
                            nRow = 0
                        End If

                    Catch err As SQLiteException
                        nRow = 0
                        If tx IsNot Nothing Then tx.Rollback()
                        mstrErrorMessage = err.Message
                        strErrorMessage = mstrErrorMessage
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(err)
                        End If
                        ErrorDatabase.LogException(err)

                    Catch ex As Exception
                        nRow = 0
                        If tx IsNot Nothing Then tx.Rollback()
                        ' Exceptions of other types, such as a concurrency failure raised by the
                        ' adapter, return their message without being logged.
                        strErrorMessage = ex.Message

                    Finally
                        MyConnection.Close()

                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If

            Case Else
                ' For an unknown database type strErrorMessage keeps whatever the caller passed,
                ' the DataSet is not replaced and the function returns False.
                MessageBox.Show("Please check configuration.")

        End Select

        ' True needs at least one written row and a commit. A change set holding only deleted rows
        ' gives Update an empty array, commits nothing and returns False with an empty message.
        Return nRow > 0

    End Function

#End Region

End Class
