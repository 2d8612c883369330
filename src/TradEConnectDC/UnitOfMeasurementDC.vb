' Keeps a table of unit-of-measurement codes, each with a description and a time stamp, in MySQL,
' SQL Server or SQLite, whichever the configured database type names. Every operation has the same
' shape: it picks the provider branch, builds a parameterised command on a new connection, runs
' it, and closes the connection in Finally. Reads return either a DataSet or a
' structUnitOfMeasurement built from the first matching row. Writes take a
' structUnitOfMeasurement, copy its values into the public fields, and stamp Time_Stamp from the
' local clock. MySQL errors reach the caller, while SQL Server and SQLite database errors are
' shown in a message box, mostly logged, and then swallowed, so the method returns normally.
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.ErrorContants
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.CoreServices
Imports System.Windows.Forms
Imports TradEConnectShared.ErrorStructures
Imports Business.Rules.Base.Structures
Imports Business.Rules.Base.Articles

''' <summary>
''' Data component for the TTEC_UNIT_OF_MEASUREMENT_CODE table. Every public method reads the
''' database type and connection string through CalnoRixRegReader on each call and opens its own
''' connection, so no connection is shared between calls. Inheriting MarshalByRefObject means
''' callers in another AppDomain hold a proxy, and the calls run in this object's domain.
''' </summary>
Public Class UnitOfMeasurementDC
    Inherits System.MarshalByRefObject
    Implements IUnitOfMeasurement
    ''' <summary>
    ''' Holds the text that CalnoRixError.GetXMLMessage maps from a SQL Server error number. Every
    ''' SQL Server catch block clears and refills it before reading it, so a value left from an
    ''' earlier call is never used.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' GetBusinessRules hands this whole instance to Validation, so these fields hold whatever the
    ''' last Save or Update copied in. Before either has run on this instance, they are Nothing.
    ''' </summary>
    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(3)> _
    <DisplayName("UOM Code")> _
Public UOMCode As String

    ''' <summary>
    ''' Save and Update bind this field, not the structure, as the description parameter. It
    ''' therefore has to be assigned before the command is built, which both methods do first.
    ''' </summary>
    <MaxLength(35)> _
   <DisplayName("UOM Description")> _
Public UOMDescription As String

    ''' <summary>
    ''' Neither Save nor Update sets this field. The row's Time_Stamp is written from Date.Now
    ''' instead, and LoadRecord returns the stored stamp in its structure, not here.
    ''' </summary>
    <DisplayName("Time Stamp")> _
