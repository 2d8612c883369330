' Reads and writes international port code rows for three database engines, picking a provider
' branch at each call from the string CalnoRixRegReader.getDatabaseType returns: "MySQL",
' "SQLEXPRESS" or "SQLite". Any other value only shows a configuration message. Each data method
' opens its own connection from CalnoRixRegReader.getConnString, runs one statement against
' TTEC_INTERNATIONAL_PORT_CODE or its TTEC_INTERNATIONAL_PORT_CODE_TEMP staging table, and closes
' it, so no connection or transaction spans two calls. The write methods first copy the incoming
' structure into the public fields and bind those fields, and the same fields are what
' GetBusinessRules hands to Validation. The load methods turn the first returned row back into a
' structure, mapping NULL flags to False and NULL dates to CalnoRixConstant.MinDate. The class
' derives from MarshalByRefObject, so an instance used across an application domain boundary is
' reached through a proxy rather than copied.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
'Imports data connectivity layer
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports System.Data.SQLite

''' <summary>
''' Class name: InternationalPortDC
''' </summary>
Public Class InternationalPortDC
    Inherits MarshalByRefObject
    Implements IInternationalPort

    ''' <summary>
    ''' Holds the text CalnoRixError.GetXMLMessage returned for the last SqlException handled by
    ''' this instance. Each SQL Server handler resets it and then tests its trimmed length to choose
    ''' between the general message and the mapped text.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation
    ''' <summary>
    ''' Property: PortCode (String)
    ''' </summary>
    <DisplayName("Port Code"), MaxLength(5), NotEmpty(), NotNull()> _
    Public PortCode As String
    ''' <summary>
    ''' Property: PortName (String)
    ''' </summary>
    <DisplayName("Port Name"), MaxLength(70), NotNull(), NotEmpty()> _
    Public PortName As String
    ''' <summary>
    ''' Property: POImportIndicator (Boolean)
    ''' </summary>
    <DisplayName("PO Import Indicator")> _
    Public POImportIndicator As Boolean
    ''' <summary>
    ''' Property: POExportIndicator (Boolean)
    ''' </summary>
    <DisplayName("PO Export Indicator")> _
    Public POExportIndicator As Boolean
    ''' <summary>
    ''' Property: POBothIndicator (Boolean)
    ''' </summary>
    <DisplayName("PO Both Indicator")> _
    Public POBothIndicator As Boolean
    ''' <summary>
    ''' Property: PODescription (String)
    ''' </summary>
    <DisplayName("PO Description"), MaxLength(1024)> _
    Public PODescription As String
    ''' <summary>
    ''' Property: ReleaseNumber (String)
    ''' </summary>
    <DisplayName("Release Number"), MaxLength(5)> _
    Public ReleaseNumber As String
    ''' <summary>
    ''' Property: ReleaseDate (DateTime)
    ''' </summary>
    <DisplayName("Release Date")> _
    Public ReleaseDate As DateTime
    ''' <summary>
    ''' Property: PreviousReleaseNumber (String)
    ''' </summary>
    <MaxLength(5), DisplayName("Previous Release Number")> _
    Public PreviousReleaseNumber As String
    ''' <summary>
    ''' Property: PreviousReleaseDate (DateTime)
    ''' </summary>
    <DisplayName("Previous Release Date")> _
    Public PreviousReleaseDate As DateTime
    ''' <summary>
    ''' Property: ReferenceID (String)
    ''' </summary>
    <DisplayName("Reference ID"), MaxLength(35)> _
    Public ReferenceID As String
    ''' <summary>
    ''' Property: EffectiveDate (DateTime)
    ''' </summary>
    <DisplayName("Effective Date")> _
    Public EffectiveDate As DateTime
    ''' <summary>
    ''' Property: ExpiryDate (DateTime)
    ''' </summary>
    <DisplayName("Expiry Date")> _
    Public ExpiryDate As DateTime

    ''' <summary>
    ''' Property: OperationCode (String)
    ''' </summary>
    <DisplayName("Operation Code")> _
    Public OperationCode As String

    ''' <summary>
    ''' Property: TimeStamp (DateTime)
    ''' </summary>
    <DisplayName("Time Stamp")> _
    Public TimeStamp As DateTime

    ''' <summary>
    ''' Returns whatever Validation.GetBusinessRules reports for this instance as it stands at call
    ''' time. The public fields it can see are filled by the last Save, SaveCusCom, Update or
    ''' UpdateCusCom call on this instance, or by a caller setting them directly. TimeStamp is never
    ''' assigned by those methods, and OperationCode is assigned only by the two CusCom methods, so
    ''' those two fields keep older values unless set from outside.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements TradEConnectShared.Interfaces.IInternationalPort.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Removes the row whose Port_Code equals strPortCode from the main table. The _TEMP staging
    ''' table is not touched, so a staged copy of the same code stays there after this call.
    ''' </summary>
    Public Sub Delete(ByVal strPortCode As String) Implements TradEConnectShared.Interfaces.IInternationalPort.Delete
        ' The type string is fetched on every call rather than kept in a field. Its exact value
        ' selects one of the three branches below.
        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDBaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New MySqlConnection(strConnString)
                ' The MySQL branches name parameters with a ? prefix, while the SQL Server and
                ' SQLite branches use @. The name in CommandText and the name given to
                ' Parameters.Add must match exactly for the value to bind.
                Dim cmd As New MySqlCommand

                Try
                    ' The connection is opened inside the Try, so a failure to connect is caught
                    ' by the same handlers as a failure of the statement.
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' Port_Code is matched by equality, so at most the rows carrying exactly
                        ' that code are removed. A Nothing or blank argument simply matches
                        ' whatever rows hold that value.
                        .CommandText = "DELETE FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "WHERE (Port_Code = ?Port_Code)"

                        'Port Code
                        .Parameters.Add("?Port_Code", strPortCode)

                        ' The affected row count that ExecuteNonQuery returns is discarded, so
                        ' deleting a code that has no row ends the same way as a delete that
                        ' removed one.
                        .ExecuteNonQuery()
                    End With
                    ' Clearing cmd only drops the local reference. The connection is closed on the
                    ' next line, which is reached only after ExecuteNonQuery succeeds.
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    ' MySQL errors go back to the caller as MySqlException. Nothing is shown or
                    ' logged in this branch, so callers on the MySQL path handle the failure
                    ' themselves.
                    Throw ex
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' The SQL Server branch uses SqlClient with @ parameters and a command timeout. Unlike
            ' the MySQL branch, its provider errors are reported and logged here and are not
            ' passed back to the caller.
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' CommandTimeout is in seconds, so the statement may wait up to two
                        ' minutes. A timeout surfaces as a SqlException and is handled by the
                        ' catch below.
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "WHERE (Port_Code = @Port_Code)"

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        ' The key is bound through AddWithValue, so SqlClient infers the parameter
                        ' type from the .NET String it receives.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up through CalnoRixError. An empty
                    ' result means no mapped text, and the generic message is shown instead.
                    ' The exception is then logged and not rethrown.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Delete International Port Code")
                    Else
                        MessageBox.Show("International Port Code - " & mstrErrorMessage, "International Port Code")
                    End If
                    ' CalnoRixExceptionEvent.LogNoPrompt runs only when the current user is in the
                    ' built-in Administrator role. ErrorDatabase.LogException on the following
                    ' line runs for every caught SqlException.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' MessageBox.Show is modal, so this logging happens only after the user has
                    ' dismissed the message box above.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' The SQLite branch issues the same statement as SQL Server with @ parameters. On
            ' failure it shows the provider's own message instead of looking up mapped text.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' The SQLite command timeout is also given in seconds and matches the SQL
                        ' Server branch.
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "WHERE (Port_Code = @Port_Code)"

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        ' As with the other providers, the number of deleted rows is not checked.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    ' ex.Message from System.Data.SQLite is shown as it is, so the user sees the
                    ' engine's wording. After logging, the method returns normally.
                    MessageBox.Show("International Port Code - " & ex.Message, "International Port Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' With an unrecognized database type, no connection is opened and nothing is deleted.
            ' The call ends after the message box.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns every row and column of the main port table in a new DataSet, in no particular
    ''' order. LoadProxyByName is the variant sorted by Port_Name. After a handled error or with an
    ''' unknown database type, the DataSet can come back without a table, so callers should check
    ''' Tables.Count before reading Tables(0).
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements TradEConnectShared.Interfaces.IInternationalPort.LoadProxy
        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The DataSet is created before the Select. Every path, including caught errors and Case
        ' Else, therefore returns a DataSet object rather than Nothing.
        Dim dsInternationalPort As New DataSet

        Select Case strDBaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New MySqlConnection(strConnString)
                Dim cmd As New MySqlCommand
                ' The adapter is built around cmd before the command's connection and text are
                ' set. Because it keeps that same command object, the settings made in the With
                ' block are the ones Fill uses.
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' SELECT * returns every column, so the DataTable's columns follow the
                        ' table definition. A column added to the table appears in the result
                        ' without any change here.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE"


                    End With
                    ' Fill adds one DataTable named Table, with one DataColumn per field returned.
                    ' Because the connection is already open, Fill leaves it open, and the
                    ' explicit Close that follows ends it.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    ' As in Delete, the MySQL path rethrows, so a caller on MySQL gets an
                    ' exception instead of an empty DataSet.
                    Throw ex
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    ' The Finally closes the connection again after the success path has already
                    ' closed it. Closing an already closed connection does nothing, so this line
                    ' matters for the paths where Open or Fill threw.
                    cn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' The two-minute timeout covers the whole read. A large table that takes
                        ' longer ends in a SqlException handled below.
                        .CommandTimeout = 120

                        ' WITH(NOLOCK) reads without taking shared locks. The result can therefore
                        ' include changes from transactions not yet committed, and the read is not
                        ' blocked by concurrent writers.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE WITH(NOLOCK)"


                    End With
                    ' Fill runs the SELECT through the adapter's command. The rows are held in
                    ' memory, and the connection is not needed afterward.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    ' After this handler finishes, control continues to the Return. The caller
                    ' receives a DataSet rather than an exception and has to recognize a failure
                    ' from the DataSet's contents.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Load International Port Code")
                    Else
                        MessageBox.Show("International Port Code - " & mstrErrorMessage, "Load International Port Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Logging happens for every SqlException caught here, whatever the user's
                    ' role.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    ' This Finally guarantees the connection is closed whichever catch ran,
                    ' including the one that rethrows a non-SQL exception.
                    cn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand
                ' The SQLite adapter is wired up the same way as the SQL Server one: it is built
                ' on cmd first, and the command is configured afterward.
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' SQLite takes no NOLOCK table hint, so its query is the plain SELECT, as
                        ' in the MySQL branch.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE"

                    End With
                    ' Fill creates the same single table shape here as on the other providers, so
                    ' callers can read Tables(0) the same way whichever engine is configured.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    ' The SQLite failure message uses the caption "Load International Port Code".
                    ' The method still returns the DataSet afterward.
                    MessageBox.Show("International Port Code - " & ex.Message, "Load International Port Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try

            ' An unknown type skips every query and returns the DataSet created at the start,
            ' which has no table.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The DataSet is returned on every path, and the caller receives the only reference to it.
        Return dsInternationalPort
    End Function

    ''' <summary>
    ''' Works the same way as LoadProxy, except that rows are sorted by Port_Name ascending. The
    ''' sort follows each database's collation for that column, so names that differ only in case or
    ''' accents may sort differently on MySQL, SQL Server and SQLite.
    ''' </summary>
    Public Function LoadProxyByName() As DataSet Implements IInternationalPort.LoadProxyByName

        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsInternationalPort As New DataSet

        Select Case strDBaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New MySqlConnection(strConnString)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' The order is by Port_Name alone, so rows sharing a name have no defined
                        ' order relative to each other.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "ORDER BY Port_Name ASC"

                    End With
                    ' Fill keeps the order in which the server returned the rows, so the
                    ' DataTable's row order matches the ORDER BY.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    ' MySQL failures propagate to the caller, as in LoadProxy.
                    Throw ex
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The NOLOCK hint applies here as in LoadProxy, and the ORDER BY is
                        ' evaluated by the server before any row reaches Fill.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE WITH(NOLOCK) " & _
                                        "ORDER BY Port_Name ASC"

                    End With
                    ' The sorted rows become Tables(0). Nothing in this method re-sorts them on
                    ' the client side.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The same mapped-message lookup as LoadProxy is used. After it, the method
                    ' goes on to return the DataSet.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Load International Port Code")
                    Else
                        MessageBox.Show("International Port Code - " & mstrErrorMessage, "Load International Port Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    ' The connection is closed on every exit path from this branch.
                    cn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The SQLite statement is identical to the MySQL one apart from the
                        ' parameter-free form of both. Sorting here follows SQLite's own collation
                        ' for Port_Name.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "ORDER BY Port_Name ASC"

                    End With
                    ' On success the single table is in name order, matching the other two
                    ' providers' results apart from collation differences.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    ' The SQLite message is shown and logged, and the DataSet is still returned.
                    MessageBox.Show("International Port Code - " & ex.Message, "Load International Port Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case Else
                ' As in LoadProxy, an unknown type returns a DataSet with no table.
                MessageBox.Show("Please check configuration.")
        End Select
        ' The DataSet is returned on every path.
        Return dsInternationalPort

    End Function

    ''' <summary>
    ''' Fetches the row whose Port_Code equals strPortCode and converts it into a
    ''' structInternationalPort. The query runs in one of the three provider branches, each filling
    ''' dsInternationalPort, and the conversion after End Select is shared by all of them. If no row
    ''' matches, an error was handled, or the type is unknown, the structure created at the start is
    ''' returned with no member set by this method.
    ''' </summary>
    Public Function LoadRecord(ByVal strPortCode As String) As structInternationalPort Implements TradEConnectShared.Interfaces.IInternationalPort.LoadRecord
        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The DataSet is local and only feeds the conversion below. It is cleared before
        ' returning.
        Dim dsInternationalPort As New DataSet
        Dim rowInternationalPort As DataRow
        ' This is the value returned on every path. It is filled only when a row was found.
        Dim sInternationalPort As New structInternationalPort

        Select Case strDBaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New MySqlConnection(strConnString)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "WHERE (Port_Code = ?Port_Code)"

                        'Port Code
                        .Parameters.Add("?Port_Code", strPortCode)

                    End With
                    ' On MySQL, any failure in Open or Fill is rethrown. The conversion below is
                    ' then skipped, because the method exits with the exception.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    ' The MySQL path gives no "not found" message. An absent code simply leaves
                    ' the DataSet with an empty table.
                    Throw ex
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The key lookup reads with NOLOCK, so a row inserted by an uncommitted
                        ' transaction can already be returned here.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE WITH(NOLOCK) " & _
                                        "WHERE (Port_Code = @Port_Code)"

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                    End With
                    ' Fill puts the matching rows into Tables(0). When no row matches, that table
                    ' exists but has zero rows.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The error text is looked up as in the other SQL Server handlers. After
                    ' logging, the method continues to the conversion step, which then finds no
                    ' usable row.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Load International Port Code")
                    Else
                        MessageBox.Show("International Port Code - " & mstrErrorMessage, "International Port Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    ' The connection is closed whether the lookup succeeded or not.
                    cn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The SQLite lookup uses the same equality filter, so the same key rules
                        ' apply on every provider.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "WHERE (Port_Code = @Port_Code)"

                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                    End With
                    ' As on SQL Server, a code with no row produces an empty table, not an
                    ' exception.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    ' SQLite errors are shown with the engine's message. Conversion then sees no
                    ' row and returns the unset structure.
                    MessageBox.Show("International Port Code - " & ex.Message, "International Port Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try

            ' With an unknown type, no query runs, and the conversion below is skipped because the
            ' DataSet has no table.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The conversion runs only when Fill produced a table with at least one row. Tables.Count
        ' is tested first because a caught error or Case Else leaves the DataSet with no table,
        ' and AndAlso stops Tables(0) from being evaluated in that case.
        If dsInternationalPort.Tables.Count > 0 AndAlso dsInternationalPort.Tables(0).Rows.Count > 0 Then
            ' Only Rows(0) is used. If several rows share the code, the others are ignored.
            rowInternationalPort = dsInternationalPort.Tables(0).Rows(0)
            ' Convert.ToString turns DBNull into an empty string, so a NULL code or name does not
            ' raise an error here. Trim then removes padding, such as the trailing spaces a
            ' fixed-length character column returns.
            sInternationalPort.PortCode = Convert.ToString(rowInternationalPort.Item("Port_Code")).Trim
            sInternationalPort.PortName = Convert.ToString(rowInternationalPort.Item("Port_Name")).Trim
            ' A NULL flag reads as False, and a stored value goes through Convert.ToBoolean, which
            ' treats zero as False and any other number as True. The 1 and 0 that Save writes
            ' therefore come back as True and False.
            If IsDBNull(rowInternationalPort.Item("PO_Import_Indicator")) Then
                sInternationalPort.POImportIndicator = False
            Else
                sInternationalPort.POImportIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Import_Indicator"))
            End If
            ' The export flag follows the same NULL-to-False rule as the import flag.
            If IsDBNull(rowInternationalPort.Item("PO_Export_Indicator")) Then
                sInternationalPort.POExportIndicator = False
            Else
                sInternationalPort.POExportIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Export_Indicator"))
            End If
            ' Each of the three indicators is read on its own, and nothing here checks that
            ' PO_Both_Indicator agrees with the import and export flags. Whatever combination is
            ' stored comes back unchanged.
            If IsDBNull(rowInternationalPort.Item("PO_Both_Indicator")) Then
                sInternationalPort.POBothIndicator = False
            Else
                sInternationalPort.POBothIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Both_Indicator"))
            End If
            ' The description is trimmed like the code and name, so trailing spaces stored in it
            ' are not returned.
            sInternationalPort.PODescription = Convert.ToString(rowInternationalPort.Item("PO_Description")).Trim
            ' ReleaseNumber, PreviousReleaseNumber and ReferenceID are not trimmed. Any padding
            ' the database returns stays in the structure and is written back as it is by Update.
            sInternationalPort.ReleaseNumber = Convert.ToString(rowInternationalPort.Item("ReleaseNumber"))
            If IsDBNull(rowInternationalPort.Item("ReleaseDate")) Then
                ' A NULL date comes back as CalnoRixConstant.MinDate, the same value Save and
                ' Update write for an unset date. In a loaded record that value, not Nothing,
                ' marks a missing date.
                sInternationalPort.ReleaseDate = CalnoRixConstant.MinDate
            Else
                ' Convert.ToDateTime returns a DateTime value unchanged and converts other types.
                ' A value it cannot convert raises an exception out of this method, because this
                ' part is outside any Try.
                sInternationalPort.ReleaseDate = Convert.ToDateTime(rowInternationalPort.Item("ReleaseDate"))
            End If

            ' A NULL number becomes an empty string through Convert.ToString, so the structure
            ' never carries Nothing for this member when a row was found.
            sInternationalPort.PreviousReleaseNumber = Convert.ToString(rowInternationalPort.Item("PreviousReleaseNumber"))
            ' The previous release date uses the same NULL-to-CalnoRixConstant.MinDate rule as
            ' ReleaseDate.
            If IsDBNull(rowInternationalPort.Item("PreviousReleaseDate")) Then
                sInternationalPort.PreviousReleaseDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.PreviousReleaseDate = Convert.ToDateTime(rowInternationalPort.Item("PreviousReleaseDate"))
            End If


            ' ReferenceID is copied as returned, with NULL becoming an empty string and no
            ' trimming.
            sInternationalPort.ReferenceID = Convert.ToString(rowInternationalPort.Item("ReferenceID"))
            ' EffectiveDate and ExpiryDate are mapped independently. No check relates one to the
            ' other, so the pair is returned exactly as stored.
            If IsDBNull(rowInternationalPort.Item("EffectiveDate")) Then
                sInternationalPort.EffectiveDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.EffectiveDate = Convert.ToDateTime(rowInternationalPort.Item("EffectiveDate"))
            End If

            ' A NULL expiry date is returned as CalnoRixConstant.MinDate, the same marker Save
            ' writes for an unset expiry date.
            If IsDBNull(rowInternationalPort.Item("ExpiryDate")) Then
                sInternationalPort.ExpiryDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.ExpiryDate = Convert.ToDateTime(rowInternationalPort.Item("ExpiryDate"))
            End If

            ' Time_Stamp is written by the save and update methods of this class from
            ' DateTime.Now. A NULL value here also becomes CalnoRixConstant.MinDate.
            If IsDBNull(rowInternationalPort.Item("Time_Stamp")) Then
                sInternationalPort.TimeStamp = CalnoRixConstant.MinDate
            Else
                sInternationalPort.TimeStamp = Convert.ToDateTime(rowInternationalPort.Item("Time_Stamp"))
            End If
            ' The structure holds the values read, not a reference to the row, so releasing the
            ' row here does not affect what is returned.
            rowInternationalPort = Nothing
        End If
        dsInternationalPort = Nothing
        ' The structure is returned whether or not a row was found. Callers can test PortCode,
        ' because a matched row always sets it to a string, even an empty one.
        Return sInternationalPort
    End Function
    ''' <summary>
    ''' Reads one row from the TTEC_INTERNATIONAL_PORT_CODE_TEMP staging table into a
    ''' structInternationalPortTemp, which carries OperationCode on top of the main record's fields.
    ''' Only SQL Server and SQLite have branches, so with MySQL configured the Case Else message is
    ''' shown and an unset structure is returned. The conversion follows LoadRecord field by field.
    ''' </summary>
    Public Function LoadRecordCusCom(ByVal strPortCode As String) As structInternationalPortTemp Implements IInternationalPort.LoadRecordCusCom

        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsInternationalPort As New DataSet
        Dim rowInternationalPort As DataRow
        ' Like LoadRecord's result, this structure is returned unchanged when no staging row is
        ' found.
        Dim sInternationalPort As New structInternationalPortTemp

        ' The MySQL type string matches neither case below and falls through to Case Else.
        Select Case strDBaseType

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' This is the same key lookup as LoadRecord but against the staging table,
                        ' so a code present only in the main table yields no row here.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE_TEMP WITH(NOLOCK) " & _
                                        "WHERE (Port_Code = @Port_Code)"

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                    End With
                    ' Fill leaves an empty Tables(0) when the code is not staged. The conversion
                    ' step then returns the unset structure.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Load International Port Code")
                    Else
                        MessageBox.Show("International Port Code - " & mstrErrorMessage, "International Port Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The SQLite staging lookup matches SQL Server's apart from the NOLOCK
                        ' hint.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE_TEMP " & _
                                        "WHERE (Port_Code = @Port_Code)"

                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                    End With
                    ' Success and "not found" both continue to the shared conversion, which
                    ' decides by row count.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    ' After the message and logging, the method continues and returns the unset
                    ' structure.
                    MessageBox.Show("International Port Code - " & ex.Message, "International Port Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try

            ' An unknown type, which includes MySQL for this method, leaves the DataSet without a
            ' table.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The same guard as in LoadRecord is used: the method converts only when a table with a
        ' first row exists.
        If dsInternationalPort.Tables.Count > 0 AndAlso dsInternationalPort.Tables(0).Rows.Count > 0 Then
            rowInternationalPort = dsInternationalPort.Tables(0).Rows(0)
            ' The name is trimmed like the code, so staged values compare the same way as loaded
            ' main-table values.
            sInternationalPort.PortCode = Convert.ToString(rowInternationalPort.Item("Port_Code")).Trim
            sInternationalPort.PortName = Convert.ToString(rowInternationalPort.Item("Port_Name")).Trim
            If IsDBNull(rowInternationalPort.Item("PO_Import_Indicator")) Then
                sInternationalPort.POImportIndicator = False
            Else
                sInternationalPort.POImportIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Import_Indicator"))
            End If
            If IsDBNull(rowInternationalPort.Item("PO_Export_Indicator")) Then
                sInternationalPort.POExportIndicator = False
            Else
                sInternationalPort.POExportIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Export_Indicator"))
            End If
            If IsDBNull(rowInternationalPort.Item("PO_Both_Indicator")) Then
                sInternationalPort.POBothIndicator = False
            Else
                sInternationalPort.POBothIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Both_Indicator"))
            End If
            ' The NULL and trimming rules from here to ExpiryDate are the same as in LoadRecord,
            ' so a main record and its staged copy convert identically.
            sInternationalPort.PODescription = Convert.ToString(rowInternationalPort.Item("PO_Description")).Trim
            sInternationalPort.ReleaseNumber = Convert.ToString(rowInternationalPort.Item("ReleaseNumber"))
            If IsDBNull(rowInternationalPort.Item("ReleaseDate")) Then
                sInternationalPort.ReleaseDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.ReleaseDate = Convert.ToDateTime(rowInternationalPort.Item("ReleaseDate"))
            End If

            ' NULL release numbers become empty strings, as in LoadRecord.
            sInternationalPort.PreviousReleaseNumber = Convert.ToString(rowInternationalPort.Item("PreviousReleaseNumber"))
            If IsDBNull(rowInternationalPort.Item("PreviousReleaseDate")) Then
                sInternationalPort.PreviousReleaseDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.PreviousReleaseDate = Convert.ToDateTime(rowInternationalPort.Item("PreviousReleaseDate"))
            End If


            sInternationalPort.ReferenceID = Convert.ToString(rowInternationalPort.Item("ReferenceID"))
            If IsDBNull(rowInternationalPort.Item("EffectiveDate")) Then
                sInternationalPort.EffectiveDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.EffectiveDate = Convert.ToDateTime(rowInternationalPort.Item("EffectiveDate"))
            End If

            If IsDBNull(rowInternationalPort.Item("ExpiryDate")) Then
                sInternationalPort.ExpiryDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.ExpiryDate = Convert.ToDateTime(rowInternationalPort.Item("ExpiryDate"))
            End If

            ' OperationCode is copied through Convert.ToString without trimming, so a NULL becomes
            ' an empty string and any stored padding is kept.
            sInternationalPort.OperationCode = Convert.ToString(rowInternationalPort.Item("OperationCode"))

            ' A NULL staging timestamp becomes CalnoRixConstant.MinDate, as in LoadRecord.
            If IsDBNull(rowInternationalPort.Item("Time_Stamp")) Then
                sInternationalPort.TimeStamp = CalnoRixConstant.MinDate
            Else
                sInternationalPort.TimeStamp = Convert.ToDateTime(rowInternationalPort.Item("Time_Stamp"))
            End If
            rowInternationalPort = Nothing
        End If
        dsInternationalPort = Nothing
        ' The staging structure is returned on every path. A found row always sets PortCode.
        Return sInternationalPort
    End Function


    ''' <summary>
    ''' Looks up a port by exact Port_Name instead of by code and converts the first matching row as
    ''' LoadRecord does. Matching is done by the database, so whether case or trailing spaces matter
    ''' depends on the engine and the column's collation. The query has no ORDER BY, so when two
    ''' ports share a name, the row used is whichever the database returns first.
    ''' </summary>
    Public Function LoadRecordByName(ByVal strPortName As String) As structInternationalPort Implements IInternationalPort.LoadRecordByName

        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsInternationalPort As New DataSet
        Dim rowInternationalPort As DataRow
        Dim sInternationalPort As New structInternationalPort

        Select Case strDBaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New MySqlConnection(strConnString)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' The name is matched by equality, not by a pattern, so a partial name
                        ' finds nothing.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "WHERE (Port_Name = ?Port_Name)"

                        'Port Name
                        .Parameters.Add("?Port_Name", strPortName)

                    End With
                    ' MySQL failures are rethrown as in the other MySQL branches.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The name lookup also reads with NOLOCK on SQL Server.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE WITH(NOLOCK) " & _
                                        "WHERE (Port_Name = @Port_Name)"

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", strPortName)

                    End With
                    ' Zero, one or several rows may come back. The conversion below reads only the
                    ' first.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Load International Port Code")
                    Else
                        MessageBox.Show("International Port Code - " & mstrErrorMessage, "Load International Port Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' SQLite compares the name using its own collation for the column.
                        .CommandText = "SELECT * FROM TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "WHERE (Port_Name = @Port_Name)"

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", strPortName)

                    End With
                    ' As with the other providers, an unmatched name produces an empty table.
                    da.Fill(dsInternationalPort)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("International Port Code - " & ex.Message, "Load International Port Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                Finally
                    cn.Close()
                End Try

            ' With an unknown type, the structure is returned unset.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The same table-and-row guard as LoadRecord protects the conversion from an empty result.
        If dsInternationalPort.Tables.Count > 0 AndAlso dsInternationalPort.Tables(0).Rows.Count > 0 Then
            rowInternationalPort = dsInternationalPort.Tables(0).Rows(0)
            ' The code is taken from the matched row, so callers can learn a port's code from its
            ' name through this method.
            sInternationalPort.PortCode = Convert.ToString(rowInternationalPort.Item("Port_Code")).Trim
            sInternationalPort.PortName = Convert.ToString(rowInternationalPort.Item("Port_Name")).Trim
            If IsDBNull(rowInternationalPort.Item("PO_Import_Indicator")) Then
                sInternationalPort.POImportIndicator = False
            Else
                sInternationalPort.POImportIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Import_Indicator"))
            End If
            If IsDBNull(rowInternationalPort.Item("PO_Export_Indicator")) Then
                sInternationalPort.POExportIndicator = False
            Else
                sInternationalPort.POExportIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Export_Indicator"))
            End If
            If IsDBNull(rowInternationalPort.Item("PO_Both_Indicator")) Then
                sInternationalPort.POBothIndicator = False
            Else
                sInternationalPort.POBothIndicator = Convert.ToBoolean(rowInternationalPort.Item("PO_Both_Indicator"))
            End If
            sInternationalPort.PODescription = Convert.ToString(rowInternationalPort.Item("PO_Description")).Trim
            sInternationalPort.ReleaseNumber = Convert.ToString(rowInternationalPort.Item("ReleaseNumber"))
            If IsDBNull(rowInternationalPort.Item("ReleaseDate")) Then
                sInternationalPort.ReleaseDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.ReleaseDate = Convert.ToDateTime(rowInternationalPort.Item("ReleaseDate"))
            End If

            sInternationalPort.PreviousReleaseNumber = Convert.ToString(rowInternationalPort.Item("PreviousReleaseNumber"))
            If IsDBNull(rowInternationalPort.Item("PreviousReleaseDate")) Then
                sInternationalPort.PreviousReleaseDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.PreviousReleaseDate = Convert.ToDateTime(rowInternationalPort.Item("PreviousReleaseDate"))
            End If


            sInternationalPort.ReferenceID = Convert.ToString(rowInternationalPort.Item("ReferenceID"))
            If IsDBNull(rowInternationalPort.Item("EffectiveDate")) Then
                sInternationalPort.EffectiveDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.EffectiveDate = Convert.ToDateTime(rowInternationalPort.Item("EffectiveDate"))
            End If

            If IsDBNull(rowInternationalPort.Item("ExpiryDate")) Then
                sInternationalPort.ExpiryDate = CalnoRixConstant.MinDate
            Else
                sInternationalPort.ExpiryDate = Convert.ToDateTime(rowInternationalPort.Item("ExpiryDate"))
            End If

            sInternationalPort.TimeStamp = Convert.ToDateTime(rowInternationalPort.Item("Time_Stamp"))
            rowInternationalPort = Nothing
        End If
        dsInternationalPort = Nothing
        ' The structure is returned whether or not a name matched.
        Return sInternationalPort
    End Function

    ''' <summary>
    ''' Inserts a new row into the main table from sInternationalPort and hands the code back
    ''' through strPortCode. The structure is first copied into this instance's public fields, and
    ''' the statements bind those fields, not the structure. Time_Stamp is set to the local
    ''' DateTime.Now at insertion in every branch, and the structure's TimeStamp is ignored.
    ''' </summary>
    Public Sub Save(ByVal sInternationalPort As structInternationalPort, ByRef strPortCode As String) Implements TradEConnectShared.Interfaces.IInternationalPort.Save
        ' The provider is chosen once per call, before any field is copied.
        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        ' strPortCode is ByRef and is overwritten with the structure's code before anything runs,
        ' so the caller sees it even when the insert then fails. The statements bind this
        ' argument, which holds the same value as PortCode.
        strPortCode = sInternationalPort.PortCode
        ' These assignments leave the instance holding the values of the last save, which is what
        ' GetBusinessRules evaluates afterward.
        PortCode = sInternationalPort.PortCode
        PortName = sInternationalPort.PortName
        POImportIndicator = sInternationalPort.POImportIndicator
        POExportIndicator = sInternationalPort.POExportIndicator
        POBothIndicator = sInternationalPort.POBothIndicator
        PODescription = sInternationalPort.PODescription
        ReleaseNumber = sInternationalPort.ReleaseNumber
        ReleaseDate = sInternationalPort.ReleaseDate
        PreviousReleaseNumber = sInternationalPort.PreviousReleaseNumber
        PreviousReleaseDate = sInternationalPort.PreviousReleaseDate
        ReferenceID = sInternationalPort.ReferenceID
        EffectiveDate = sInternationalPort.EffectiveDate
        ' TimeStamp and OperationCode are not copied here. The inserted timestamp comes from
        ' DateTime.Now, and OperationCode exists only in the staging table.
        ExpiryDate = sInternationalPort.ExpiryDate

        ' Each branch below builds its own INSERT, and the column sets differ between MySQL and
        ' the other two providers.
        Select Case strDBaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New MySqlConnection(strConnString)
                ' The MySQL branch sets no CommandTimeout, so the provider's default applies.
                Dim cmd As New MySqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' On MySQL only these seven columns are inserted. The release numbers,
                        ' reference ID and the effective and expiry dates are not set by this
                        ' statement. LoadRecord reads any NULL date in those columns as
                        ' CalnoRixConstant.MinDate.
                        .CommandText = "INSERT INTO TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "(" & _
                                            " Port_Code, " & _
                                            "Port_Name, " & _
                                            "PO_Import_Indicator, " & _
                                            "PO_Export_Indicator, " & _
                                            "PO_Both_Indicator, " & _
                                            "PO_Description, " & _
                                            "Time_Stamp" & _
                                        ") " & _
                                        "VALUES " & _
                                        "(" & _
                                            " ?Port_Code, " & _
                                            "?Port_Name, " & _
                                            "?PO_Import_Indicator, " & _
                                            "?PO_Export_Indicator, " & _
                                            "?PO_Both_Indicator, " & _
                                            "?PO_Description, " & _
                                            "?Time_Stamp" & _
                                        ")"
                        'Port Code
                        .Parameters.Add("?Port_Code", strPortCode)

                        'Port Name
                        .Parameters.Add("?Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            ' Each Boolean is stored as the integer 1 or 0. LoadRecord reads them
                            ' back through Convert.ToBoolean.
                            .Parameters.Add("?PO_Import_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.Add("?PO_Export_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            ' The three flags are written independently, so Save stores whatever
                            ' combination the structure holds.
                            .Parameters.Add("?PO_Both_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.Add("?PO_Description", PODescription)

                        'Time Stamp
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        ' ExecuteNonQuery raises an error if the database rejects the row, for
                        ' example on a duplicate Port_Code where that column is a key. In this
                        ' MySQL branch, that exception reaches the caller.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    ' The MySQL insert error is rethrown without a message box, so a MySQL caller
                    ' reports duplicates itself.
                    Throw ex
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' The SQL Server branch writes fourteen columns, including the release, reference and
            ' date columns that the MySQL branch leaves out.
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' The insert gets the same two-minute timeout as the reads.
                        .CommandTimeout = 120

                        ' Parameters are bound by name, so adding @Time_Stamp last while it is the
                        ' seventh column does no harm. Adding or removing a column needs matching
                        ' edits in the column list, the VALUES list and the Parameters calls.
                        .CommandText = "INSERT INTO TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "(" & _
                                            " Port_Code, " & _
                                            "Port_Name, " & _
                                            "PO_Import_Indicator, " & _
                                            "PO_Export_Indicator, " & _
                                            "PO_Both_Indicator, " & _
                                            "PO_Description, " & _
                                            "Time_Stamp ," & _
                                            "ReleaseNumber, " & _
                                            "ReleaseDate, " & _
                                            "PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate, " & _
                                            "ReferenceID," & _
                                            "EffectiveDate," & _
                                            "ExpiryDate" & _
                                        ") " & _
                                        "VALUES " & _
                                        "(" & _
                                            " @Port_Code, " & _
                                            "@Port_Name, " & _
                                            "@PO_Import_Indicator, " & _
                                            "@PO_Export_Indicator, " & _
                                            "@PO_Both_Indicator, " & _
                                            "@PO_Description, " & _
                                            "@Time_Stamp, " & _
                                            "@ReleaseNumber, " & _
                                            "@ReleaseDate, " & _
                                            "@PreviousReleaseNumber, " & _
                                            "@PreviousReleaseDate, " & _
                                            "@ReferenceID," & _
                                            "@EffectiveDate," & _
                                            "@ExpiryDate" & _
                                        ")"
                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            ' AddWithValue infers an integer type from 1 or 0, and the column
                            ' stores that number.
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing = True Or ReleaseDate = CalnoRixConstant.MinDate = True Then
                            ' Nothing for a DateTime is 1 January of year 1. SqlClient sends a
                            ' DateTime parameter as SQL Server datetime, which cannot hold
                            ' that date, so an unset date is sent as CalnoRixConstant.MinDate
                            ' instead. That is also the value the load methods return for a
                            ' NULL date.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            ' Convert.ToDateTime leaves a DateTime unchanged here, so any date
                            ' other than the two marker values is sent exactly as given.
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing = True Or PreviousReleaseDate = CalnoRixConstant.MinDate = True Then
                            ' This condition is read as ((PreviousReleaseDate = Nothing) =
                            ' True) Or ((PreviousReleaseDate = CalnoRixConstant.MinDate) = True).
                            ' The "= True" parts do not change the result, and both tests lead
                            ' to the same value being sent.
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            ' A real previous release date is sent unchanged, as for ReleaseDate.
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing = True Or EffectiveDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            ' EffectiveDate uses the same two-marker test as the other dates, so a
                            ' date equal to CalnoRixConstant.MinDate is indistinguishable from an
                            ' unset one once stored.
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing = True Or ExpiryDate = CalnoRixConstant.MinDate = True Then
                            ' For example, a struct created with New and never given an
                            ' ExpiryDate holds #1/1/0001#. @ExpiryDate is then sent as
                            ' CalnoRixConstant.MinDate.
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' Named binding lets @Time_Stamp be added last. The statement runs with
                        ' all fourteen values in place.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    ' The connection is closed only on the success path of this branch.
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Save International Port Code")
                    Else
                        MessageBox.Show(strPortCode & "  has already been added. Please use different International Port Code.", "Save International Port Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' The SQLite insert writes the same fourteen columns with the same marker rule for
            ' dates.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The column list matches the SQL Server statement, so both providers need
                        ' the same table shape.
                        .CommandText = "INSERT INTO TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "(" & _
                                            " Port_Code, " & _
                                            "Port_Name, " & _
                                            "PO_Import_Indicator, " & _
                                            "PO_Export_Indicator, " & _
                                            "PO_Both_Indicator, " & _
                                            "PO_Description, " & _
                                            "Time_Stamp ," & _
                                            "ReleaseNumber, " & _
                                            "ReleaseDate, " & _
                                            "PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate, " & _
                                            "ReferenceID," & _
                                            "EffectiveDate," & _
                                            "ExpiryDate" & _
                                        ") " & _
                                        "VALUES " & _
                                        "(" & _
                                            " @Port_Code, " & _
                                            "@Port_Name, " & _
                                            "@PO_Import_Indicator, " & _
                                            "@PO_Export_Indicator, " & _
                                            "@PO_Both_Indicator, " & _
                                            "@PO_Description, " & _
                                            "@Time_Stamp, " & _
                                            "@ReleaseNumber, " & _
                                            "@ReleaseDate, " & _
                                            "@PreviousReleaseNumber, " & _
                                            "@PreviousReleaseDate, " & _
                                            "@ReferenceID," & _
                                            "@EffectiveDate," & _
                                            "@ExpiryDate" & _
                                        ")"
                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            ' SQLite stores the 1 or 0 as an integer, and LoadRecord converts it
                            ' back the same way.
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing = True Or ReleaseDate = CalnoRixConstant.MinDate = True Then
                            ' The SQLite branch uses the same rule as SQL Server. Nothing and
                            ' CalnoRixConstant.MinDate both become CalnoRixConstant.MinDate, so both
                            ' providers store the same marker for a missing date.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            ' A real release date is passed to SQLite unchanged.
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing = True Or PreviousReleaseDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing = True Or EffectiveDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing = True Or ExpiryDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' The statement runs once, and the affected-row count is not checked.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show(strPortCode & "  has already been added. Please use different International Port Code.", "Save International Port Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try
            ' With an unknown type, nothing is inserted, but strPortCode has already been set from
            ' the structure.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Inserts a row into the TTEC_INTERNATIONAL_PORT_CODE_TEMP staging table with the same columns
    ''' as Save plus OperationCode, for SQL Server and SQLite only. Like Save, it first sets
    ''' strPortCode and copies the structure into the public fields, OperationCode included, and
    ''' stamps Time_Stamp with DateTime.Now. With MySQL configured, it shows the Case Else message
    ''' and inserts nothing.
    ''' </summary>
    Public Sub SaveCusCom(ByVal sInternationalPort As structInternationalPortTemp, ByRef strPortCode As String) Implements IInternationalPort.SaveCusCom

        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The ByRef code is set before any database work, as in Save.
        strPortCode = sInternationalPort.PortCode
        PortCode = sInternationalPort.PortCode
        PortName = sInternationalPort.PortName
        POImportIndicator = sInternationalPort.POImportIndicator
        POExportIndicator = sInternationalPort.POExportIndicator
        POBothIndicator = sInternationalPort.POBothIndicator
        PODescription = sInternationalPort.PODescription
        ReleaseNumber = sInternationalPort.ReleaseNumber
        ReleaseDate = sInternationalPort.ReleaseDate
        PreviousReleaseNumber = sInternationalPort.PreviousReleaseNumber
        PreviousReleaseDate = sInternationalPort.PreviousReleaseDate
        ReferenceID = sInternationalPort.ReferenceID
        EffectiveDate = sInternationalPort.EffectiveDate
        ExpiryDate = sInternationalPort.ExpiryDate
        ' OperationCode is the one extra field the staging methods copy. Save and Update never
        ' assign it, so after them it keeps whatever an earlier CusCom call left.
        OperationCode = sInternationalPort.OperationCode


        ' Only two providers are handled, so MySQL reaches Case Else.
        Select Case strDBaseType

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The staging insert writes fifteen columns, with OperationCode last. The
                        ' column list, the VALUES list and the parameters must stay in step.
                        .CommandText = "INSERT INTO TTEC_INTERNATIONAL_PORT_CODE_TEMP " & _
                                        "(" & _
                                            " Port_Code, " & _
                                            "Port_Name, " & _
                                            "PO_Import_Indicator, " & _
                                            "PO_Export_Indicator, " & _
                                            "PO_Both_Indicator, " & _
                                            "PO_Description, " & _
                                            "Time_Stamp ," & _
                                            "ReleaseNumber, " & _
                                            "ReleaseDate, " & _
                                            "PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate, " & _
                                            "ReferenceID," & _
                                            "EffectiveDate," & _
                                            "ExpiryDate," & _
                                            "OperationCode" & _
                                        ") " & _
                                        "VALUES " & _
                                        "(" & _
                                            " @Port_Code, " & _
                                            "@Port_Name, " & _
                                            "@PO_Import_Indicator, " & _
                                            "@PO_Export_Indicator, " & _
                                            "@PO_Both_Indicator, " & _
                                            "@PO_Description, " & _
                                            "@Time_Stamp, " & _
                                            "@ReleaseNumber, " & _
                                            "@ReleaseDate, " & _
                                            "@PreviousReleaseNumber, " & _
                                            "@PreviousReleaseDate, " & _
                                            "@ReferenceID," & _
                                            "@EffectiveDate," & _
                                            "@ExpiryDate," & _
                                            "@OperationCode" & _
                                        ")"
                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            ' The flags are stored as 1 or 0, as in the main table, so
                            ' LoadRecordCusCom converts them the same way.
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing Then
                            ' Only an unset date (year 1) is replaced here. A date already
                            ' equal to CalnoRixConstant.MinDate takes the Else branch and is
                            ' written unchanged, so the stored value is the same either way.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing Then
                            ' Only an unset previous release date is replaced. Any other value is
                            ' written as given.
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing Then
                            ' The effective date follows the same staging rule: an unset date
                            ' becomes CalnoRixConstant.MinDate, and any other value passes
                            ' unchanged.
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing Then
                            ' The expiry date follows the same staging rule as the other dates.
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'OperationCode
                        .Parameters.AddWithValue("@OperationCode", OperationCode)

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' The row is inserted with all fifteen values bound by name.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' The SQLite staging insert mirrors the SQL Server one column for column.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The same fifteen columns are used as in the SQL Server staging insert,
                        ' so both engines need the same staging table shape.
                        .CommandText = "INSERT INTO TTEC_INTERNATIONAL_PORT_CODE_TEMP " & _
                                        "(" & _
                                            " Port_Code, " & _
                                            "Port_Name, " & _
                                            "PO_Import_Indicator, " & _
                                            "PO_Export_Indicator, " & _
                                            "PO_Both_Indicator, " & _
                                            "PO_Description, " & _
                                            "Time_Stamp ," & _
                                            "ReleaseNumber, " & _
                                            "ReleaseDate, " & _
                                            "PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate, " & _
                                            "ReferenceID," & _
                                            "EffectiveDate," & _
                                            "ExpiryDate," & _
                                            "OperationCode" & _
                                        ") " & _
                                        "VALUES " & _
                                        "(" & _
                                            " @Port_Code, " & _
                                            "@Port_Name, " & _
                                            "@PO_Import_Indicator, " & _
                                            "@PO_Export_Indicator, " & _
                                            "@PO_Both_Indicator, " & _
                                            "@PO_Description, " & _
                                            "@Time_Stamp, " & _
                                            "@ReleaseNumber, " & _
                                            "@ReleaseDate, " & _
                                            "@PreviousReleaseNumber, " & _
                                            "@PreviousReleaseDate, " & _
                                            "@ReferenceID," & _
                                            "@EffectiveDate," & _
                                            "@ExpiryDate," & _
                                            "@OperationCode" & _
                                        ")"
                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing Then
                            ' Only an unset date is replaced by CalnoRixConstant.MinDate here,
                            ' matching the SQL Server staging branch.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'OperationCode
                        .Parameters.AddWithValue("@OperationCode", OperationCode)

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        ' The staging row is inserted with the timestamp taken from DateTime.Now.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                Catch ex As Exception
                End Try
            ' With an unknown type, nothing is staged, though strPortCode and the fields were
            ' already set.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Rewrites the main-table row identified by strPortCode with the values from
    ''' sInternationalPort. strPortCode is only read here: the WHERE clause uses it, while the
    ''' structure's PortCode is copied into the field and never sent. Port_Code itself is never in
    ''' the SET list, so a code cannot be changed through this method. Time_Stamp is set to
    ''' DateTime.Now on each update.
    ''' </summary>
    Public Sub Update(ByVal sInternationalPort As structInternationalPort, ByRef strPortCode As String) Implements TradEConnectShared.Interfaces.IInternationalPort.Update

        ' The provider is chosen per call, as in the other methods.
        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The structure is copied into the fields the statement binds. The caller's strPortCode,
        ' not this PortCode, selects the row.
        PortCode = sInternationalPort.PortCode
        PortName = sInternationalPort.PortName
        POImportIndicator = sInternationalPort.POImportIndicator
        POExportIndicator = sInternationalPort.POExportIndicator
        POBothIndicator = sInternationalPort.POBothIndicator
        PODescription = sInternationalPort.PODescription
        ReleaseNumber = sInternationalPort.ReleaseNumber
        ReleaseDate = sInternationalPort.ReleaseDate
        PreviousReleaseNumber = sInternationalPort.PreviousReleaseNumber
        PreviousReleaseDate = sInternationalPort.PreviousReleaseDate
        ReferenceID = sInternationalPort.ReferenceID
        EffectiveDate = sInternationalPort.EffectiveDate
        ExpiryDate = sInternationalPort.ExpiryDate

        Select Case strDBaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New MySqlConnection(strConnString)
                Dim cmd As New MySqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' The MySQL update sets only the six columns its insert writes, so
                        ' release, reference and date columns on MySQL keep their stored values.
                        .CommandText = "UPDATE TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "SET " & _
                                            "Port_Name = ?Port_Name, " & _
                                            "PO_Import_Indicator = ?PO_Import_Indicator, " & _
                                            "PO_Export_Indicator = ?PO_Export_Indicator, " & _
                                            "PO_Both_Indicator = ?PO_Both_Indicator, " & _
                                            "PO_Description = ?PO_Description, " & _
                                            "Time_Stamp = ?Time_Stamp " & _
                                        "WHERE " & _
                                        "(Port_Code = ?Port_Code)"

                        'Port Name
                        .Parameters.Add("?Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            ' The flags are written as 1 or 0, matching what Save inserted.
                            .Parameters.Add("?PO_Import_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.Add("?PO_Export_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.Add("?PO_Both_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.Add("?PO_Description", PODescription)

                        'Time Stamp
                        .Parameters.Add("?Time_Stamp", DateTime.Now)

                        'Port Code
                        .Parameters.Add("?Port_Code", strPortCode)

                        ' The affected-row count is discarded. An update for a code with no row
                        ' changes nothing and raises no error.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    ' As elsewhere on MySQL, the exception is passed to the caller without a
                    ' message.
                    Throw ex
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' The SQL Server update binds thirteen SET values plus the key.
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The SQL Server update rewrites every column except Port_Code, so
                        ' fields left unset in the struct overwrite the stored values with
                        ' their defaults or CalnoRixConstant.MinDate.
                        .CommandText = "UPDATE TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "SET " & _
                                            "Port_Name = @Port_Name, " & _
                                            "PO_Import_Indicator = @PO_Import_Indicator, " & _
                                            "PO_Export_Indicator = @PO_Export_Indicator, " & _
                                            "PO_Both_Indicator = @PO_Both_Indicator, " & _
                                            "PO_Description = @PO_Description, " & _
                                            "Time_Stamp = @Time_Stamp, " & _
                                            "ReleaseNumber = @ReleaseNumber, " & _
                                            "ReleaseDate = @ReleaseDate, " & _
                                            "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                            "ReferenceID = @ReferenceID, " & _
                                            "EffectiveDate = @EffectiveDate, " & _
                                            "ExpiryDate = @ExpiryDate " & _
                                        "WHERE " & _
                                        "(Port_Code = @Port_Code)"

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            ' The flag encoding matches Save, so a record loaded and saved back
                            ' keeps the same stored numbers.
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing = True Or ReleaseDate = CalnoRixConstant.MinDate = True Then
                            ' A date that LoadRecord turned from NULL into
                            ' CalnoRixConstant.MinDate is written back as that value. After an
                            ' update through this branch the column holds
                            ' CalnoRixConstant.MinDate rather than NULL.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            ' A real release date is sent unchanged.
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing = True Or PreviousReleaseDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            ' A previous release date of CalnoRixConstant.MinDate and an unset one
                            ' are written identically.
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing = True Or EffectiveDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing = True Or ExpiryDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        ' The update runs once. A missing row leaves the table unchanged without
                        ' any report.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    ' The connection is closed after a successful update. Errors are handled by
                    ' the catch that follows.
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The error number is mapped through CalnoRixError. An empty result shows the
                    ' generic message. The exception is logged and not rethrown, so Update
                    ' returns normally.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("International Port Code - Database SQL General Error.  Error has been logged.", "Update International Port Code")
                    Else
                        MessageBox.Show("International Port Code - " & mstrErrorMessage, "Update International Port Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' The SQLite update writes the same columns and applies the same date rule as SQL
            ' Server.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' Port_Code is excluded from SET here too, so the row's key stays as it
                        ' was.
                        .CommandText = "UPDATE TTEC_INTERNATIONAL_PORT_CODE " & _
                                        "SET " & _
                                            "Port_Name = @Port_Name, " & _
                                            "PO_Import_Indicator = @PO_Import_Indicator, " & _
                                            "PO_Export_Indicator = @PO_Export_Indicator, " & _
                                            "PO_Both_Indicator = @PO_Both_Indicator, " & _
                                            "PO_Description = @PO_Description, " & _
                                            "Time_Stamp = @Time_Stamp, " & _
                                            "ReleaseNumber = @ReleaseNumber, " & _
                                            "ReleaseDate = @ReleaseDate, " & _
                                            "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                            "ReferenceID = @ReferenceID, " & _
                                            "EffectiveDate = @EffectiveDate, " & _
                                            "ExpiryDate = @ExpiryDate " & _
                                        "WHERE " & _
                                        "(Port_Code = @Port_Code)"

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing = True Or ReleaseDate = CalnoRixConstant.MinDate = True Then
                            ' As on SQL Server, a CalnoRixConstant.MinDate loaded in place of a
                            ' NULL is written back as CalnoRixConstant.MinDate.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            ' A real release date is passed to SQLite unchanged.
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing = True Or PreviousReleaseDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing = True Or EffectiveDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing = True Or ExpiryDate = CalnoRixConstant.MinDate = True Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        ' As on SQL Server, the number of updated rows is not checked.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    ' The SQLite failure is shown with the engine's message, logged, and then
                    ' Update returns normally.
                    MessageBox.Show("International Port Code - " & ex.Message, "Update International Port Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    'Unhandled Exceptions 
                    Throw ex
                End Try

            ' With an unknown type, nothing is updated, although the public fields have already
            ' taken the new values.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Updates the staging-table row keyed by strPortCode, including OperationCode, for SQL Server
    ''' and SQLite only. Date handling follows SaveCusCom and replaces only unset dates, so staged
    ''' rows follow one date rule from insert to update. As in Update, Port_Code is not in the SET
    ''' list, and the structure's PortCode is not sent.
    ''' </summary>
    Public Sub UpdateCusCom(ByVal sInternationalPort As structInternationalPortTemp, ByRef strPortCode As String) Implements IInternationalPort.UpdateCusCom

        Dim strDBaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The fields are copied first, including OperationCode, which the SET list writes back.
        PortCode = sInternationalPort.PortCode
        PortName = sInternationalPort.PortName
        POImportIndicator = sInternationalPort.POImportIndicator
        POExportIndicator = sInternationalPort.POExportIndicator
        POBothIndicator = sInternationalPort.POBothIndicator
        PODescription = sInternationalPort.PODescription
        ReleaseNumber = sInternationalPort.ReleaseNumber
        ReleaseDate = sInternationalPort.ReleaseDate
        PreviousReleaseNumber = sInternationalPort.PreviousReleaseNumber
        PreviousReleaseDate = sInternationalPort.PreviousReleaseDate
        ReferenceID = sInternationalPort.ReferenceID
        EffectiveDate = sInternationalPort.EffectiveDate
        ExpiryDate = sInternationalPort.ExpiryDate
        ' After this line, the instance's OperationCode is the staged value, and it stays so until
        ' another CusCom call.
        OperationCode = sInternationalPort.OperationCode

        ' MySQL has no branch here and falls through to Case Else.
        Select Case strDBaseType

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' Fifteen columns are set, OperationCode among them, and the row is
                        ' matched by the caller's strPortCode.
                        .CommandText = "UPDATE TTEC_INTERNATIONAL_PORT_CODE_TEMP " & _
                                        "SET " & _
                                            "Port_Name = @Port_Name, " & _
                                            "PO_Import_Indicator = @PO_Import_Indicator, " & _
                                            "PO_Export_Indicator = @PO_Export_Indicator, " & _
                                            "PO_Both_Indicator = @PO_Both_Indicator, " & _
                                            "PO_Description = @PO_Description, " & _
                                            "Time_Stamp = @Time_Stamp, " & _
                                            "ReleaseNumber = @ReleaseNumber, " & _
                                            "ReleaseDate = @ReleaseDate, " & _
                                            "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                            "ReferenceID = @ReferenceID, " & _
                                            "EffectiveDate = @EffectiveDate, " & _
                                            "ExpiryDate = @ExpiryDate, " & _
                                            "OperationCode = @OperationCode " & _
                                        "WHERE " & _
                                        "(Port_Code = @Port_Code)"

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing Then
                            ' In the staging table only an unset date (year 1) is replaced by
                            ' CalnoRixConstant.MinDate. Any other date, including
                            ' CalnoRixConstant.MinDate itself, is written as given.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            ' A date that is already set, including CalnoRixConstant.MinDate, is
                            ' written unchanged.
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'OperationCode
                        .Parameters.AddWithValue("@OperationCode", OperationCode)

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        ' The staged row is updated in place. A code with no staged row changes
                        ' nothing.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                Catch ex As Exception
                End Try
            ' The SQLite staging update mirrors the SQL Server statement column for column.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBaseType, "")
                Dim cn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' The statement matches the SQL Server one apart from the absence of any
                        ' timeout-related difference. The key again comes from strPortCode.
                        .CommandText = "UPDATE TTEC_INTERNATIONAL_PORT_CODE_TEMP " & _
                                        "SET " & _
                                            "Port_Name = @Port_Name, " & _
                                            "PO_Import_Indicator = @PO_Import_Indicator, " & _
                                            "PO_Export_Indicator = @PO_Export_Indicator, " & _
                                            "PO_Both_Indicator = @PO_Both_Indicator, " & _
                                            "PO_Description = @PO_Description, " & _
                                            "Time_Stamp = @Time_Stamp, " & _
                                            "ReleaseNumber = @ReleaseNumber, " & _
                                            "ReleaseDate = @ReleaseDate, " & _
                                            "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                            "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                            "ReferenceID = @ReferenceID, " & _
                                            "EffectiveDate = @EffectiveDate, " & _
                                            "ExpiryDate = @ExpiryDate, " & _
                                            "OperationCode = @OperationCode " & _
                                        "WHERE " & _
                                        "(Port_Code = @Port_Code)"

                        'Port Name
                        .Parameters.AddWithValue("@Port_Name", PortName)

                        'PO Import Indicator
                        If POImportIndicator Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        'PO Export Indicator
                        If POExportIndicator Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        'PO Both Indicator
                        If POBothIndicator Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        'PO Description
                        .Parameters.AddWithValue("@PO_Description", PODescription)

                        'ReleaseNumber
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        'ReleaseDate
                        If ReleaseDate = Nothing Then
                            ' Only an unset date is replaced here, matching the SQL Server staging
                            ' branch.
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        'PreviousReleaseNumber
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        'PreviousReleaseDate
                        If PreviousReleaseDate = Nothing Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        'ReferenceID
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        'EffectiveDate
                        If EffectiveDate = Nothing Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        'ExpiryDate
                        If ExpiryDate = Nothing Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        'OperationCode
                        .Parameters.AddWithValue("@OperationCode", OperationCode)

                        'Time Stamp
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        'Port Code
                        .Parameters.AddWithValue("@Port_Code", strPortCode)

                        ' The update runs once, and the affected-row count is not checked.
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                Catch ex As Exception
                End Try
            ' With an unknown type, no staging row is updated, though the fields already hold the
            ' new values.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
End Class
