' Reads, writes, copies and purges rows of the TTEC_AUDIT_TRAIL table. Every method that touches
' the database reads the backend type from CalnoRixRegReader, then picks a MySQL, SQL Server or
' SQLite branch and opens a fresh connection for its single statement. Because each method repeats
' that three-way Select Case, a change to one backend's SQL usually has to be repeated in the
' other two branches, whose WHERE clauses, date bounds and error handling already differ in
' places. Save is the only method that fills the public fields, which GetBusinessRules passes to
' Validation as this instance. Copies go to TTEC_AUDIT_TRAIL_SAVE and deletes remove live rows,
' and nothing orders these calls, so copying before deleting is the caller's job.
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports CalnoRix.Utilities

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlConnection
Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>
''' DebuggerStepThrough makes the debugger step over the members of this class rather than into
''' them. MarshalByRefObject lets a caller in another application domain use an instance through a
''' proxy instead of receiving a serialized copy.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()>
Public Class AuditTrailDC
    Inherits MarshalByRefObject
    Implements IAuditTrail

    ''' <summary>
    ''' Used by each SQL Server error handler in the class. The handler clears this field and
    ''' refills it from CalnoRixError.GetXMLMessage, keyed by the SQL Server error number. A blank
    ''' or whitespace-only result selects the generic message box text instead.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Only Save assigns this field and the four after it, copying them from the structure it
    ''' writes. They therefore hold the values of the latest Save on this instance, and they stay at
    ''' their type defaults until the first Save.
    ''' </summary>
    <NotNull()> <MaxLength(20)> <NotEmpty()> <DisplayName("CR Number")> Public CRNumber As String 'This field is an Array Field

    ''' <summary>
    ''' Carries the same 20-character, not-null and not-empty attributes as CRNumber. Save writes
    ''' the value to User_ID without calling GetBusinessRules first, so these limits are not checked
    ''' on the way in.
    ''' </summary>
    <NotNull()> <MaxLength(20)> <NotEmpty()> <DisplayName("UserID")> Public UserID As String 'This field is an Array Field


    ''' <summary>
    ''' Has no null or length attribute, and as a DateTime it can never be Nothing; before any Save
    ''' it holds DateTime's default value.
    ''' </summary>
    <DisplayName("Execution Date Time")> Public ExecutionDateTime As DateTime 'This field is an Array Field

    ''' <summary>
    ''' Stored in Function_Name. The filtered LoadRecords overload matches that column exactly on
    ''' SQL Server but by substring on MySQL and SQLite.
    ''' </summary>
    <MaxLength(40)> <DisplayName("Function Name")> Public FunctionName As String 'This field is an Array Field

    ''' <summary>
    ''' Stored in the Action column; 70 characters is the longest limit among these fields.
    ''' </summary>
    <MaxLength(70)> <DisplayName("Action")> Public Action As String

#Region "Private Shared Functions for Validation"
    ''' <summary>
    ''' Hands this instance to Validation.GetBusinessRules and returns the BusinessErrors it
    ''' produces. Since only Save fills the fields, a call made before any Save sees the fields at
    ''' their defaults.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IAuditTrail.GetBusinessRules

        Return Validation.GetBusinessRules(Me)

    End Function