Public TimeStamp As DateTime


    ''' <summary>
    ''' Passes this instance to Validation.GetBusinessRules and returns its result unchanged. The
    ''' code and description it sees are the ones last copied in by Save or Update, not anything
    ''' read from the database.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IBaseInterface.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function
    ''' <summary>
    ''' Removes the row whose UOM_Code equals strUOMCode. A code that matches no row deletes nothing
    ''' and raises no error, because the affected-row count from ExecuteNonQuery is not checked.
    ''' MySQL errors reach the caller, while SQL Server and SQLite errors are shown and logged, and
    ''' the Sub then returns as if it had succeeded.
    ''' </summary>
    Public Sub Delete(ByVal strUOMCode As String) Implements TradEConnectShared.Interfaces.IUnitOfMeasurement.Delete
        ' The branches below match these exact strings. Any other value falls to Case Else, which
        ' only shows a message and never touches a database.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType

            Case "MySQL"
                ' The connection is built per call and per branch. The Finally block closes it on
                ' every way out of the Try, including the rethrows.
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnection)
                Dim objCmd As New MySqlCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' MySQL Connector uses the ?name placeholder form, while the SQL Server
                        ' and SQLite branches use @name. In each branch the parameter name must
                        ' match its placeholder exactly.
                        .CommandText = "DELETE FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = ?UOM_Code)"
                        .Parameters.Add("?UOM_Code", strUOMCode)
                        .ExecuteNonQuery()
                    End With
                    ' This clears only the local reference. The connection is closed here and
                    ' again in Finally, and closing an ADO.NET connection that is already closed
                    ' does nothing.
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As MySqlException
                    ' Both MySQL catch blocks rethrow, so the caller gets the exception once
                    ' Finally has closed the connection; nothing is shown or logged here.
                    Throw sqlExp
                Catch exp As Exception
                    Throw exp

                Finally
                    objConn.Close()
                End Try
            ' In the SQL Server branch the command timeout is 120 seconds, and database errors are
            ' handled inside the method rather than thrown.
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnection)
                Dim objCmd As New SqlCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' The value is in seconds. The MySQL branches set no timeout, so they run
                        ' under the provider's default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = @UOM_Code)"
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SqlException
                    mstrErrorMessage = ""
                    ' Looks up user-facing text for this SQL Server error number. Because of the
                    ' Trim, a result made only of spaces counts as missing and selects the generic
                    ' message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Unit of Measurement Code - Database SQL General Error.  Error has been logged.", "Delete Unit of Measurement Code")
                    Else
                        MessageBox.Show("Unit Of Measurement Code - " & mstrErrorMessage, "Delete Unit Of Measurement Code")
                    End If
                    ' The extra LogNoPrompt entry is written only when the current user is in the
                    ' built-in Administrator role. ErrorDatabase.LogException below runs for every
                    ' user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' After logging, control leaves the catch without rethrowing. The caller
                    ' therefore cannot tell a failed delete from a successful one.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            ' The SQLite branch runs the same statement with the same @name placeholders as SQL
            ' Server. It shows the provider's own exception text instead of a mapped message.
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnection)
                Dim objCmd As New SQLiteCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = @UOM_Code)"
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SQLiteException
                    MessageBox.Show("Unit Of Measurement Code - " & sqlExp.Message, "Delete Unit Of Measurement Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' As in the SQL Server branch, the exception stops here, so Delete returns
                    ' normally.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            ' For any unrecognised database type nothing is deleted and the caller gets no error.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Returns every row of the table in one DataSet. After a handled SQL Server or SQLite error,
    ''' or for an unrecognised database type, the DataSet comes back with no tables, so callers have
    ''' to check Tables.Count before reading Tables(0).
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements TradEConnectShared.Interfaces.IUnitOfMeasurement.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Created before the branch, so every path, including the handled failures, returns a
        ' DataSet object rather than Nothing.
        Dim objDS As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnection)
                Dim objCmd As New MySqlCommand
                ' The adapter gets the command before its connection and text are set. It keeps
                ' the same command object, so the settings made in the With block are the ones
                ' Fill uses.
                Dim objDA As New MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE"
                    End With
                    ' Because the connection is already open, Fill leaves it open, which is why
                    ' Close is called afterwards. The rows go into a new table at index 0.
                    objDA.Fill(objDS)
                    ' This clears only the local variable; the adapter still holds the command.
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As MySqlException
                    Throw sqlExp
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnection)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the result can
                        ' include rows from transactions that have not yet committed. The MySQL
                        ' and SQLite queries carry no such hint.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WITH(NOLOCK)"
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Unit of Measurement Code - Database SQL General Error.  Error has been logged.", "Load Unit of Measurement Code")
                    Else
                        MessageBox.Show("Unit Of Measurement Code - " & mstrErrorMessage, "Load Unit of Measurement Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' The exception stops here, and the method goes on to return the DataSet,
                    ' which is empty if Fill never completed.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnection)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE"
                    End With
                    ' SQLite runs the plain SELECT with no locking hint and no filter, like the
                    ' MySQL branch.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SQLiteException
                    MessageBox.Show("Unit Of Measurement Code - " & sqlExp.Message, "Load Unit of Measurement Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            ' Falls through to return the empty DataSet created above.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        Return objDS

    End Function

    ''' <summary>
    ''' Returns, in one table, the rows whose code equals either argument. A row appears once even
    ''' if both arguments name it, so passing the same code twice yields one row, and a code with no
    ''' stored row adds nothing. For example, ("KG", "XX") with only KG stored returns a single row.
    ''' </summary>
    Public Function LoadRecords(ByVal strUOMCode1 As String, ByVal strUOMCode2 As String) As DataSet Implements TradEConnectShared.Interfaces.IUnitOfMeasurement.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDS As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnection)
                Dim objCmd As New MySqlCommand
                Dim objDA As New MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' The OR condition is tested row by row, so the order of the returned rows
                        ' follows the database, not the order of the arguments.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = ?UOM_Code1 OR UOM_Code = ?UOM_Code2)"

                        ' Both values are always bound. The query has no "ignore this argument"
                        ' case, so each argument is matched literally against UOM_Code.
                        .Parameters.Add("?UOM_Code1", strUOMCode1)
                        .Parameters.Add("?UOM_Code2", strUOMCode2)
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As MySqlException
                    Throw sqlExp
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnection)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same filter as the MySQL and SQLite texts, plus the NOLOCK read hint
                        ' used by every SQL Server SELECT here.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WITH(NOLOCK) WHERE (UOM_Code = @UOM_Code1 OR UOM_Code = @UOM_Code2)"
                        .Parameters.AddWithValue("@UOM_Code1", strUOMCode1)
                        .Parameters.AddWithValue("@UOM_Code2", strUOMCode2)
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Unit of Measurement Code - Database SQL General Error.  Error has been logged.", "Load Unit of Measurement Code")
                    Else
                        MessageBox.Show("Unit Of Measurement Code - " & mstrErrorMessage, "Load Unit of Measurement Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' The error stops here, so the caller receives an empty DataSet just as if no
                    ' codes had matched.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnection)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' @UOM_Code1 and @UOM_Code2 are bound by name, so the order of the
                        ' AddWithValue calls only needs to match the placeholder names, not their
                        ' positions.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = @UOM_Code1 OR UOM_Code = @UOM_Code2)"
                        .Parameters.AddWithValue("@UOM_Code1", strUOMCode1)
                        .Parameters.AddWithValue("@UOM_Code2", strUOMCode2)
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SQLiteException
                    MessageBox.Show("Unit Of Measurement Code - " & sqlExp.Message, "Load Unit of Measurement Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            ' An unknown database type returns the empty DataSet without running the query.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        Return objDS

    End Function

    ''' <summary>
    ''' Three-code form of LoadRecords with the same behaviour. Each argument is an equality test,
    ''' and duplicates among the three collapse to one row per stored code.
    ''' </summary>
    Public Function LoadRecords(ByVal strUOMCode1 As String, ByVal strUOMCode2 As String, ByVal strUOMCode3 As String) As DataSet Implements TradEConnectShared.Interfaces.IUnitOfMeasurement.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDS As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnection)
                Dim objCmd As New MySqlCommand
                Dim objDA As New MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' The three OR'd equalities behave as a set membership test on UOM_Code.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = ?UOM_Code1 OR UOM_Code = ?UOM_Code2 OR UOM_Code = ?UOM_Code3)"

                        .Parameters.Add("?UOM_Code1", strUOMCode1)
                        .Parameters.Add("?UOM_Code2", strUOMCode2)
                        .Parameters.Add("?UOM_Code3", strUOMCode3)
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As MySqlException
                    Throw sqlExp
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnection)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Three placeholders and three bindings; the provider matches them by
                        ' name.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WITH(NOLOCK) WHERE (UOM_Code = @UOM_Code1 OR UOM_Code = @UOM_Code2 OR UOM_Code = @UOM_Code3)"
                        .Parameters.AddWithValue("@UOM_Code1", strUOMCode1)
                        .Parameters.AddWithValue("@UOM_Code2", strUOMCode2)
                        .Parameters.AddWithValue("@UOM_Code3", strUOMCode3)
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Unit of Measurement Code - Database SQL General Error.  Error has been logged.", "Load Records Unit of Measurement Code")
                    Else
                        MessageBox.Show("Unit Of Measurement Code - " & mstrErrorMessage, "Load Records Unit of Measurement Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' Logged, and then control returns an empty or partly filled DataSet to the
                    ' caller without an exception.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnection)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Identical to the SQL Server text apart from the locking hint.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = @UOM_Code1 OR UOM_Code = @UOM_Code2 OR UOM_Code = @UOM_Code3)"
                        .Parameters.AddWithValue("@UOM_Code1", strUOMCode1)
                        .Parameters.AddWithValue("@UOM_Code2", strUOMCode2)
                        .Parameters.AddWithValue("@UOM_Code3", strUOMCode3)
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SQLiteException
                    MessageBox.Show("Unit Of Measurement Code - " & sqlExp.Message, "Load Records Unit of Measurement Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            ' No database is queried for an unknown database type.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        Return objDS

    End Function

    ''' <summary>
    ''' Returns a structUnitOfMeasurement built from the first matching row. When no row matches, a
    ''' SQL Server or SQLite error was handled, or the database type is unrecognised, the structure
    ''' comes back exactly as New made it. Callers therefore cannot tell "not found" from "failed"
    ''' by the result alone.
    ''' </summary>
    Public Function LoadRecord(ByVal strUOMCode As String) As TradEConnectShared.Structures.structUnitOfMeasurement Implements TradEConnectShared.Interfaces.IUnitOfMeasurement.LoadRecord
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDS As New DataSet
        Dim objRow As DataRow
        ' Returned without any database values when no row is read.
        Dim sUnitOfMeasurement As New structUnitOfMeasurement

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnection)
                Dim objCmd As New MySqlCommand
                Dim objDA As New MySqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = ?UOM_Code)"
                        .Parameters.Add("?UOM_Code", strUOMCode)
                    End With
                    ' Fills a single table. UOM_Code is compared by equality, so the filter can
                    ' return more than one row only if the table holds duplicate codes.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As MySqlException
                    Throw sqlExp
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnection)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Only one code is bound, so this reads at most the rows for that code,
                        ' without locks.
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WITH(NOLOCK) WHERE (UOM_Code = @UOM_Code)"
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                    End With
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Unit of Measurement Code - Database SQL General Error.  Error has been logged.", "Load Unit of Measurement Code")
                    Else
                        MessageBox.Show("Unit Of Measurement - " & mstrErrorMessage, "Load Unit Of Measurement")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' After logging, execution continues to the row check below, which finds no
                    ' tables and returns the empty structure.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnection)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_UNIT_OF_MEASUREMENT_CODE WHERE (UOM_Code = @UOM_Code)"
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                    End With
                    ' Uses the same @UOM_Code binding as SQL Server.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SQLiteException
                    MessageBox.Show("Unit Of Measurement - " & sqlExp.Message, "Load Unit Of Measurement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case Else
                ' The DataSet stays empty here, so the empty structure is returned.
                MessageBox.Show("Please check configuration.")

        End Select
        ' Both checks are needed. A handled failure leaves the DataSet with no tables, while a
        ' code with no row gives a table with zero rows.
        If objDS.Tables.Count > 0 AndAlso objDS.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read; any further rows are ignored.
            objRow = objDS.Tables(0).Rows(0)
            ' Convert.ToString turns a DBNull value into an empty string, so a NULL code or
            ' description comes back as "" rather than Nothing.
            sUnitOfMeasurement.UOMCode = Convert.ToString(objRow("UOM_Code"))
            sUnitOfMeasurement.UOMDescription = Convert.ToString(objRow("UOM_Description"))


            ' A NULL Time_Stamp maps to CalnoRixConstant.MinDate(), because Convert.ToDateTime
            ' throws on DBNull.
            If IsDBNull(objRow("Time_Stamp")) Then
                sUnitOfMeasurement.TimeStamp = CalnoRixConstant.MinDate()
            Else
                sUnitOfMeasurement.TimeStamp = Convert.ToDateTime(objRow("Time_Stamp"))
            End If

            objRow = Nothing
        End If
        objDS = Nothing
        Return sUnitOfMeasurement
    End Function

    ''' <summary>
    ''' Inserts a new row from the structure, with Time_Stamp taken from the current local time.
    ''' strUOMCode is ByRef and is set to the structure's code first, so the caller gets back the
    ''' key it tried to insert even when the insert then fails. If the database rejects the insert,
    ''' the MySQL branch rethrows, while the SQL Server and SQLite branches show a message and
    ''' return.
    ''' </summary>
    Public Sub Save(ByVal sUnitOfMeasurement As TradEConnectShared.Structures.structUnitOfMeasurement, ByRef strUOMCode As String) Implements TradEConnectShared.Interfaces.IUnitOfMeasurement.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Assigned before any database work, so it holds the structure's code on every way out,
        ' including a rethrown MySQL error.
        strUOMCode = sUnitOfMeasurement.UOMCode
        ' These copies are what GetBusinessRules sees and what the description parameter below
        ' reads. The structure's TimeStamp is not used.
        Me.UOMCode = sUnitOfMeasurement.UOMCode
        Me.UOMDescription = sUnitOfMeasurement.UOMDescription

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnection)
                Dim objCmd As New MySqlCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' The column list fixes the three values written; Time_Stamp always comes
                        ' from the clock at the moment of the call.
                        .CommandText = "INSERT INTO TTEC_UNIT_OF_MEASUREMENT_CODE ( UOM_Code, UOM_Description, Time_Stamp) VALUES ( ?UOM_Code, ?UOM_Description, ?Time_Stamp)"

                        .Parameters.Add("?UOM_Code", strUOMCode)
                        .Parameters.Add("?UOM_Description", UOMDescription)
                        ' Date.Now is a local clock reading, not UTC.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As MySqlException
                    Throw sqlExp
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnection)
                Dim objCmd As New SqlCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_UNIT_OF_MEASUREMENT_CODE ( UOM_Code, UOM_Description, Time_Stamp) VALUES ( @UOM_Code, @UOM_Description, @Time_Stamp)"
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                        .Parameters.AddWithValue("@UOM_Description", UOMDescription)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExp.Number.ToString)
                    ' A blank mapping selects the generic message. Any non-blank mapping, whatever
                    ' error number produced it, is shown as the duplicate-code text below rather
                    ' than as the mapped text.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Unit of Measurement Code - Database SQL General Error.  Error has been logged.", "Save Unit of Measurement Code")
                    Else
                        ' This catch writes to neither LogNoPrompt nor ErrorDatabase.LogException;
                        ' it only shows the message and returns.
                        MessageBox.Show(strUOMCode & "  has already been added. Please use different Unit of Measurement Code.", "Save Unit of Measurement Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnection)
                Dim objCmd As New SQLiteCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_UNIT_OF_MEASUREMENT_CODE ( UOM_Code, UOM_Description, Time_Stamp) VALUES ( @UOM_Code, @UOM_Description, @Time_Stamp)"
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                        .Parameters.AddWithValue("@UOM_Description", UOMDescription)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SQLiteException
                    ' Shown as a duplicate code or with its own message, and logged. It is not
                    ' rethrown.
                    DCDatabase.ShowSQLiteSaveError(sqlExp, strUOMCode & "  has already been added. Please use different Unit of Measurement Code.", "Unit of Measurement Code", "Save Unit of Measurement Code")
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            ' Nothing is inserted, but strUOMCode has already been set to the structure's code.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Overwrites the description and Time_Stamp of the row whose UOM_Code equals strUOMCode; the
    ''' key itself is never changed. The WHERE value comes from the strUOMCode argument, not from
    ''' the structure, whose code is only copied into UOMCode. For example, a structure with code
    ''' "KG" and description "Kilo" passed with "PCS" sets the PCS row's description to "Kilo". A
    ''' key with no row updates nothing and raises no error.
    ''' </summary>
    Public Sub Update(ByVal sUnitOfMeasurement As TradEConnectShared.Structures.structUnitOfMeasurement, ByRef strUOMCode As String) Implements TradEConnectShared.Interfaces.IUnitOfMeasurement.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Copied for GetBusinessRules. The UPDATE below reads UOMDescription but not UOMCode.
        Me.UOMCode = sUnitOfMeasurement.UOMCode
        Me.UOMDescription = sUnitOfMeasurement.UOMDescription
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnection)
                Dim objCmd As New MySqlCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        ' Only the description and Time_Stamp are in the SET list, so this method
                        ' cannot rename a code.
                        .CommandText = "UPDATE TTEC_UNIT_OF_MEASUREMENT_CODE SET UOM_Description = ?UOM_Description, Time_Stamp = ?Time_Stamp WHERE (UOM_Code = ?UOM_Code)"

                        .Parameters.Add("?UOM_Description", UOMDescription)
                        ' Every update refreshes Time_Stamp from the local clock, even when the
                        ' description is unchanged.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?UOM_Code", strUOMCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As MySqlException
                    Throw sqlExp
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnection)
                Dim objCmd As New SqlCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same SET list and key as the MySQL text, with @name placeholders.
                        .CommandText = "UPDATE TTEC_UNIT_OF_MEASUREMENT_CODE SET UOM_Description = @UOM_Description, Time_Stamp = @Time_Stamp WHERE (UOM_Code = @UOM_Code)"
                        .Parameters.AddWithValue("@UOM_Description", UOMDescription)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Unit of Measurement Code - Database SQL General Error.  Error has been logged.", "Update Unit of Measurement Code")
                    Else
                        MessageBox.Show("Unit Of Measurement Code - " & mstrErrorMessage, "Update Unit Of Measurement Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' The exception stops here, so the caller sees a normal return whether or not
                    ' the row was updated.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnection)
                Dim objCmd As New SQLiteCommand
                Try
                    objConn.Open()
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same statement as the SQL Server branch.
                        .CommandText = "UPDATE TTEC_UNIT_OF_MEASUREMENT_CODE SET UOM_Description = @UOM_Description, Time_Stamp = @Time_Stamp WHERE (UOM_Code = @UOM_Code)"
                        .Parameters.AddWithValue("@UOM_Description", UOMDescription)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@UOM_Code", strUOMCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                Catch sqlExp As SQLiteException
                    MessageBox.Show("Unit Of Measurement Code - " & sqlExp.Message, "Update Unit Of Measurement Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExp)
                    End If
                    ' Logged, then swallowed, as in the other SQLite catch blocks.
                    ErrorDatabase.LogException(sqlExp)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConn.Close()
                End Try
            Case Else
                ' Nothing is updated, and the caller gets no error.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub


End Class
