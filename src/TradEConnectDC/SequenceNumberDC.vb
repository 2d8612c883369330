' Reads and writes per-company sequence-range rows in TTEC_SEQUENCE_NUMBER through whichever of
' MySQL, SQL Server Express or SQLite is configured, with each method branching on the provider
' name into its own command text and parameter prefix. The load methods return a DataSet, or, for
' one company and range type, a filled structSequenceNumber. Save and Update first copy a struct
' into the public fields, then bind those fields by name and turn the MinDate sentinel into NULL,
' which LoadRecord maps back on the way out. UpdateDataset is a separate write path that sends the
' edited and new rows of a caller's DataSet through command-builder statements inside one
' transaction. Outside UpdateDataset, MySQL provider errors reach the caller, whereas SQL Server
' Express and SQLite provider errors are shown in a dialog, logged and swallowed; UpdateDataset
' catches failures inside its Try and reports them through its Boolean result and message
' argument.
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports TradEConnectShared.Interfaces
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

''' <summary>
''' Data access for TTEC_SEQUENCE_NUMBER. For permits, warehouse receipts, warehouse releases,
''' freight quotations and freight bookings, each row holds a start, an end, a current sequence and
''' a date. LoadRecord and Update address a row by company CR number together with sequence range
''' type. Every method reads the database type from CalnoRixRegReader on each call and opens its own
''' connection, so a configuration change takes effect on the next call. Inheriting
''' MarshalByRefObject lets callers in another application domain use an instance by reference.
''' </summary>
Public Class SequenceNumberDC
    Inherits MarshalByRefObject
    Implements ISequenceNumber

    ''' <summary>
    ''' Holds the mapped text of the last SQL Server Express error, or the provider text of a SQLite
    ''' error in UpdateDataset. Each handler resets and refills it before use.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' These attributes are the rules Validation.GetBusinessRules checks. CompanyCRNumber and
    ''' SequenceRangeType must be present and non-empty, up to 20 and 10 characters.
    ''' </summary>
    <NotEmpty(), NotNull(), DisplayName("Company CR Number"), MaxLength(20)> Public CompanyCRNumber As String
    <NotEmpty(), DisplayName("Sequence Range Type"), MaxLength(10), NotNull()> Public SequenceRangeType As String
    ''' <summary>
    ''' The integer fields carry MaxLength(4). The date fields have no rule, and
    ''' CalnoRixConstant.MinDate in them means "no date" to Save and Update.
    ''' </summary>
    <MaxLength(4), DisplayName("Permit Start Sequence")> Public PermitStartSequence As Integer
    <MaxLength(4), DisplayName("Permit End Sequence")> Public PermitEndSequence As Integer
    <DisplayName("Permit Sequence"), MaxLength(4)> Public PermitSequence As Integer
    ''' <summary>
    ''' The date beside each current sequence is stored independently of the three integers. Nothing
    ''' in this class changes it when a sequence value changes, so callers decide which date goes
    ''' with each value.
    ''' </summary>
    <DisplayName("Permit Sequence Date")> Public PermitSequenceDate As Date
    ''' <summary>
    ''' Each of the five ranges repeats the same quartet of start, end, current value and date.
    ''' Adding a range means new fields here, plus matching entries in both struct copy blocks,
    ''' every INSERT and UPDATE text, every parameter list and the LoadRecord mapping.
    ''' </summary>
    <MaxLength(4), DisplayName("Warehouse Receive Start Sequence")> Public WarehouseReceiveStartSequence As Integer
    <MaxLength(4), DisplayName("Warehouse Receive End Sequence")> Public WarehouseReceiveEndSequence As Integer
    <MaxLength(4), DisplayName("Warehouse Receive Sequence")> Public WarehouseReceiveSequence As Integer
    <DisplayName("Warehouse Receive Sequence Date")> Public WarehouseReceiveSequenceDate As Date
    <MaxLength(4), DisplayName("Warehouse Release Start Sequence")> Public WarehouseReleaseStartSequence As Integer
    <MaxLength(4), DisplayName("Warehouse Release End Sequence")> Public WarehouseReleaseEndSequence As Integer
    <MaxLength(4), DisplayName("Warehouse Release Sequence")> Public WarehouseReleaseSequence As Integer
    <DisplayName("Warehouse Release Sequence Date")> Public WarehouseReleaseSequenceDate As Date
    <DisplayName("Freight Quotation Start Sequence"), MaxLength(4)> Public FreightQuotationStartSequence As Integer
    <DisplayName("Freight Quotation End Sequence"), MaxLength(4)> Public FreightQuotationEndSequence As Integer
    <MaxLength(4), DisplayName("Freight Quotation Sequence")> Public FreightQuotationSequence As Integer
    <DisplayName("Freight Quotation Sequence Date")> Public FreightQuotationSequenceDate As Date
    <DisplayName("Freight Booking Start Sequence"), MaxLength(4)> Public FreightBookingStartSequence As Integer
    <MaxLength(4), DisplayName("Freight Booking End Sequence")> Public FreightBookingEndSequence As Integer
    <MaxLength(4), DisplayName("Freight Booking Sequence")> Public FreightBookingSequence As Integer
    <DisplayName("Freight Booking Sequence Date")> Public FreightBookingSequenceDate As Date
    ''' <summary>
    ''' Save and Update copy this from the struct but always store the current time instead.
    ''' </summary>
    <DisplayName("Time Stamp")> Public TimeStamp As Date

    ''' <summary>
    ''' Checks the current field values against their attributes. Save and Update do not call this
    ''' themselves, so callers must run it before saving if the rules are to apply.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements ISequenceNumber.GetBusinessRules
        ' The result is handed straight back. No method of this class looks at it, so a failing
        ' rule never blocks a write by itself. The values checked are whatever the public fields
        ' hold at the moment of the call.
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns every row of the table, for all companies, in the first table of a new DataSet. On
    ''' SQL Server Express and SQLite a database error is shown and logged, then the DataSet is
    ''' returned as it stands. MySQL errors are rethrown to the caller.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements ISequenceNumber.LoadProxy
        ' The returned string must equal one of the literal Case labels below before any database
        ' work happens. Any other value, including an empty one, falls to Case Else.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The DataSet is created before the dispatch, so every path returns a DataSet object
        ' rather than Nothing, including an error or an unknown type.
        Dim dsSequenceNumber As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                ' Every call in this class passes an empty second argument here, so only the
                ' database type varies the connection string requested.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdSelect As New MySqlCommand
                ' The adapter is bound to the command while the command is still empty. Fill later
                ' uses whatever text, connection and timeout the command holds at the moment it
                ' runs.
                Dim adpSequenceNumber As New MySqlDataAdapter(cmdSelect)

                Try
                    ' Opening explicitly means Fill finds the connection already open and leaves
                    ' it open, which is why Close follows Fill and is called again in Finally. A
                    ' connection failure throws here, before any table exists in the DataSet.
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        ' SELECT * ties the returned columns to the table definition, so callers
                        ' that read columns by name, as LoadRecord does, see any schema change
                        ' directly.
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER"
                    End With
                    ' Fill adds a table named Table with one DataRow per stored row. When the
                    ' table holds no rows, the DataTable still appears, with its columns and zero
                    ' rows.
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    ' Setting the local to Nothing only drops the reference and does not dispose
                    ' the command. Calling Close here and again in Finally does no harm, because
                    ' Close on a connection that is already closed does nothing.
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    ' In this method, MySQL provider errors get no dialog and no logging. The
                    ' exception goes to the caller after Finally closes the connection.
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                Finally
                    ' Finally closes the connection whether Fill succeeded, a handler swallowed
                    ' the error, or an exception is leaving the method.
                    cnnSequenceNumber.Close()
                End Try
            ' SQL Server Express is chosen by the exact text SQLEXPRESS, the same string that each
            ' of its handlers passes to CalnoRixError.GetXMLMessage.
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdSelect As New SqlCommand
                Dim adpSequenceNumber As New SqlDataAdapter(cmdSelect)

                Try
                    ' SqlConnection.Open reports an unreachable or refusing server as a
                    ' SqlException. Connection failures therefore take the same dialog-and-log
                    ' path as query errors, and the method still returns normally.
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        ' SQL Server Express and SQLite commands wait up to 120 seconds. The MySQL
                        ' branches leave the provider's default timeout.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets the read go past rows locked by open writes, at the
                        ' cost of possibly returning uncommitted values.
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WITH(NOLOCK)"
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    ' Cleared first so a failed lookup cannot leave the text of an earlier error.
                    mstrErrorMessage = ""

                    ' The SQL Server error number selects a message text. An empty or blank result
                    ' means no text is mapped, and the generic message is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so the logging calls below run only after the
                        ' user dismisses this dialog.
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Load Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Load Sequence Number")
                    End If
                    ' The extra LogNoPrompt entry is written only for users in the local
                    ' Administrators role. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ' Once it is logged, the exception is dropped and execution continues after
                    ' the Select Case, returning the DataSet in whatever state Fill left it.
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            ' The SQLite query has no table hint, since WITH(NOLOCK) is SQL Server syntax.
            ' Otherwise it is the same text as the MySQL query.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdSelect As New SQLiteCommand
                Dim adpSequenceNumber As New SQLiteDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER"
                    End With
                    ' If Fill throws, the DataSet may hold no table at all. Code that reads
                    ' Tables(0) from this method's result needs to check Tables.Count first.
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    ' SQLite has no mapped messages, so the provider's own text is shown before
                    ' logging.
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Load Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ' After logging, SQLite errors are swallowed just like SQL Server Express
                    ' errors, leaving the caller with a DataSet that may be empty.
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case Else
                ' An unrecognised database type shows this message and returns the empty DataSet
                ' without opening any connection. The recognised values are "MySQL", "SQLEXPRESS"
                ' and "SQLite".
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsSequenceNumber
    End Function

    ''' <summary>
    ''' Returns all range rows of one company. The filter is an exact match on Company_CR_Number,
    ''' and an unknown number gives an empty table rather than an error.
    ''' </summary>
    Public Function LoadProxyByCRNumber(ByVal strCompanyCRNumber As String) As DataSet Implements ISequenceNumber.LoadProxyByCRNumber
        ' The provider dispatch is the same as in LoadProxy, with one equality filter on
        ' Company_CR_Number added. The argument is bound as a parameter and passed as given,
        ' without trimming.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsSequenceNumber As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdSelect As New MySqlCommand
                Dim adpSequenceNumber As New MySqlDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = ?Company_CR_Number)"
                        .Parameters.Add("@Company_CR_Number", strCompanyCRNumber)
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    ' On MySQL, the caller can tell a failed load from a company with no rows,
                    ' because the error reaches the caller instead of an empty DataSet.
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdSelect As New SqlCommand
                Dim adpSequenceNumber As New SqlDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' The NOLOCK read applies here as in LoadProxy, so the filtered rows may
                        ' include uncommitted values.
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WITH(NOLOCK) WHERE (Company_CR_Number = @Company_CR_Number)"
                        ' AddWithValue infers the parameter type from the .NET String, which
                        ' SqlClient sends as nvarchar sized from the value.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With
                    ' A table with zero rows is the normal result for a company that has no range
                    ' rows yet.
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Load Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Load Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ' After the Load dialog and the logging, the method falls through and returns
                    ' the DataSet as Fill left it, the same outcome as in LoadProxy.
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdSelect As New SQLiteCommand
                Dim adpSequenceNumber As New SQLiteDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number)"
                        ' The SQLite provider matches this @-prefixed name to the placeholder of
                        ' the same name in the command text.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    ' The error is shown and logged and the empty DataSet is returned. A caller
                    ' cannot distinguish a failure from a company with no rows.
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Load Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ' The dialog and log entries are followed by a normal return, as on SQL Server
                    ' Express.
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsSequenceNumber
    End Function

    ''' <summary>
    ''' Removes the rows that match both the company CR number and the account number. Zero matching
    ''' rows is not an error, and nothing reports how many rows were removed.
    ''' </summary>
    Public Sub Delete(ByVal strCompanyCRNumber As String, ByVal strAccountNumber As String) Implements ISequenceNumber.Delete
        ' Rows are matched here by company CR number and account number, whereas LoadRecord and
        ' Update match by company and range type. This class keeps no account number field, so the
        ' value comes only from the argument.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                ' No adapter is created because the statement returns no rows; ExecuteNonQuery
                ' runs it directly.
                Dim cmdDelete As New MySqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = ?Company_CR_Number AND Account_Number = ?Account_Number)"
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                        .Parameters.Add("?Account_Number", strAccountNumber)
                        ' No transaction is opened, so under MySQL's default autocommit the
                        ' deletion is final once this call returns.
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdDelete As New SqlCommand

                Try
                    ' A connection failure throws SqlException from Open and reaches the handler
                    ' below. An unreachable server therefore produces a dialog and a log entry,
                    ' not an exception for the caller.
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' Both conditions must match. A company's rows with another account number
                        ' are kept.
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number AND Account_Number = @Account_Number)"
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .Parameters.AddWithValue("@Account_Number", strAccountNumber)
                        ' With no explicit transaction, SQL Server commits this single statement
                        ' on its own as soon as it completes.
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Delete Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Delete Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ' A failed delete is shown and logged, not thrown, so the caller continues as
                    ' if it succeeded.
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    ' Exceptions of any type other than SqlException still reach the caller.
                    Throw excp
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdDelete As New SQLiteCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number AND Account_Number = @Account_Number)"
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .Parameters.AddWithValue("@Account_Number", strAccountNumber)
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Delete Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ' The SQLite delete follows the same swallow-and-log rule. The Sub returns
                    ' normally after a failure, and the single failed statement leaves the rows as
                    ' they were.
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                End Try
            Case Else
                ' With an unknown database type nothing is deleted, and this dialog is the only
                ' signal. The Sub still returns normally.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Removes every range row of one company, whatever its range type or account number.
    ''' </summary>
    Public Sub DeleteAll(ByVal strCompanyCRNumber As String) Implements ISequenceNumber.DeleteAll
        ' Both DeleteAll overloads implement ISequenceNumber.DeleteAll. Visual Basic picks this
        ' one when a CR number is supplied and the parameterless one otherwise.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdDelete As New MySqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = ?Company_CR_Number)"
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                        ' The count of removed rows is discarded, so removing a company's whole
                        ' set of range rows and removing nothing look the same to the caller.
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdDelete As New SqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number)"
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Delete All Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Delete All Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ' A failed DeleteAll on SQL Server Express leaves every row of the company in
                    ' place, shows the dialog and returns normally.
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdDelete As New SQLiteCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' Only the company filter limits this delete. An empty or unmatched number
                        ' removes nothing.
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number)"
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Delete All Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Removes every row in the table, for all companies, with no filter.
    ''' </summary>
    Public Sub DeleteAll() Implements ISequenceNumber.DeleteAll
        ' This overload takes no argument to narrow the delete. Callers that mean to clear one
        ' company must use the overload that takes a CR number.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdDelete As New MySqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        ' No WHERE clause: this clears the whole table in one statement.
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER"
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdDelete As New SqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER"
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Delete All Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Delete All Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdDelete As New SQLiteCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdDelete
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_SEQUENCE_NUMBER"
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Delete All Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                End Try
            Case Else
                ' For an unknown type the table is left untouched, and only this dialog reports
                ' it.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the row for one company and range type as a struct. When no row matches, the freshly
    ''' constructed structSequenceNumber comes back unchanged, so callers must not treat its values
    ''' as a stored record.
    ''' </summary>
    Public Function LoadRecord(ByVal strCompanyCRNumber As String, ByVal strSequenceRangeType As String) As TradEConnectShared.Structures.structSequenceNumber Implements TradEConnectShared.Interfaces.ISequenceNumber.LoadRecord
        ' Unlike the other methods, this Select Case has no Case Else. An unrecognised database
        ' type shows no dialog and returns the default struct.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsSequenceNumber As New DataSet
        Dim returnValue As New structSequenceNumber

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdSelect As New MySqlCommand
                Dim adpSequenceNumber As New MySqlDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        ' Both key columns must match. Example: a company with rows for two range
                        ' types gets back only the row whose Sequence_Range_Type equals the
                        ' argument. A company known only under other range types gets no row.
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = ?Company_CR_Number AND Sequence_Range_Type = ?Sequence_Range_Type)"
                        ' Connector/NET binds these by name, so the order of the two Add calls
                        ' need not follow the order in the WHERE clause.
                        .Parameters.Add("?Sequence_Range_Type", strSequenceRangeType)
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    ' MySQL errors leave the method here, so on MySQL a missing row and a failed
                    ' query can be told apart: only the failed query throws.
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdSelect As New SqlCommand
                Dim adpSequenceNumber As New SqlDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The load does not wait
                        ' on open writes, but it can return values from a transaction that is
                        ' later rolled back.
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WITH(NOLOCK) WHERE (Company_CR_Number = @Company_CR_Number AND Sequence_Range_Type = @Sequence_Range_Type)"
                        ' SqlClient also binds by name, so the range type can be added before the
                        ' company number even though the WHERE clause lists them the other way
                        ' round.
                        .Parameters.AddWithValue("@Sequence_Range_Type", strSequenceRangeType)
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With
                    ' When Fill succeeds with no match, the table exists with zero rows. The test
                    ' after the Select Case treats that the same as a missing table.
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Load Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Load Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ' After this logging, execution continues to the mapping below, which finds no
                    ' table or no rows and returns the default struct.
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdSelect As New SQLiteCommand
                Dim adpSequenceNumber As New SQLiteDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number AND Sequence_Range_Type = @Sequence_Range_Type)"
                        .Parameters.AddWithValue("@Sequence_Range_Type", strSequenceRangeType)
                        ' The SQLite provider also matches these by name, so the order of the two
                        ' calls does not matter here either.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Load Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
        End Select

        ' Only the first row is read. If more than one row shares the company and range type, the
        ' rest are ignored.
        If dsSequenceNumber.Tables.Count > 0 AndAlso dsSequenceNumber.Tables(0).Rows.Count > 0 Then
            ' Item looks columns up by name, so a column missing from the result raises an
            ' ArgumentException here. This happens outside any Try, so it reaches the caller even
            ' on SQL Server Express and SQLite.
            With dsSequenceNumber.Tables(0).Rows(0)
                ' Text columns are trimmed, so trailing spaces stored in the database never reach
                ' the struct.
                returnValue.CompanyCRNumber = Convert.ToString(.Item("Company_CR_Number")).Trim
                ' Convert.ToString turns DBNull into an empty string, so a NULL key column arrives
                ' in the struct as an empty string rather than Nothing.
                returnValue.SequenceRangeType = Convert.ToString(.Item("Sequence_Range_Type")).Trim
                ' The sequence columns must not be NULL, because Convert.ToInt32 throws on DBNull.
                ' Only the date columns have an explicit NULL check.
                returnValue.PermitStartSequence = Convert.ToInt32(.Item("Permit_Start_Sequence"))
                ' Example: a stored permit range with start 1, end 500 and current 37 arrives as
                ' exactly those three integers. Nothing here checks that the current value lies
                ' between start and end.
                returnValue.PermitEndSequence = Convert.ToInt32(.Item("Permit_End_Sequence"))
                returnValue.PermitSequence = Convert.ToInt32(.Item("Permit_Sequence"))
                ' A NULL date becomes CalnoRixConstant.MinDate, the same value Save and Update write
                ' back as NULL.
                If IsDBNull(.Item("Permit_Sequence_Date")) Then
                    returnValue.PermitSequenceDate = CalnoRixConstant.MinDate
                Else
                    returnValue.PermitSequenceDate = Convert.ToDateTime(.Item("Permit_Sequence_Date"))
                End If
                ' The warehouse receipt, warehouse release, freight quotation and freight booking
                ' ranges repeat the permit pattern column for column. A NULL in any of their
                ' integer columns throws here just as it would for the permit columns.
                returnValue.WarehouseReceiveStartSequence = Convert.ToInt32(.Item("Warehouse_Receive_Start_Sequence"))
                returnValue.WarehouseReceiveEndSequence = Convert.ToInt32(.Item("Warehouse_Receive_End_Sequence"))
                returnValue.WarehouseReceiveSequence = Convert.ToInt32(.Item("Warehouse_Receive_Sequence"))
                If IsDBNull(.Item("Warehouse_Receive_Sequence_Date")) Then
                    returnValue.WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate
                Else
                    returnValue.WarehouseReceiveSequenceDate = Convert.ToDateTime(.Item("Warehouse_Receive_Sequence_Date"))
                End If
                returnValue.WarehouseReleaseStartSequence = Convert.ToInt32(.Item("Warehouse_Release_Start_Sequence"))
                returnValue.WarehouseReleaseEndSequence = Convert.ToInt32(.Item("Warehouse_Release_End_Sequence"))
                returnValue.WarehouseReleaseSequence = Convert.ToInt32(.Item("Warehouse_Release_Sequence"))
                If IsDBNull(.Item("Warehouse_Release_Sequence_Date")) Then
                    returnValue.WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate
                Else
                    returnValue.WarehouseReleaseSequenceDate = Convert.ToDateTime(.Item("Warehouse_Release_Sequence_Date"))
                End If
                returnValue.FreightQuotationStartSequence = Convert.ToInt32(.Item("Freight_Quotation_Start_Sequence"))
                returnValue.FreightQuotationEndSequence = Convert.ToInt32(.Item("Freight_Quotation_End_Sequence"))
                returnValue.FreightQuotationSequence = Convert.ToInt32(.Item("Freight_Quotation_Sequence"))
                If IsDBNull(.Item("Freight_Quotation_Sequence_Date")) Then
                    returnValue.FreightQuotationSequenceDate = CalnoRixConstant.MinDate
                Else
                    returnValue.FreightQuotationSequenceDate = Convert.ToDateTime(.Item("Freight_Quotation_Sequence_Date"))
                End If
                returnValue.FreightBookingStartSequence = Convert.ToInt32(.Item("Freight_Booking_Start_Sequence"))
                returnValue.FreightBookingEndSequence = Convert.ToInt32(.Item("Freight_Booking_End_Sequence"))
                returnValue.FreightBookingSequence = Convert.ToInt32(.Item("Freight_Booking_Sequence"))
                If IsDBNull(.Item("Freight_Booking_Sequence_Date")) Then
                    returnValue.FreightBookingSequenceDate = CalnoRixConstant.MinDate
                Else
                    returnValue.FreightBookingSequenceDate = Convert.ToDateTime(.Item("Freight_Booking_Sequence_Date"))
                End If
                ' A NULL Time_Stamp also becomes MinDate, although Save and Update always write
                ' the current time here.
                If IsDBNull(.Item("Time_Stamp")) Then
                    returnValue.TimeStamp = CalnoRixConstant.MinDate
                Else
                    ' The value read back is whatever time Save or Update last wrote, which is the
                    ' local clock of the machine that ran that call.
                    returnValue.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ' The DataSet is only used to build the struct and is not returned.
        dsSequenceNumber = Nothing
        ' A default struct comes back both when no row matched and when a SQL Server Express or
        ' SQLite error was swallowed above. The returned value alone cannot separate the two
        ' cases.
        Return returnValue
    End Function

    ''' <summary>
    ''' Loads the same rows as LoadProxyByCRNumber: every range row of one company. An unmatched
    ''' number returns an empty table, not an error.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String) As DataSet Implements TradEConnectShared.Interfaces.ISequenceNumber.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsSequenceNumber As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdSelect As New MySqlCommand
                Dim adpSequenceNumber As New MySqlDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = ?Company_CR_Number)"
                        .Parameters.Add("?Company_CR_Number", strCRNumber)
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdSelect As New SqlCommand
                Dim adpSequenceNumber As New SqlDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' The SQL Server Express read uses NOLOCK, like the other loads in this
                        ' class.
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WITH(NOLOCK) WHERE (Company_CR_Number = @Company_CR_Number)"
                        .Parameters.AddWithValue("@Company_CR_Number", strCRNumber)
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Load Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Load Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdSelect As New SQLiteCommand
                Dim adpSequenceNumber As New SQLiteDataAdapter(cmdSelect)

                Try
                    cnnSequenceNumber.Open()
                    With cmdSelect
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number)"
                        .Parameters.AddWithValue("@Company_CR_Number", strCRNumber)
                    End With
                    adpSequenceNumber.Fill(dsSequenceNumber)
                    cmdSelect = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Load Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case Else
                ' An unknown database type returns an empty DataSet after the message.
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsSequenceNumber
    End Function


    ''' <summary>
    ''' Inserts one new row from the struct. Nothing here checks for an existing row with the same
    ''' company and range type, so whether a duplicate is rejected depends on the table's keys. On
    ''' SQL Server Express and SQLite a database error is shown and logged, not thrown, so the
    ''' caller cannot tell from the call that the insert failed.
    ''' </summary>
    Public Sub Save(ByVal sSequenceNumber As TradEConnectShared.Structures.structSequenceNumber) Implements TradEConnectShared.Interfaces.ISequenceNumber.Save
        ' The database type is read before the struct is copied. The copy still happens on every
        ' path, including an unknown type that inserts nothing.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The struct is copied into the public fields first, so GetBusinessRules afterwards
        ' reflects what this call tried to insert.
        CompanyCRNumber = sSequenceNumber.CompanyCRNumber
        SequenceRangeType = sSequenceNumber.SequenceRangeType
        PermitStartSequence = sSequenceNumber.PermitStartSequence
        PermitEndSequence = sSequenceNumber.PermitEndSequence
        PermitSequence = sSequenceNumber.PermitSequence
        PermitSequenceDate = sSequenceNumber.PermitSequenceDate
        WarehouseReceiveStartSequence = sSequenceNumber.WarehouseReceiveStartSequence
        WarehouseReceiveEndSequence = sSequenceNumber.WarehouseReceiveEndSequence
        WarehouseReceiveSequence = sSequenceNumber.WarehouseReceiveSequence
        WarehouseReceiveSequenceDate = sSequenceNumber.WarehouseReceiveSequenceDate
        WarehouseReleaseStartSequence = sSequenceNumber.WarehouseReleaseStartSequence
        WarehouseReleaseEndSequence = sSequenceNumber.WarehouseReleaseEndSequence
        WarehouseReleaseSequence = sSequenceNumber.WarehouseReleaseSequence
        WarehouseReleaseSequenceDate = sSequenceNumber.WarehouseReleaseSequenceDate
        FreightQuotationStartSequence = sSequenceNumber.FreightQuotationStartSequence
        FreightQuotationEndSequence = sSequenceNumber.FreightQuotationEndSequence
        FreightQuotationSequence = sSequenceNumber.FreightQuotationSequence
        FreightQuotationSequenceDate = sSequenceNumber.FreightQuotationSequenceDate
        FreightBookingStartSequence = sSequenceNumber.FreightBookingStartSequence
        FreightBookingEndSequence = sSequenceNumber.FreightBookingEndSequence
        FreightBookingSequence = sSequenceNumber.FreightBookingSequence
        FreightBookingSequenceDate = sSequenceNumber.FreightBookingSequenceDate
        TimeStamp = sSequenceNumber.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdInsert As New MySqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdInsert
                        .Connection = cnnSequenceNumber
                        ' Twenty-three columns are listed by name: the two key columns, four for
                        ' each of the five ranges, and Time_Stamp. This list only has to agree
                        ' with the VALUES list, not with the physical column order of the table.
                        .CommandText = "INSERT INTO TTEC_SEQUENCE_NUMBER ( " & _
                        "Company_CR_Number, " & _
                        "Sequence_Range_Type, " & _
                        "Permit_Start_Sequence, " & _
                        "Permit_End_Sequence, " & _
                        "Permit_Sequence, " & _
                        "Permit_Sequence_Date, " & _
                        "Warehouse_Receive_Start_Sequence, " & _
                        "Warehouse_Receive_End_Sequence, " & _
                        "Warehouse_Receive_Sequence, " & _
                        "Warehouse_Receive_Sequence_Date, " & _
                        "Warehouse_Release_Start_Sequence, " & _
                        "Warehouse_Release_End_Sequence, " & _
                        "Warehouse_Release_Sequence, " & _
                        "Warehouse_Release_Sequence_Date, " & _
                        "Freight_Quotation_Start_Sequence, " & _
                        "Freight_Quotation_End_Sequence, " & _
                        "Freight_Quotation_Sequence, " & _
                        "Freight_Quotation_Sequence_Date, " & _
                        "Freight_Booking_Start_Sequence, " & _
                        "Freight_Booking_End_Sequence, " & _
                        "Freight_Booking_Sequence, " & _
                        "Freight_Booking_Sequence_Date, " & _
                        "Time_Stamp) " & _
                        "VALUES ( " & _
                        "?Company_CR_Number, " & _
                        "?Sequence_Range_Type, " & _
                        "?Permit_Start_Sequence, " & _
                        "?Permit_End_Sequence, " & _
                        "?Permit_Sequence, " & _
                        "?Permit_Sequence_Date, " & _
                        "?Warehouse_Receive_Start_Sequence, " & _
                        "?Warehouse_Receive_End_Sequence, " & _
                        "?Warehouse_Receive_Sequence, " & _
                        "?Warehouse_Receive_Sequence_Date, " & _
                        "?Warehouse_Release_Start_Sequence, " & _
                        "?Warehouse_Release_End_Sequence, " & _
                        "?Warehouse_Release_Sequence, " & _
                        "?Warehouse_Release_Sequence_Date, " & _
                        "?Freight_Quotation_Start_Sequence, " & _
                        "?Freight_Quotation_End_Sequence, " & _
                        "?Freight_Quotation_Sequence, " & _
                        "?Freight_Quotation_Sequence_Date, " & _
                        "?Freight_Booking_Start_Sequence, " & _
                        "?Freight_Booking_End_Sequence, " & _
                        "?Freight_Booking_Sequence, " & _
                        "?Freight_Booking_Sequence_Date, " & _
                        "?Time_Stamp)"
                        ' Parameter names match the "?" placeholders in the column list above.
                        ' Adding a column means adding it to the column list, the VALUES list and
                        ' here, in all three branches.
                        .Parameters.Add("?Company_CR_Number", CompanyCRNumber)
                        .Parameters.Add("?Sequence_Range_Type", SequenceRangeType)
                        ' Integer values are bound exactly as given, so a range the caller never
                        ' filled is stored as 0 for start, end and current value.
                        .Parameters.Add("?Permit_Start_Sequence", PermitStartSequence)
                        .Parameters.Add("?Permit_End_Sequence", PermitEndSequence)
                        .Parameters.Add("?Permit_Sequence", PermitSequence)
                        ' A date equal to CalnoRixConstant.MinDate is written as NULL. LoadRecord
                        ' maps NULL back to MinDate.
                        If PermitSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Permit_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Permit_Sequence_Date", PermitSequenceDate)
                        End If
                        .Parameters.Add("?Warehouse_Receive_Start_Sequence", WarehouseReceiveStartSequence)
                        .Parameters.Add("?Warehouse_Receive_End_Sequence", WarehouseReceiveEndSequence)
                        .Parameters.Add("?Warehouse_Receive_Sequence", WarehouseReceiveSequence)
                        If WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Warehouse_Receive_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Warehouse_Receive_Sequence_Date", WarehouseReceiveSequenceDate)
                        End If
                        .Parameters.Add("?Warehouse_Release_Start_Sequence", WarehouseReleaseStartSequence)
                        .Parameters.Add("?Warehouse_Release_End_Sequence", WarehouseReleaseEndSequence)
                        .Parameters.Add("?Warehouse_Release_Sequence", WarehouseReleaseSequence)
                        If WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Warehouse_Release_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Warehouse_Release_Sequence_Date", WarehouseReleaseSequenceDate)
                        End If
                        .Parameters.Add("?Freight_Quotation_Start_Sequence", FreightQuotationStartSequence)
                        .Parameters.Add("?Freight_Quotation_End_Sequence", FreightQuotationEndSequence)
                        .Parameters.Add("?Freight_Quotation_Sequence", FreightQuotationSequence)
                        If FreightQuotationSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Freight_Quotation_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Freight_Quotation_Sequence_Date", FreightQuotationSequenceDate)
                        End If
                        .Parameters.Add("?Freight_Booking_Start_Sequence", FreightBookingStartSequence)
                        .Parameters.Add("?Freight_Booking_End_Sequence", FreightBookingEndSequence)
                        .Parameters.Add("?Freight_Booking_Sequence", FreightBookingSequence)
                        If FreightBookingSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Freight_Booking_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Freight_Booking_Sequence_Date", FreightBookingSequenceDate)
                        End If

                        ' Time_Stamp is always the current local time. The TimeStamp copied from
                        ' the struct is not stored.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' If the table rejects the row, for instance through a key or NOT NULL
                        ' constraint, a MySqlException is raised here, and the handler below
                        ' passes it to the caller.
                        .ExecuteNonQuery()
                    End With
                    cmdInsert = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdInsert As New SqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdInsert
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' This text mirrors the MySQL insert column for column, with @
                        ' placeholders in place of ?.
                        .CommandText = "INSERT INTO TTEC_SEQUENCE_NUMBER ( " & _
                            "Company_CR_Number, " & _
                            "Sequence_Range_Type, " & _
                            "Permit_Start_Sequence, " & _
                            "Permit_End_Sequence, " & _
                            "Permit_Sequence, " & _
                            "Permit_Sequence_Date, " & _
                            "Warehouse_Receive_Start_Sequence, " & _
                            "Warehouse_Receive_End_Sequence, " & _
                            "Warehouse_Receive_Sequence, " & _
                            "Warehouse_Receive_Sequence_Date, " & _
                            "Warehouse_Release_Start_Sequence, " & _
                            "Warehouse_Release_End_Sequence, " & _
                            "Warehouse_Release_Sequence, " & _
                            "Warehouse_Release_Sequence_Date, " & _
                            "Freight_Quotation_Start_Sequence, " & _
                            "Freight_Quotation_End_Sequence, " & _
                            "Freight_Quotation_Sequence, " & _
                            "Freight_Quotation_Sequence_Date, " & _
                            "Freight_Booking_Start_Sequence, " & _
                            "Freight_Booking_End_Sequence, " & _
                            "Freight_Booking_Sequence, " & _
                            "Freight_Booking_Sequence_Date, " & _
                            "Time_Stamp) " & _
                            "VALUES ( " & _
                            "@Company_CR_Number, " & _
                            "@Sequence_Range_Type, " & _
                            "@Permit_Start_Sequence, " & _
                            "@Permit_End_Sequence, " & _
                            "@Permit_Sequence, " & _
                            "@Permit_Sequence_Date, " & _
                            "@Warehouse_Receive_Start_Sequence, " & _
                            "@Warehouse_Receive_End_Sequence, " & _
                            "@Warehouse_Receive_Sequence, " & _
                            "@Warehouse_Receive_Sequence_Date, " & _
                            "@Warehouse_Release_Start_Sequence, " & _
                            "@Warehouse_Release_End_Sequence, " & _
                            "@Warehouse_Release_Sequence, " & _
                            "@Warehouse_Release_Sequence_Date, " & _
                            "@Freight_Quotation_Start_Sequence, " & _
                            "@Freight_Quotation_End_Sequence, " & _
                            "@Freight_Quotation_Sequence, " & _
                            "@Freight_Quotation_Sequence_Date, " & _
                            "@Freight_Booking_Start_Sequence, " & _
                            "@Freight_Booking_End_Sequence, " & _
                            "@Freight_Booking_Sequence, " & _
                            "@Freight_Booking_Sequence_Date, " & _
                            "@Time_Stamp)"
                        ' Names must match the "@" placeholders above. This branch and the SQLite
                        ' branch carry the same column list as the MySQL branch.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Sequence_Range_Type", SequenceRangeType)
                        .Parameters.AddWithValue("@Permit_Start_Sequence", PermitStartSequence)
                        .Parameters.AddWithValue("@Permit_End_Sequence", PermitEndSequence)
                        .Parameters.AddWithValue("@Permit_Sequence", PermitSequence)
                        ' Date equality is exact to the tick. A date even one second after MinDate
                        ' is written as a real value; only MinDate itself becomes NULL.
                        If PermitSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Permit_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Permit_Sequence_Date", PermitSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Receive_Start_Sequence", WarehouseReceiveStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_End_Sequence", WarehouseReceiveEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_Sequence", WarehouseReceiveSequence)
                        If WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", WarehouseReceiveSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Release_Start_Sequence", WarehouseReleaseStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_End_Sequence", WarehouseReleaseEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_Sequence", WarehouseReleaseSequence)
                        If WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", WarehouseReleaseSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Quotation_Start_Sequence", FreightQuotationStartSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_End_Sequence", FreightQuotationEndSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_Sequence", FreightQuotationSequence)
                        If FreightQuotationSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", FreightQuotationSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Booking_Start_Sequence", FreightBookingStartSequence)
                        .Parameters.AddWithValue("@Freight_Booking_End_Sequence", FreightBookingEndSequence)
                        .Parameters.AddWithValue("@Freight_Booking_Sequence", FreightBookingSequence)
                        If FreightBookingSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", FreightBookingSequenceDate)
                        End If

                        ' The stored time is taken at the call, not from the struct.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' A SQL Server error from the insert, such as a constraint violation,
                        ' carries a Number that the handler below looks up for display text.
                        .ExecuteNonQuery()
                    End With
                    cmdInsert = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Load Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Save Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ' After logging, Save returns normally. The public fields still hold the
                    ' values that failed to insert, so a following GetBusinessRules checks those
                    ' values.
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdInsert As New SQLiteCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdInsert
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_SEQUENCE_NUMBER ( " & _
                            "Company_CR_Number, " & _
                            "Sequence_Range_Type, " & _
                            "Permit_Start_Sequence, " & _
                            "Permit_End_Sequence, " & _
                            "Permit_Sequence, " & _
                            "Permit_Sequence_Date, " & _
                            "Warehouse_Receive_Start_Sequence, " & _
                            "Warehouse_Receive_End_Sequence, " & _
                            "Warehouse_Receive_Sequence, " & _
                            "Warehouse_Receive_Sequence_Date, " & _
                            "Warehouse_Release_Start_Sequence, " & _
                            "Warehouse_Release_End_Sequence, " & _
                            "Warehouse_Release_Sequence, " & _
                            "Warehouse_Release_Sequence_Date, " & _
                            "Freight_Quotation_Start_Sequence, " & _
                            "Freight_Quotation_End_Sequence, " & _
                            "Freight_Quotation_Sequence, " & _
                            "Freight_Quotation_Sequence_Date, " & _
                            "Freight_Booking_Start_Sequence, " & _
                            "Freight_Booking_End_Sequence, " & _
                            "Freight_Booking_Sequence, " & _
                            "Freight_Booking_Sequence_Date, " & _
                            "Time_Stamp) " & _
                            "VALUES ( " & _
                            "@Company_CR_Number, " & _
                            "@Sequence_Range_Type, " & _
                            "@Permit_Start_Sequence, " & _
                            "@Permit_End_Sequence, " & _
                            "@Permit_Sequence, " & _
                            "@Permit_Sequence_Date, " & _
                            "@Warehouse_Receive_Start_Sequence, " & _
                            "@Warehouse_Receive_End_Sequence, " & _
                            "@Warehouse_Receive_Sequence, " & _
                            "@Warehouse_Receive_Sequence_Date, " & _
                            "@Warehouse_Release_Start_Sequence, " & _
                            "@Warehouse_Release_End_Sequence, " & _
                            "@Warehouse_Release_Sequence, " & _
                            "@Warehouse_Release_Sequence_Date, " & _
                            "@Freight_Quotation_Start_Sequence, " & _
                            "@Freight_Quotation_End_Sequence, " & _
                            "@Freight_Quotation_Sequence, " & _
                            "@Freight_Quotation_Sequence_Date, " & _
                            "@Freight_Booking_Start_Sequence, " & _
                            "@Freight_Booking_End_Sequence, " & _
                            "@Freight_Booking_Sequence, " & _
                            "@Freight_Booking_Sequence_Date, " & _
                            "@Time_Stamp)"
                        ' The SQLite insert binds by name, as SQL Server Express does. A new
                        ' column must be added here as well as in the other two branches.
                        .Parameters.AddWithValue("@Company_CR_Number", CompanyCRNumber)
                        .Parameters.AddWithValue("@Sequence_Range_Type", SequenceRangeType)
                        .Parameters.AddWithValue("@Permit_Start_Sequence", PermitStartSequence)
                        .Parameters.AddWithValue("@Permit_End_Sequence", PermitEndSequence)
                        .Parameters.AddWithValue("@Permit_Sequence", PermitSequence)
                        If PermitSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Permit_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Permit_Sequence_Date", PermitSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Receive_Start_Sequence", WarehouseReceiveStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_End_Sequence", WarehouseReceiveEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_Sequence", WarehouseReceiveSequence)
                        If WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", WarehouseReceiveSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Release_Start_Sequence", WarehouseReleaseStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_End_Sequence", WarehouseReleaseEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_Sequence", WarehouseReleaseSequence)
                        If WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", WarehouseReleaseSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Quotation_Start_Sequence", FreightQuotationStartSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_End_Sequence", FreightQuotationEndSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_Sequence", FreightQuotationSequence)
                        If FreightQuotationSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", FreightQuotationSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Booking_Start_Sequence", FreightBookingStartSequence)
                        .Parameters.AddWithValue("@Freight_Booking_End_Sequence", FreightBookingEndSequence)
                        .Parameters.AddWithValue("@Freight_Booking_Sequence", FreightBookingSequence)
                        If FreightBookingSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", FreightBookingSequenceDate)
                        End If

                        ' As in the other branches, the insert time replaces the struct's
                        ' TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' A constraint failure on SQLite raises SQLiteException here, and it goes
                        ' to the handler below rather than to the caller.
                        .ExecuteNonQuery()
                    End With
                    cmdInsert = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    ' The provider's own error text is shown. The failure is logged and swallowed,
                    ' so Save returns normally.
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Save Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case Else
                ' With an unknown type nothing is inserted, although the public fields were
                ' already replaced from the struct at the top of the method.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Writes a struct over the row found by strCompanyCRNumber and strSequenceRangeType. The key
    ''' columns are not in the SET list, so the struct's own CompanyCRNumber and SequenceRangeType
    ''' never change the stored key. A key that matches no row updates nothing and raises no error.
    ''' </summary>
    Public Sub Update(ByVal sSequenceNumber As TradEConnectShared.Structures.structSequenceNumber, ByRef strCompanyCRNumber As String, ByRef strSequenceRangeType As String) Implements TradEConnectShared.Interfaces.ISequenceNumber.Update
        ' strCompanyCRNumber and strSequenceRangeType are declared ByRef but are only read. The
        ' method never assigns them, so the caller's variables are unchanged afterwards.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Copying into the public fields lets GetBusinessRules check the values of the last Save
        ' or Update. Concurrent calls on one instance overwrite each other's fields.
        CompanyCRNumber = sSequenceNumber.CompanyCRNumber
        SequenceRangeType = sSequenceNumber.SequenceRangeType
        PermitStartSequence = sSequenceNumber.PermitStartSequence
        PermitEndSequence = sSequenceNumber.PermitEndSequence
        PermitSequence = sSequenceNumber.PermitSequence
        PermitSequenceDate = sSequenceNumber.PermitSequenceDate
        WarehouseReceiveStartSequence = sSequenceNumber.WarehouseReceiveStartSequence
        WarehouseReceiveEndSequence = sSequenceNumber.WarehouseReceiveEndSequence
        WarehouseReceiveSequence = sSequenceNumber.WarehouseReceiveSequence
        WarehouseReceiveSequenceDate = sSequenceNumber.WarehouseReceiveSequenceDate
        WarehouseReleaseStartSequence = sSequenceNumber.WarehouseReleaseStartSequence
        WarehouseReleaseEndSequence = sSequenceNumber.WarehouseReleaseEndSequence
        WarehouseReleaseSequence = sSequenceNumber.WarehouseReleaseSequence
        WarehouseReleaseSequenceDate = sSequenceNumber.WarehouseReleaseSequenceDate
        FreightQuotationStartSequence = sSequenceNumber.FreightQuotationStartSequence
        FreightQuotationEndSequence = sSequenceNumber.FreightQuotationEndSequence
        FreightQuotationSequence = sSequenceNumber.FreightQuotationSequence
        FreightQuotationSequenceDate = sSequenceNumber.FreightQuotationSequenceDate
        FreightBookingStartSequence = sSequenceNumber.FreightBookingStartSequence
        FreightBookingEndSequence = sSequenceNumber.FreightBookingEndSequence
        FreightBookingSequence = sSequenceNumber.FreightBookingSequence
        FreightBookingSequenceDate = sSequenceNumber.FreightBookingSequenceDate
        TimeStamp = sSequenceNumber.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim cmdUpdate As New MySqlCommand

                Try
                    ' The connection opens only after the fields are copied, so a connection
                    ' failure still leaves the struct's values in the public fields.
                    cnnSequenceNumber.Open()
                    With cmdUpdate
                        .Connection = cnnSequenceNumber
                        ' The MySQL statements use the "?" parameter prefix accepted by
                        ' Connector/NET. The SQL Server Express and SQLite branches use "@". Each
                        ' name must match the text of its own branch.
                        .CommandText = "UPDATE TTEC_SEQUENCE_NUMBER SET " + _
                        "Permit_Start_Sequence = ?Permit_Start_Sequence, " + _
                        "Permit_End_Sequence = ?Permit_End_Sequence, " + _
                        "Permit_Sequence = ?Permit_Sequence, " + _
                        "Permit_Sequence_Date = ?Permit_Sequence_Date, " + _
                        "Warehouse_Receive_Start_Sequence = ?Warehouse_Receive_Start_Sequence, " + _
                        "Warehouse_Receive_End_Sequence = ?Warehouse_Receive_End_Sequence, " + _
                        "Warehouse_Receive_Sequence = ?Warehouse_Receive_Sequence, " + _
                        "Warehouse_Receive_Sequence_Date = ?Warehouse_Receive_Sequence_Date, " + _
                        "Warehouse_Release_Start_Sequence = ?Warehouse_Release_Start_Sequence, " + _
                        "Warehouse_Release_End_Sequence = ?Warehouse_Release_End_Sequence, " + _
                        "Warehouse_Release_Sequence = ?Warehouse_Release_Sequence, " + _
                        "Warehouse_Release_Sequence_Date = ?Warehouse_Release_Sequence_Date, " + _
                        "Freight_Quotation_Start_Sequence = ?Freight_Quotation_Start_Sequence, " + _
                        "Freight_Quotation_End_Sequence= ?Freight_Quotation_End_Sequence, " + _
                        "Freight_Quotation_Sequence = ?Freight_Quotation_Sequence, " + _
                        "Freight_Quotation_Sequence_Date = ?Freight_Quotation_Sequence_Date, " + _
                        "Freight_Booking_Start_Sequence = ?Freight_Booking_Start_Sequence, " + _
                        "Freight_Booking_End_Sequence = ?Freight_Booking_End_Sequence, " + _
                        "Freight_Booking_Sequence = ?Freight_Booking_Sequence, " + _
                        "Freight_Booking_Sequence_Date = ?Freight_Booking_Sequence_Date, " + _
                        "Time_Stamp = ?Time_Stamp WHERE (Company_CR_Number = ?Company_CR_Number AND Sequence_Range_Type = ?Sequence_Range_Type)"
                        ' The SET list covers twenty-one columns, four for each of the five ranges
                        ' plus Time_Stamp. Company_CR_Number and Sequence_Range_Type appear only
                        ' in the WHERE clause.
                        .Parameters.Add("?Permit_Start_Sequence", PermitStartSequence)
                        .Parameters.Add("?Permit_End_Sequence", PermitEndSequence)
                        .Parameters.Add("?Permit_Sequence", PermitSequence)
                        ' CalnoRixConstant.MinDate stands for "no date" and is written as NULL.
                        ' LoadRecord turns NULL back into MinDate, so a missing date survives a
                        ' load-and-save cycle. Every other date, however early, is stored as
                        ' given.
                        If PermitSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Permit_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Permit_Sequence_Date", PermitSequenceDate)
                        End If
                        .Parameters.Add("?Warehouse_Receive_Start_Sequence", WarehouseReceiveStartSequence)
                        .Parameters.Add("?Warehouse_Receive_End_Sequence", WarehouseReceiveEndSequence)
                        .Parameters.Add("?Warehouse_Receive_Sequence", WarehouseReceiveSequence)
                        If WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Warehouse_Receive_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Warehouse_Receive_Sequence_Date", WarehouseReceiveSequenceDate)
                        End If
                        .Parameters.Add("?Warehouse_Release_Start_Sequence", WarehouseReleaseStartSequence)
                        .Parameters.Add("?Warehouse_Release_End_Sequence", WarehouseReleaseEndSequence)
                        .Parameters.Add("?Warehouse_Release_Sequence", WarehouseReleaseSequence)
                        If WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Warehouse_Release_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Warehouse_Release_Sequence_Date", WarehouseReleaseSequenceDate)
                        End If
                        .Parameters.Add("?Freight_Quotation_Start_Sequence", FreightQuotationStartSequence)
                        .Parameters.Add("?Freight_Quotation_End_Sequence", FreightQuotationEndSequence)
                        .Parameters.Add("?Freight_Quotation_Sequence", FreightQuotationSequence)
                        If FreightQuotationSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Freight_Quotation_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Freight_Quotation_Sequence_Date", FreightQuotationSequenceDate)
                        End If
                        .Parameters.Add("?Freight_Booking_Start_Sequence", FreightBookingStartSequence)
                        .Parameters.Add("?Freight_Booking_End_Sequence", FreightBookingEndSequence)
                        .Parameters.Add("?Freight_Booking_Sequence", FreightBookingSequence)
                        If FreightBookingSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Freight_Booking_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Freight_Booking_Sequence_Date", FreightBookingSequenceDate)
                        End If
                        ' Time_Stamp is always set to the current local time of the machine
                        ' running this code. The TimeStamp copied from the struct is kept in the
                        ' field but never written.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        ' The key parameters come from the method arguments, not from the fields
                        ' copied from the struct above. The two can differ, and only the arguments
                        ' decide which row is changed.
                        .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                        .Parameters.Add("?Sequence_Range_Type", strSequenceRangeType)
                        ' The affected-row count from ExecuteNonQuery is discarded, so Update
                        ' cannot report whether its key matched one row, several or none.
                        .ExecuteNonQuery()
                    End With
                    cmdUpdate = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As MySqlException
                    ' In this method, MySQL failures reach the caller, unlike failures on the
                    ' other two providers.
                    Throw SQLExcp
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim cmdUpdate As New SqlCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdUpdate
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' Same statement as the MySQL branch with "@" parameters. The SQL Server
                        ' Express and SQLite branches must stay column-for-column identical to it.
                        .CommandText = "UPDATE TTEC_SEQUENCE_NUMBER SET " + _
                        "Permit_Start_Sequence = @Permit_Start_Sequence, " + _
                        "Permit_End_Sequence = @Permit_End_Sequence, " + _
                        "Permit_Sequence = @Permit_Sequence, " + _
                        "Permit_Sequence_Date = @Permit_Sequence_Date, " + _
                        "Warehouse_Receive_Start_Sequence = @Warehouse_Receive_Start_Sequence, " + _
                        "Warehouse_Receive_End_Sequence = @Warehouse_Receive_End_Sequence, " + _
                        "Warehouse_Receive_Sequence = @Warehouse_Receive_Sequence, " + _
                        "Warehouse_Receive_Sequence_Date = @Warehouse_Receive_Sequence_Date, " + _
                        "Warehouse_Release_Start_Sequence = @Warehouse_Release_Start_Sequence, " + _
                        "Warehouse_Release_End_Sequence = @Warehouse_Release_End_Sequence, " + _
                        "Warehouse_Release_Sequence = @Warehouse_Release_Sequence, " + _
                        "Warehouse_Release_Sequence_Date = @Warehouse_Release_Sequence_Date, " + _
                        "Freight_Quotation_Start_Sequence = @Freight_Quotation_Start_Sequence, " + _
                        "Freight_Quotation_End_Sequence= @Freight_Quotation_End_Sequence, " + _
                        "Freight_Quotation_Sequence = @Freight_Quotation_Sequence, " + _
                        "Freight_Quotation_Sequence_Date = @Freight_Quotation_Sequence_Date, " + _
                        "Freight_Booking_Start_Sequence = @Freight_Booking_Start_Sequence, " + _
                        "Freight_Booking_End_Sequence = @Freight_Booking_End_Sequence, " + _
                        "Freight_Booking_Sequence = @Freight_Booking_Sequence, " + _
                        "Freight_Booking_Sequence_Date = @Freight_Booking_Sequence_Date, " + _
                        "Time_Stamp = @Time_Stamp WHERE (Company_CR_Number = @Company_CR_Number AND Sequence_Range_Type = @Sequence_Range_Type)"
                        .Parameters.AddWithValue("@Permit_Start_Sequence", PermitStartSequence)
                        .Parameters.AddWithValue("@Permit_End_Sequence", PermitEndSequence)
                        .Parameters.AddWithValue("@Permit_Sequence", PermitSequence)
                        If PermitSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Permit_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Permit_Sequence_Date", PermitSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Receive_Start_Sequence", WarehouseReceiveStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_End_Sequence", WarehouseReceiveEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_Sequence", WarehouseReceiveSequence)
                        If WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", WarehouseReceiveSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Release_Start_Sequence", WarehouseReleaseStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_End_Sequence", WarehouseReleaseEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_Sequence", WarehouseReleaseSequence)
                        If WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", WarehouseReleaseSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Quotation_Start_Sequence", FreightQuotationStartSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_End_Sequence", FreightQuotationEndSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_Sequence", FreightQuotationSequence)
                        If FreightQuotationSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", FreightQuotationSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Booking_Start_Sequence", FreightBookingStartSequence)
                        .Parameters.AddWithValue("@Freight_Booking_End_Sequence", FreightBookingEndSequence)
                        .Parameters.AddWithValue("@Freight_Booking_Sequence", FreightBookingSequence)
                        If FreightBookingSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", FreightBookingSequenceDate)
                        End If
                        ' As in the MySQL branch, the stored time is the local time at the call,
                        ' not the struct's TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        ' The row is located by the arguments, so the struct's key fields have no
                        ' effect on SQL Server Express either.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .Parameters.AddWithValue("@Sequence_Range_Type", strSequenceRangeType)
                        .ExecuteNonQuery()
                    End With
                    cmdUpdate = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLExcp As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Update Sequence Number")
                    Else
                        MessageBox.Show("Sequence Number - " & mstrErrorMessage, "Update Sequence Number")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                    End If
                    ' The update is a single statement, so a failure leaves the stored row
                    ' unchanged. After logging, the Sub returns normally, and only the dialog and
                    ' the log show that it failed.
                    ErrorDatabase.LogException(SQLExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim cmdUpdate As New SQLiteCommand

                Try
                    cnnSequenceNumber.Open()
                    With cmdUpdate
                        .Connection = cnnSequenceNumber
                        .CommandTimeout = 120
                        ' This text is identical to the SQL Server Express statement. A column
                        ' added to only one branch would make the saved data depend on the
                        ' configured database type.
                        .CommandText = "UPDATE TTEC_SEQUENCE_NUMBER SET " + _
                        "Permit_Start_Sequence = @Permit_Start_Sequence, " + _
                        "Permit_End_Sequence = @Permit_End_Sequence, " + _
                        "Permit_Sequence = @Permit_Sequence, " + _
                        "Permit_Sequence_Date = @Permit_Sequence_Date, " + _
                        "Warehouse_Receive_Start_Sequence = @Warehouse_Receive_Start_Sequence, " + _
                        "Warehouse_Receive_End_Sequence = @Warehouse_Receive_End_Sequence, " + _
                        "Warehouse_Receive_Sequence = @Warehouse_Receive_Sequence, " + _
                        "Warehouse_Receive_Sequence_Date = @Warehouse_Receive_Sequence_Date, " + _
                        "Warehouse_Release_Start_Sequence = @Warehouse_Release_Start_Sequence, " + _
                        "Warehouse_Release_End_Sequence = @Warehouse_Release_End_Sequence, " + _
                        "Warehouse_Release_Sequence = @Warehouse_Release_Sequence, " + _
                        "Warehouse_Release_Sequence_Date = @Warehouse_Release_Sequence_Date, " + _
                        "Freight_Quotation_Start_Sequence = @Freight_Quotation_Start_Sequence, " + _
                        "Freight_Quotation_End_Sequence= @Freight_Quotation_End_Sequence, " + _
                        "Freight_Quotation_Sequence = @Freight_Quotation_Sequence, " + _
                        "Freight_Quotation_Sequence_Date = @Freight_Quotation_Sequence_Date, " + _
                        "Freight_Booking_Start_Sequence = @Freight_Booking_Start_Sequence, " + _
                        "Freight_Booking_End_Sequence = @Freight_Booking_End_Sequence, " + _
                        "Freight_Booking_Sequence = @Freight_Booking_Sequence, " + _
                        "Freight_Booking_Sequence_Date = @Freight_Booking_Sequence_Date, " + _
                        "Time_Stamp = @Time_Stamp WHERE (Company_CR_Number = @Company_CR_Number AND Sequence_Range_Type = @Sequence_Range_Type)"
                        .Parameters.AddWithValue("@Permit_Start_Sequence", PermitStartSequence)
                        .Parameters.AddWithValue("@Permit_End_Sequence", PermitEndSequence)
                        .Parameters.AddWithValue("@Permit_Sequence", PermitSequence)
                        If PermitSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Permit_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Permit_Sequence_Date", PermitSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Receive_Start_Sequence", WarehouseReceiveStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_End_Sequence", WarehouseReceiveEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Receive_Sequence", WarehouseReceiveSequence)
                        If WarehouseReceiveSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Receive_Sequence_Date", WarehouseReceiveSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Warehouse_Release_Start_Sequence", WarehouseReleaseStartSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_End_Sequence", WarehouseReleaseEndSequence)
                        .Parameters.AddWithValue("@Warehouse_Release_Sequence", WarehouseReleaseSequence)
                        If WarehouseReleaseSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Warehouse_Release_Sequence_Date", WarehouseReleaseSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Quotation_Start_Sequence", FreightQuotationStartSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_End_Sequence", FreightQuotationEndSequence)
                        .Parameters.AddWithValue("@Freight_Quotation_Sequence", FreightQuotationSequence)
                        If FreightQuotationSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Quotation_Sequence_Date", FreightQuotationSequenceDate)
                        End If
                        .Parameters.AddWithValue("@Freight_Booking_Start_Sequence", FreightBookingStartSequence)
                        .Parameters.AddWithValue("@Freight_Booking_End_Sequence", FreightBookingEndSequence)
                        .Parameters.AddWithValue("@Freight_Booking_Sequence", FreightBookingSequence)
                        If FreightBookingSequenceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Freight_Booking_Sequence_Date", FreightBookingSequenceDate)
                        End If
                        ' The SQLite branch also stamps the current local time rather than the
                        ' struct's value.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        ' These two arguments select the row to overwrite; no other column limits
                        ' the update.
                        .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        .Parameters.AddWithValue("@Sequence_Range_Type", strSequenceRangeType)
                        .ExecuteNonQuery()
                    End With
                    cmdUpdate = Nothing
                    cnnSequenceNumber.Close()

                Catch SQLiteExcp As SQLiteException
                    ' SQLite errors show the provider's own message, with no lookup of mapped
                    ' text. The error is logged and not rethrown, so the caller sees a normal
                    ' return.
                    MessageBox.Show("Sequence Number - " & SQLiteExcp.Message, "Update Sequence Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ErrorDatabase.LogException(SQLiteExcp)
                Catch excp As Exception
                    Throw excp
                Finally
                    cnnSequenceNumber.Close()
                End Try
            Case Else
                ' No row is touched for an unknown type, but the public fields already hold the
                ' struct's values, so GetBusinessRules sees data that was never written.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Writes the edited and new rows of the first table in dsSequenceNumber for one company, in
    ''' one transaction. Unlike the other methods, failures are reported through the Boolean result
    ''' and strErrorMessage rather than by rethrowing. The MySQL and SQLite branches never show a
    ''' message box on the non-provider catch path.
    ''' </summary>
    Public Function UpdateDataset(ByRef dsSequenceNumber As System.Data.DataSet, ByRef strCompanyCRNumber As String, ByRef strErrorMessage As String) As Boolean Implements TradEConnectShared.Interfaces.ISequenceNumber.UpdateDataset
        ' Only Tables(0) of the changed DataSet is written. Its columns must match
        ' TTEC_SEQUENCE_NUMBER for the generated commands to work.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' intCounter adds up the adapter's row count and decides the Boolean result at the end.
        ' Every failure path sets it back to 0.
        Dim intCounter As Integer = 0

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmdSelect As New MySqlCommand
                Dim cnnSequenceNumber As New MySqlConnection(strConnString)
                Dim bldSequenceNumber As MySqlCommandBuilder
                Dim adpSequenceNumber As MySqlDataAdapter
                Dim tContact As MySqlTransaction = Nothing

                ' The ByRef message is cleared before anything else in the branch. A successful
                ' save therefore hands back an empty string, not text left over in the caller's
                ' variable.
                strErrorMessage = ""
                ' dsSequenceNumber is passed ByRef, so GetChanges replaces the caller's DataSet.
                ' After the call the caller holds only the changed rows, not the full set it
                ' passed in. When nothing has changed, GetChanges returns Nothing and the method
                ' returns False with the message below.
                dsSequenceNumber = dsSequenceNumber.GetChanges
                If Not dsSequenceNumber Is Nothing Then
                    Try
                        cnnSequenceNumber.Open()
                        With cmdSelect
                            .Connection = cnnSequenceNumber
                            ' This select limits the adapter to one company's rows. It drives
                            ' schema and command generation; no table is filled from it here.
                            .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = ?Company_CR_Number)"
                            ' The filter narrows only this select. The rows passed to Update are
                            ' written whatever their Company_CR_Number, because the generated
                            ' commands do not include this WHERE clause.
                            .Parameters.Add("?Company_CR_Number", strCompanyCRNumber)
                        End With
                        ' cmdSelect becomes the adapter's SelectCommand. The command builder below
                        ' attaches to this adapter and supplies insert and update commands,
                        ' derived from that select, when Update first needs them.
                        adpSequenceNumber = New MySqlDataAdapter(cmdSelect)
                        ' The builder generates INSERT and UPDATE statements from the schema of
                        ' the select's result. The table therefore needs a primary key or unique
                        ' column before update commands can be generated.
                        bldSequenceNumber = New MySqlCommandBuilder(adpSequenceNumber)
                        ' The transaction starts after the command builder is attached. It is set
                        ' on the select command before Update runs, and the builder derives its
                        ' insert and update commands from that select command.
                        tContact = cnnSequenceNumber.BeginTransaction
                        cmdSelect.Transaction = tContact
                        ' Only rows whose state is ModifiedCurrent or Added are sent to the
                        ' database. DataViewRowState is a flags enum, so 16 + 4 = 20 gives the
                        ' same value as combining the two with Or. Rows marked Deleted are
                        ' filtered out here, so this method never removes a stored row. The
                        ' adapter returns how many rows it wrote: two edited rows and one new row
                        ' give 3.
                        intCounter += adpSequenceNumber.Update(dsSequenceNumber.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent + DataViewRowState.Added))
                        ' If the adapter leaves an error on any row, the whole batch is rolled
                        ' back, not just the failed row. The count is reset to 0 so the function
                        ' reports False even though some rows had been written inside the
                        ' transaction.
                        If Not dsSequenceNumber.HasErrors Then
                            ' Commit runs only when no row carries an error, so a clean Update is
                            ' made permanent in one step.
                            tContact.Commit()
                        Else
                            tContact.Rollback()
                            intCounter = 0
                        End If
                    Catch SQLExcp As MySqlException
                        ' Any MySQL failure ends here with the count forced to zero, including one
                        ' raised by a generated INSERT or UPDATE inside Update.
                        intCounter = 0
                        ' The transaction is still Nothing when the failure happens before
                        ' BeginTransaction, for example when Open throws. Rollback is therefore
                        ' only attempted once a transaction exists.
                        If tContact IsNot Nothing Then tContact.Rollback()
                        ' The provider's own text goes back to the caller. Unlike the SQL Server
                        ' Express branch, this path has no mapping, dialog or logging.
                        strErrorMessage = SQLExcp.Message
                    Catch excp As Exception
                        intCounter = 0
                        If tContact IsNot Nothing Then tContact.Rollback()
                        ' Other exceptions also end here and come back as text rather than being
                        ' rethrown. One example is the DBConcurrencyException that
                        ' DataAdapter.Update raises when a generated UPDATE changes no row.
                        strErrorMessage = excp.Message
                    Finally
                        ' Closing in Finally releases the connection on every path, including the
                        ' commit, the rollback and both catch blocks.
                        cnnSequenceNumber.Close()
                    End Try
                Else
                    ' This text is the only way the caller can tell an empty change set from a
                    ' failed save, because both return False.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmdSelect As New SqlCommand
                Dim cnnSequenceNumber As New SqlConnection(strConnString)
                Dim bldSequenceNumber As SqlCommandBuilder
                Dim adpSequenceNumber As SqlDataAdapter
                Dim tContact As SqlTransaction = Nothing

                strErrorMessage = ""
                ' This runs before the Try, so a caller passing Nothing gets a
                ' NullReferenceException straight back rather than False with a message. The same
                ' holds in every branch.
                dsSequenceNumber = dsSequenceNumber.GetChanges
                If Not dsSequenceNumber Is Nothing Then
                    Try
                        cnnSequenceNumber.Open()
                        With cmdSelect
                            .Connection = cnnSequenceNumber
                            ' The select carries the same 120-second timeout as the other SQL
                            ' Server Express commands, and the generated commands run in the
                            ' transaction set below.
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number)"
                            .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        End With
                        adpSequenceNumber = New SqlDataAdapter(cmdSelect)
                        bldSequenceNumber = New SqlCommandBuilder(adpSequenceNumber)
                        ' BeginTransaction with no arguments uses the server's default isolation
                        ' level for the writes that follow.
                        tContact = cnnSequenceNumber.BeginTransaction
                        cmdSelect.Transaction = tContact
                        ' Example: with a single edited row and nothing added, the adapter returns
                        ' 1. The final test 1 > 0 then passes, and the function returns True after
                        ' Commit.
                        intCounter += adpSequenceNumber.Update(dsSequenceNumber.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent + DataViewRowState.Added))
                        If Not dsSequenceNumber.HasErrors Then
                            tContact.Commit()
                        Else
                            tContact.Rollback()
                            intCounter = 0
                        End If
                    Catch SQLExcp As SqlClient.SqlException
                        intCounter = 0
                        If tContact IsNot Nothing Then tContact.Rollback()
                        ' Cleared before the lookup so an earlier error's text cannot be returned
                        ' for this one.
                        mstrErrorMessage = ""

                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcp.Number.ToString)
                        ' With no mapped text, the user sees the generic message box and
                        ' strErrorMessage stays empty. With mapped text, no message box appears
                        ' and the text goes back to the caller through strErrorMessage instead.
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Update Sequence Number")
                        Else
                            strErrorMessage = mstrErrorMessage
                        End If
                        ' Only users in the local Administrators role get the extra LogNoPrompt
                        ' entry. ErrorDatabase.LogException runs for every user.
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLExcp)
                        End If
                        ErrorDatabase.LogException(SQLExcp)
                    Catch excp As Exception
                        ' Any other failure, including a concurrency exception from the adapter,
                        ' rolls back and returns the exception's own text without showing a
                        ' message box.
                        intCounter = 0
                        If tContact IsNot Nothing Then tContact.Rollback()
                        strErrorMessage = excp.Message
                    Finally
                        cnnSequenceNumber.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cmdSelect As New SQLiteCommand
                Dim cnnSequenceNumber As New SQLiteConnection(strConnString)
                Dim bldSequenceNumber As SQLiteCommandBuilder
                Dim adpSequenceNumber As SQLiteDataAdapter
                Dim tContact As SQLiteTransaction = Nothing

                strErrorMessage = ""
                dsSequenceNumber = dsSequenceNumber.GetChanges
                If Not dsSequenceNumber Is Nothing Then
                    Try
                        cnnSequenceNumber.Open()
                        With cmdSelect
                            .Connection = cnnSequenceNumber
                            .CommandTimeout = 120
                            ' SQLite needs the same company filter so the builder sees the same
                            ' columns as the other branches.
                            .CommandText = "SELECT * FROM TTEC_SEQUENCE_NUMBER WHERE (Company_CR_Number = @Company_CR_Number)"
                            .Parameters.AddWithValue("@Company_CR_Number", strCompanyCRNumber)
                        End With
                        adpSequenceNumber = New SQLiteDataAdapter(cmdSelect)
                        bldSequenceNumber = New SQLiteCommandBuilder(adpSequenceNumber)
                        ' Writes made under this transaction stay invisible to other connections
                        ' until Commit.
                        tContact = cnnSequenceNumber.BeginTransaction
                        cmdSelect.Transaction = tContact
                        ' The same row filter as the other branches: only edited and added rows,
                        ' 16 + 4 = 20, are written.
                        intCounter += adpSequenceNumber.Update(dsSequenceNumber.Tables(0).Select("", "", DataViewRowState.ModifiedCurrent + DataViewRowState.Added))
                        If Not dsSequenceNumber.HasErrors Then
                            tContact.Commit()
                        Else
                            tContact.Rollback()
                            intCounter = 0
                        End If
                    Catch SQLiteExcp As SQLiteException
                        intCounter = 0
                        If tContact IsNot Nothing Then tContact.Rollback()
                        ' The provider's message takes the place of the mapped text used on SQL
                        ' Server Express. Only a blank message brings up the generic dialog;
                        ' otherwise the text goes back through strErrorMessage.
                        mstrErrorMessage = SQLiteExcp.Message
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Sequence Number - Database SQL General Error.  Error has been logged.", "Update Sequence Number")
                        Else
                            strErrorMessage = mstrErrorMessage
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                        End If
                        ' Logging runs whether or not the dialog was shown, and the method then
                        ' returns False with the count already reset.
                        ErrorDatabase.LogException(SQLiteExcp)
                    Catch excp As Exception
                        ' Other failures roll back and return the exception text, as in the other
                        ' branches.
                        intCounter = 0
                        If tContact IsNot Nothing Then tContact.Rollback()
                        strErrorMessage = excp.Message
                    Finally
                        cnnSequenceNumber.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                ' strErrorMessage is not assigned on this path, so the caller's variable keeps
                ' whatever it held before the call, and the function returns False.
                MessageBox.Show("Please check configuration.")
        End Select
        ' True means at least one row was written and the transaction committed. All of these give
        ' False: a commit that touched no rows, a rollback, a caught exception, an empty change
        ' set and an unknown database type.
        If intCounter > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