#End Region ' Private Shared Functions for Validation

    ''' <summary>
    ''' On SQL Server and SQLite, database errors are shown and logged but not rethrown; on MySQL
    ''' they are only logged. The caller sees a normal return even when nothing was deleted. Other
    ''' exceptions are rethrown.
    ''' </summary>
    Public Sub Delete(Optional ByVal strCRNumber As String = "", _
    Optional ByVal strUserID As String = "", _
     Optional ByVal strExecutionDateTime As DateTime = Nothing) Implements IAuditTrail.Delete

        ' The backend name must match a Case label exactly. Any other value, including an empty
        ' one, only shows the configuration message and deletes nothing.
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDB
            Case "MySQL"
                ' The connection string and the connection and command objects are created before
                ' the Try, so exceptions raised while building them reach the caller without
                ' passing through the handlers below.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                ' Each call builds its own connection and command, so no connection is shared
                ' between methods or between calls.
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                Try
                    objConn.Open()

                    ' MySQL branches never set CommandTimeout, so the provider's default applies
                    ' here; the SQL Server and SQLite branches use 120 seconds.
                    With objCmd
                        .Connection = objConn

                        ' A row is removed if either key matches. With the optional defaults,
                        ' Delete("CR7") also removes every row whose User_ID is an empty string.
                        ' Delete() with no arguments removes every row whose CR_Number or User_ID
                        ' is empty, while rows holding NULL in both columns never match.
                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number) OR (User_ID = ?User_ID)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)


                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    ' In MySQL handlers, LogNoPrompt runs for every user. The SQL Server and
                    ' SQLite handlers call it only for members of the Windows Administrators role.
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        ' With a 120-second limit, a large delete can run past the 30-second
                        ' SqlCommand default before a timeout SqlException is raised and handled
                        ' below.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number) OR (User_ID = @User_ID)"

                        ' AddWithValue infers the SQL type from the .NET value, so both string
                        ' arguments are sent as nvarchar parameters.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is turned into a string and used as the lookup
                    ' key for a user-facing message text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    ' A trimmed length of 0 means the lookup gave nothing usable, so the generic
                    ' text is shown. Either way the exception has been caught here, and the method
                    ' continues after the Select Case.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Account - Database SQL General Error.  Error has been logged.", "Delete Account")
                    Else
                        MessageBox.Show("Account - " & mstrErrorMessage, "Delete Account")
                    End If

                    ' IsInRole checks the current Windows principal, so only administrators get
                    ' the extra LogNoPrompt entry. ErrorDatabase.LogException on the next step
                    ' runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number) OR (User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    ' SQLite has no message lookup. The provider's own message text is shown under
                    ' the same caption the SQL Server branch uses.
                    MessageBox.Show("Account - " & ex.Message, "Delete Account")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            ' No exception is raised here, and a Sub returns nothing, so the caller cannot tell
            ' this path from a successful delete.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Removes the rows whose Execution_Date_Time falls inside an inclusive range. MySQL receives
    ''' the bounds with their time of day, while SQL Server and SQLite receive only the date part at
    ''' midnight. Errors follow the Delete pattern: MySQL logs and continues, SQL Server and SQLite
    ''' show a message and log, and other exceptions are rethrown.
    ''' </summary>
    Public Sub Delete_By_Date_Range(ByVal dteMinimumDate As DateTime, ByVal dteMaximumDate As DateTime) Implements IAuditTrail.Delete_By_Date_Range
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        ' Both ends are inclusive and keep their time of day. With a maximum of
                        ' 17:00 on some day, a row stamped 16:59 that day is deleted and one
                        ' stamped 17:01 is kept.
                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL WHERE ( Execution_Date_Time >= ?Execution_DateRange1)" & _
                        " AND ( Execution_Date_Time <= ?Execution_DateRange2)"

                        .Parameters.Add("?Execution_DateRange1", dteMinimumDate)
                        .Parameters.Add("?Execution_DateRange2", dteMaximumDate)


                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL WHERE (Execution_Date_Time >= @Execution_DateRange1)" & _
                        " AND (Execution_Date_Time <= @Execution_DateRange2)"


                        ' Date drops the time part, so a maximum of 17:00 on some day becomes
                        ' midnight at the start of that day. Under the <= test, rows stamped later
                        ' that day are kept here, even though MySQL would delete those up to
                        ' 17:00. A minimum of 09:15 likewise widens to include the rows from
                        ' midnight onward.
                        .Parameters.AddWithValue("@Execution_DateRange1", dteMinimumDate.Date)
                        .Parameters.AddWithValue("@Execution_DateRange2", dteMaximumDate.Date)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Account - Database SQL General Error.  Error has been logged.", "Delete Account")
                    Else
                        MessageBox.Show("Account - " & mstrErrorMessage, "Delete Account")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL WHERE (Execution_Date_Time >= @Execution_DateRange1)" & _
                        " AND (Execution_Date_Time <= @Execution_DateRange2)"

                        ' Same midnight truncation of both bounds as in the SQL Server branch.
                        .Parameters.AddWithValue("@Execution_DateRange1", dteMinimumDate.Date)
                        .Parameters.AddWithValue("@Execution_DateRange2", dteMaximumDate.Date)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Account - " & ex.Message, "Delete Account")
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

    End Sub

    ''' <summary>
    ''' Returns every audit row in a DataSet, with a single table filled by the adapter. An unknown
    ''' backend shows the message box and returns a DataSet with no tables, so callers need to check
    ''' Tables.Count before reading Tables(0).
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements IAuditTrail.LoadProxy
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        Dim strSQL As String
        Dim objDS As New DataSet


        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand
                ' The adapter keeps a reference to objCmd, so the connection and CommandText set
                ' below are what Fill runs. Setting objCmd to Nothing afterwards only clears the
                ' local variable.
                Dim objDA As New MySqlDataAdapter(objCmd)


                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL"

                    End With

                    ' Fill adds a table named Table. The connection was opened before Fill, so
                    ' Fill leaves it open and the Close below ends it.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    ' A MySQL read error is passed to the caller here, unlike in Delete, where it
                    ' is only logged.
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try


            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)


                ' The SQL Server and SQLite branches have no Try, so an error from Open or Fill
                ' goes straight to the caller without the message box and logging used in the
                ' other methods.
                objConn.Open()

                With objCmd
                    .Connection = objConn
                    .CommandTimeout = 120
                    ' WITH(NOLOCK) reads without taking shared locks, so writers do not block the
                    ' read and the result can include rows from transactions that have not yet
                    ' committed.
                    .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WITH(NOLOCK)"

                End With

                objDA.Fill(objDS)
                objCmd = Nothing
                objConn.Close()


            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)


                objConn.Open()

                With objCmd
                    .Connection = objConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL"

                End With

                objDA.Fill(objDS)
                objCmd = Nothing
                objConn.Close()

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        Return objDS

    End Function

    ''' <summary>
    ''' Returns a single audit row as a structAuditTrail. Several rows can share a CR number and
    ''' user, but only the first row of the filled table is copied, and with no ORDER BY that is
    ''' whichever row the database returns first. When nothing matches, a database error was
    ''' handled, or the backend is unknown, the structure comes back with its default field values.
    ''' </summary>
    Public Function LoadRecord(ByVal strCRNumber As String, ByVal strUserID As String) As structAuditTrail Implements IAuditTrail.LoadRecord

        ' Function Purpose: This function fills in all Properties of the Requested Audit Trail.
        '                   If the Audit Trail Table is not located as expected, a Message box
        '                   is called out to let the user know of a problem accessing data correctly.

        'Input Parameters: Audit Trail's CR Number and User ID
        'Returns: The Audit Trail structure that holds the information

        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        Dim objDs As New DataSet
        Dim sAuditTrail As New structAuditTrail

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand
                Dim objDA As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        ' Both keys must match here (AND), whereas Delete and ConditionSave accept
                        ' a match on either key (OR).
                        .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number) AND (User_ID = ?User_ID)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                    End With

                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()

                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WITH(NOLOCK) WHERE (CR_Number = @CR_Number) AND (User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()

                Catch ex As SqlException
                    ' If Open or Fill failed before any table was added, the row check below finds
                    ' no table and the empty structure is returned after this message.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Audit Trail - Database SQL General Error.  Error has been logged.", "Load Audit Trail")
                    Else
                        MessageBox.Show("Audit Trail - " & mstrErrorMessage, "Load Audit Trail")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception

                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number) AND (User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Audit Trail - " & ex.Message, "Load Audit Trail")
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

        ' Both tests are needed. A failed or skipped query leaves no table at all, and a query
        ' with no match leaves a table with no rows; Rows(0) would raise in either case.
        If objDs.Tables.Count > 0 AndAlso objDs.Tables(0).Rows.Count > 0 Then

            With objDs.Tables(0).Rows(0)

                ' Convert.ToString turns a DBNull column into an empty string, so NULL text
                ' columns come back as "" rather than Nothing.
                sAuditTrail.CRNumber = Convert.ToString(.Item("CR_Number"))

                sAuditTrail.UserID = Convert.ToString(.Item("User_ID"))

                ' A NULL time maps to CalnoRixConstant.MinDate(). Convert.ToDateTime cannot convert
                ' DBNull and would raise instead.
                If IsDBNull(.Item("Execution_Date_Time")) Then
                    sAuditTrail.ExecutionDateTime = CalnoRixConstant.MinDate()
                Else
                    sAuditTrail.ExecutionDateTime = Convert.ToDateTime(.Item("Execution_Date_Time"))
                End If

                sAuditTrail.FunctionName = Convert.ToString(.Item("Function_Name"))

                sAuditTrail.Action = Convert.ToString(.Item("Action"))
            End With
        End If

        objDs = Nothing

        Return sAuditTrail

    End Function

    ''' <summary>
    ''' Runs the same AND query as LoadRecord but returns the whole DataSet, so every matching row
    ''' is visible. MySQL errors are rethrown. SQL Server and SQLite errors are shown and logged,
    ''' and the DataSet comes back with whatever Fill added, usually no table.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IAuditTrail.LoadRecords

        'Function Purpose:  This Function returns an instance of a Table Class filled with
        '                   Records.

        'Input Parameters: Audit Trail's CR Number and User ID
        'Returns: The datatable that holds the information

        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        Dim objDs As New DataSet
        Dim sAuditTrail As New structAuditTrail

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand
                Dim objDA As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number) AND (User_ID = ?User_ID)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                    End With

                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()

                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WITH(NOLOCK) WHERE (CR_Number = @CR_Number) AND (User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Audit Trail - Database SQL General Error.  Error has been logged.", "Load Audit Trail")
                    Else
                        MessageBox.Show("Audit Trail - " & mstrErrorMessage, "Load Audit Trail")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception

                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number) AND (User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Audit Trail - " & ex.Message, "Load Audit Trail")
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

        Return objDs
    End Function
    ''' <summary>
    ''' Filters one CR number by a date range, optionally narrowed by user and by function name;
    ''' passing the text ALL for either argument drops that filter. The four If branches in each
    ''' backend cover every combination of the two ALL tests, so exactly one of them builds the
    ''' command. A non-ALL value is matched differently per backend: MySQL uses LIKE with % on both
    ''' sides for both, SQL Server uses equality for both, and SQLite uses equality for the user and
    ''' LIKE for the function name.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strFunction As String, _
    ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet Implements IAuditTrail.LoadRecords

        'Function Purpose:  This Function returns an instance of a Table Class filled with
        '                   Records.

        'Input Parameters: Audit Trail's CR Number, User ID, Function Name and Date Range
        'Returns: The datatable that holds the information

        Dim strDB As String = CalnoRixRegReader.getDatabaseType()
        Dim objDs As New DataSet
        Dim sAuditTrail As New structAuditTrail

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand
                Dim objDA As New MySqlDataAdapter(objCmd)

                ' The range is widened to whole days. A from value of 09:15 becomes 00:00:00 that
                ' day and a to value of 14:40 becomes 23:59:59, so both end days are included in
                ' full.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConn.Open()
                    ' VB And evaluates both sides, which does no harm here because both sides are
                    ' plain comparisons. A strUserID of Nothing compares unequal to ALL, so it is
                    ' treated as a filter and becomes the pattern "%%", which matches any non-NULL
                    ' User_ID.
                    If strFunction = "ALL" And strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number AND Execution_Date_Time >= ?Date_From AND Execution_Date_Time <= ?Date_To)"
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?Date_From", dteDateFrom)
                            .Parameters.Add("?Date_To", dteDateTo)
                        End With
                    ElseIf strFunction = "ALL" And Not strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number AND User_ID LIKE ?User_ID AND Execution_Date_Time >= ?Date_From AND Execution_Date_Time <= ?Date_To)"
                            .Parameters.Add("?CR_Number", strCRNumber)
                            ' Wrapping the value in % makes this a substring match, so the
                            ' argument ann matches User_ID values ann, joann and annie. An _ or %
                            ' inside the argument also acts as a LIKE wildcard.
                            .Parameters.Add("?User_ID", "%" & strUserID & "%")
                            .Parameters.Add("?Date_From", dteDateFrom)
                            .Parameters.Add("?Date_To", dteDateTo)
                        End With
                    ElseIf Not strFunction = "ALL" And Not strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number AND User_ID LIKE ?User_ID AND Function_Name LIKE ?Function_Name" &
                                           " AND Execution_Date_Time >= ?Date_From AND Execution_Date_Time <= ?Date_To)"
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", "%" & strUserID & "%")
                            .Parameters.Add("?Function_Name", "%" & strFunction & "%")
                            .Parameters.Add("?Date_From", dteDateFrom)
                            .Parameters.Add("?Date_To", dteDateTo)
                        End With
                    ElseIf Not strFunction = "ALL" And strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number AND Function_Name LIKE ?Function_Name AND Execution_Date_Time >= ?Date_From AND Execution_Date_Time <= ?Date_To)"
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?Function_Name", "%" & strFunction & "%")
                            .Parameters.Add("?Date_From", dteDateFrom)
                            .Parameters.Add("?Date_To", dteDateTo)
                        End With
                    End If
                    ' Fill runs whichever of the four commands was built; all four filter on
                    ' CR_Number and both date bounds.
                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()

                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand
                Dim objDA As New SqlDataAdapter(objCmd)
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConn.Open()
                    ' In this backend a non-ALL user or function must equal the column exactly, so
                    ' ann does not match joann as it would on MySQL.
                    If strFunction = "ALL" And strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            ' Each SQL Server SELECT that fills a DataSet in this class uses
                            ' WITH(NOLOCK), so all of them can return uncommitted rows.
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf strFunction = "ALL" And Not strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf Not strFunction = "ALL" And Not strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID" & _
                                            " AND Function_Name = @Function_Name AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Function_Name", strFunction)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf Not strFunction = "ALL" And strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND Function_Name = @Function_Name" & _
                                            " AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Function_Name", strFunction)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    End If

                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Audit Trail - Database SQL General Error.  Error has been logged.", "Load Audit Trail")
                    Else
                        MessageBox.Show("Audit Trail - " & mstrErrorMessage, "Load Audit Trail")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    objConn.Open()
                    ' Here User_ID is compared by equality and Function_Name by LIKE with %
                    ' wildcards, which mixes the MySQL and SQL Server rules.
                    If strFunction = "ALL" And strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf strFunction = "ALL" And Not strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf Not strFunction = "ALL" And Not strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number AND User_ID = @User_ID" & _
                                           " AND Function_Name LIKE @Function_Name AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            ' Only the function name is wrapped in %; the user must still match
                            ' exactly.
                            .Parameters.AddWithValue("@Function_Name", "%" & strFunction & "%")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf Not strFunction = "ALL" And strUserID = "ALL" Then
                        With objCmd
                            .Connection = objConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number AND Function_Name LIKE @Function_Name" & _
                                           " AND Execution_Date_Time >= @Date_From AND Execution_Date_Time <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Function_Name", "%" & strFunction & "%")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    End If
                    objDA.Fill(objDs)
                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Audit Trail - " & ex.Message, "Load Audit Trail")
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

        ' When a SQL Server or SQLite error was handled, or the backend was unknown, the DataSet
        ' may hold no table, so callers reading Tables(0) need to check Tables.Count first.
        Return objDs

    End Function

    ''' <summary>
    ''' Inserts one new row built from the structure. The optional key parameters are overwritten
    ''' from the structure at the start, so anything a caller passes for them has no effect on the
    ''' row. No branch has a Try, so provider errors from Open or ExecuteNonQuery reach the caller
    ''' unchanged.
    ''' </summary>
    Public Sub Save(ByVal sAuditTrail As structAuditTrail, Optional ByVal strCRNumber As String = "", _
                    Optional ByVal strUserID As String = "", _
                    Optional ByVal dteExecutionDateTime As DateTime = Nothing) Implements IAuditTrail.Save


        'Function Purpose:  This function accepts an Audit Trail structure and writes it
        '                   as a new record by executing an insert SQL statement.

        'Input Parameters: accepts the Audit Trail structure
        'Returns: nothing; the insert SQL statement is performed.

        strCRNumber = sAuditTrail.CRNumber
        strUserID = sAuditTrail.UserID
        dteExecutionDateTime = sAuditTrail.ExecutionDateTime

        ' These copies let GetBusinessRules see the latest saved record. They are made before the
        ' insert, so the fields change even when the insert then fails or the backend is unknown.
        CRNumber = sAuditTrail.CRNumber
        UserID = sAuditTrail.UserID
        ExecutionDateTime = sAuditTrail.ExecutionDateTime
        FunctionName = sAuditTrail.FunctionName
        Action = sAuditTrail.Action

        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                objConn.Open()

                With objCmd
                    .Connection = objConn

                    .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL ( CR_Number, User_ID, Execution_Date_Time, Function_Name, Action)" & _
                        " VALUES ( ?CR_Number, ?User_ID, ?Execution_Date_Time, ?Function_Name, ?Action)"

                    ' The key values come from the local copies set above and the text columns
                    ' from the instance fields. Both were taken from the same structure, so they
                    ' agree.
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    ' The time of day is stored as given, and the range methods compare against
                    ' it. Delete_By_Date_Range on SQL Server and SQLite, and Save_By_Date_Range on
                    ' MySQL, cut their bounds to midnight, while the filtered LoadRecords widens
                    ' its bounds to whole days.
                    .Parameters.Add("?Execution_Date_Time", dteExecutionDateTime)
                    .Parameters.Add("?Function_Name", FunctionName)
                    .Parameters.Add("?Action", Action)

                    .ExecuteNonQuery()
                End With

                objCmd = Nothing
                objConn.Close()

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                objConn.Open()

                With objCmd
                    .Connection = objConn
                    .CommandTimeout = 120
                    .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL ( CR_Number, User_ID, Execution_Date_Time, Function_Name, Action)" & _
                        " VALUES ( @CR_Number, @User_ID, @Execution_Date_Time, @Function_Name, @Action)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Execution_Date_Time", dteExecutionDateTime)
                    .Parameters.AddWithValue("@Function_Name", FunctionName)
                    .Parameters.AddWithValue("@Action", Action)

                    .ExecuteNonQuery()
                End With

                objCmd = Nothing
                objConn.Close()

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)

                objConn.Open()

                With objCmd
                    .Connection = objConn
                    .CommandTimeout = 120

                    .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL ( CR_Number, User_ID, Execution_Date_Time, Function_Name, Action)" & _
                       " VALUES ( @CR_Number, @User_ID, @Execution_Date_Time, @Function_Name, @Action)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Execution_Date_Time", dteExecutionDateTime)
                    .Parameters.AddWithValue("@Function_Name", FunctionName)
                    .Parameters.AddWithValue("@Action", Action)

                    .ExecuteNonQuery()
                End With

                objCmd = Nothing
                objConn.Close()
            ' Nothing is inserted and no exception is raised, but the instance fields have already
            ' been updated above.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Copies, rather than moves, the rows in an inclusive Execution_Date_Time range into
    ''' TTEC_AUDIT_TRAIL_SAVE; the live rows stay until Delete_By_Date_Range or DeleteProxy removes
    ''' them. Because the copy uses SELECT *, the save table needs the same columns in the same
    ''' order. Running it twice for one range inserts the rows twice unless the save table refuses
    ''' duplicates. MySQL errors are logged and the method continues.
    ''' </summary>
    Public Sub Save_By_Date_Range(ByVal dteMinimumDate As DateTime, ByVal dteMaximumDate As DateTime) Implements IAuditTrail.Save_By_Date_Range


        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE " & _
                                        " SELECT * FROM TTEC_AUDIT_TRAIL WHERE " & _
                                        " Execution_Date_Time >= ?Execution_DateRange1 AND " & _
                                        " Execution_Date_Time <= ?Execution_DateRange2"


                        ' MySQL receives only the date part of each bound here, so with a maximum
                        ' of 17:00 on some day the copy stops at midnight at the start of that
                        ' day. The SQL Server and SQLite branches pass the full values.
                        ' Delete_By_Date_Range truncates on the opposite backends, so calling both
                        ' with the same arguments affects the same rows only when both bounds are
                        ' already at midnight.
                        .Parameters.Add("?Execution_DateRange1", dteMinimumDate.Date)
                        .Parameters.Add("?Execution_DateRange2", dteMaximumDate.Date)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE " & _
                                        " SELECT * FROM TTEC_AUDIT_TRAIL WHERE " & _
                                        " Execution_Date_Time >= @Execution_DateRange1 AND " & _
                                        " Execution_Date_Time <= @Execution_DateRange2"


                        .Parameters.AddWithValue("@Execution_DateRange1", dteMinimumDate)
                        .Parameters.AddWithValue("@Execution_DateRange2", dteMaximumDate)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Account - Database SQL General Error.  Error has been logged.", "Delete Account")
                    Else
                        MessageBox.Show("Account - " & mstrErrorMessage, "Delete Account")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE " & _
                                        " SELECT * FROM TTEC_AUDIT_TRAIL WHERE " & _
                                        " Execution_Date_Time >= @Execution_DateRange1 AND " & _
                                        " Execution_Date_Time <= @Execution_DateRange2"


                        ' SQLite also receives the full bounds, matching SQL Server rather than
                        ' MySQL in this method.
                        .Parameters.AddWithValue("@Execution_DateRange1", dteMinimumDate)
                        .Parameters.AddWithValue("@Execution_DateRange2", dteMaximumDate)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Account - " & ex.Message, "Delete Account")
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

    End Sub

    ''' <summary>
    ''' Copies the same rows that Delete removes, because both use CR_Number = value OR User_ID =
    ''' value. Calling ConditionSave before Delete with the same arguments keeps a copy of the
    ''' deleted rows, while the reverse order copies nothing. MySQL errors are rethrown here, unlike
    ''' in Delete. SQL Server and SQLite errors are shown and logged.
    ''' </summary>
    Public Sub ConditionSave(Optional ByVal strCRNumber As String = "",  _
                        Optional ByVal strUserID As String = "") Implements IAuditTrail.ConditionSave

        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        ' Only the rows present at this moment are copied. Each call inserts a
                        ' fresh copy, so repeating it duplicates rows in the save table unless
                        ' that table refuses them.
                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = ?CR_Number) OR (User_ID = ?User_ID)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number) OR (User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Account - Database SQL General Error.  Error has been logged.", "Save Account")
                    Else
                        MessageBox.Show("Account - " & mstrErrorMessage, "Save Account")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE SELECT * FROM TTEC_AUDIT_TRAIL WHERE (CR_Number = @CR_Number) OR (User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)


                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Account - " & ex.Message, "Save Account")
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
    End Sub

    ''' <summary>
    ''' Copies every live audit row into TTEC_AUDIT_TRAIL_SAVE with no filter and leaves the live
    ''' table unchanged. Calling it before DeleteProxy keeps a copy of everything DeleteProxy then
    ''' removes. The two calls share no transaction, so a row inserted between them is deleted
    ''' without being copied.
    ''' </summary>
    Public Sub SaveProxy() Implements IAuditTrail.SaveProxy
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE SELECT * FROM TTEC_AUDIT_TRAIL"

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    ' MySQL errors are rethrown here, whereas the MySQL handler in DeleteProxy
                    ' only logs them.
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE SELECT * FROM TTEC_AUDIT_TRAIL"

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Account - Database SQL General Error.  Error has been logged.", "Save Account")
                    Else
                        MessageBox.Show("Account - " & mstrErrorMessage, "Save Account")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "INSERT INTO TTEC_AUDIT_TRAIL_SAVE SELECT * FROM TTEC_AUDIT_TRAIL"

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Account - " & ex.Message, "Save Account")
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

    End Sub

    ''' <summary>
    ''' Empties TTEC_AUDIT_TRAIL with an unfiltered DELETE and leaves TTEC_AUDIT_TRAIL_SAVE alone.
    ''' SQL Server and SQLite failures show a message and are logged. Non-provider exceptions are
    ''' rethrown.
    ''' </summary>
    Public Sub DeleteProxy() Implements IAuditTrail.DeleteProxy
        Dim strDB As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL"

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As MySqlException
                    ' A failed MySQL delete is logged to both loggers and the method returns
                    ' normally with the live rows still present, so a caller gets no signal that
                    ' the table was not emptied.
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL"

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Account - Database SQL General Error.  Error has been logged.", "Delete All Account")
                    Else
                        MessageBox.Show("Account - " & mstrErrorMessage, "Delete All Account")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM TTEC_AUDIT_TRAIL"

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Account - " & ex.Message, "Delete All Account")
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

    End Sub

End Class
