' Reads permit and job numbers from ttec_ted_permit and returns them as a DataSet, or, in
' LoadRecord, as one mapped struct value. Most of the queries join to ttec_ted_header on the job
' number, and some also join on CR number and user. Each call creates its own connection, command
' and adapter, opens the connection, fills a new DataSet and closes the connection again, so no
' call relies on another having run first. Failures take two routes: MySQL errors and any
' non-provider exception go back to the caller, while SQL Server and SQLite errors are shown in a
' dialog and logged, and the method still returns its DataSet. The only per-instance state is
' mstrErrorMessage and the two validated public fields, which none of the query methods read.
Imports System.ComponentModel
Imports TradEConnectShared.Interfaces
Imports Business.Rules.Base
Imports System.Data.SqlTypes
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Attributes, Business.Rules.Base.Validate, Business.Rules.Base.Errors
Imports System.Data
Imports System.Windows
Imports System.Windows.Forms
Imports TradEConnectShared
Imports TradEConnectShared.Structures

''' <summary>
''' Data access for permit and job number lists. Every method calls getDatabaseType first and
''' runs one of three provider branches, keyed on the strings "MySQL", "SQLEXPRESS" and
''' "SQLite". Inheriting MarshalByRefObject lets a caller in another application domain hold a
''' proxy to this class. The queries, dialogs and logging then run in the domain that owns the
''' instance.
''' </summary>
Public Class HeaderViewPermitDC
    Inherits MarshalByRefObject
    Implements IHeaderViewPermit


#Region "   Business Rules "

    ''' <summary>
    ''' Starts as an empty string so it is never Nothing. Only the SQL Server catch blocks write it:
    ''' each overwrites it with the lookup result and reads it straight back to choose the dialog
    ''' text. SQLite and MySQL failures leave whatever value an earlier SQL Server failure put here.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validate.Validation
    ''' <summary>
    ''' These attributes feed Validation.GetBusinessRules, which reports this field as "Permit
    ''' Number" and checks it against 12 characters.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayName("Permit Number"), Business.Rules.Base.Attributes.MaxLength(12)>
    Public CASCPermitCode As String
    ''' <summary>
    ''' Reported as "Job Number" by the validation and held to at most 11 characters.
    ''' </summary>
    <Business.Rules.Base.Attributes.MaxLength(11), Business.Rules.Base.Attributes.DisplayName("Job Number")>
    Public CASCPermitCondition As String

    ''' <summary>
    ''' The rules come from the attributes on this instance's public fields. The current values
    ''' of CASCPermitCode and CASCPermitCondition are what get checked.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IHeaderViewPermit.GetBusinessRules
        ' Me is passed, so the check uses this object's attribute rules and the field values as
        ' they are at the moment of the call. No method in this class calls it before running a
        ' query, and none of the queries read CASCPermitCode or CASCPermitCondition, so validation
        ' is entirely up to the caller.
        Return Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region "   Queries "

    ''' <summary>
    ''' Lists every permit that has a non-empty permit number and whose job has a header of one
    ''' of the five permit message types, across all users and CR numbers. Rows come highest
    ''' Job_Number first, then Permit_Number ascending within a job.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements IHeaderViewPermit.LoadProxy
        ' Fetched at the start of every call rather than stored on the instance. The Select Case
        ' below needs it to equal one of the three provider strings exactly, or the call ends in
        ' the Case Else prompt.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' Created before the Select Case, so every path that does not throw returns a real DataSet
        ' object rather than Nothing. This includes Case Else and a handled SQL Server or SQLite
        ' failure.
        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
                ' The same type string is used as the key for the connection string, so each
                ' provider reads its own configured value.
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                ' The connection is constructed outside the Try. An exception raised while parsing
                ' the connection string here goes straight to the caller, and the Finally below
                ' does not run for it.
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionString)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter is tied to the command object before the command has a connection or
                ' text. Fill uses the command's state as it is when Fill runs, so filling in the
                ' With block beforehand is enough.
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    ' An exception from Open falls into the MySQL catch and is rethrown. In this
                    ' branch the caller therefore sees connection failures directly and no dialog
                    ' is shown, unlike the SQL Server and SQLite branches.
                    mysqlConn.Open()
                    ' No CommandTimeout is set in this branch, so the MySQL provider's default
                    ' applies.
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' The join is on Job_Number alone, so a permit row is repeated once per
                        ' matching header. For example, one permit whose job has two headers of
                        ' listed types returns two rows with the same Job_Number and
                        ' Permit_Number, differing only in Message_Type. A NULL Permit_Number is
                        ' also excluded, because NULL <> '' is not true.
                        .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                            " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                            " WHERE ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') " &
                            " AND ttec_ted_permit.Permit_Number <> '' " &
                            " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"
                    End With

                    ' With no table name given, Fill creates a table named "Table" as Tables(0),
                    ' with one column per selected field: Job_Number, Permit_Number and
                    ' Message_Type.
                    mysqlAdapter.Fill(objds)

                    ' Clearing the local reference does not touch objds, which already holds the
                    ' rows that Fill copied.
                    mysqlCmd = Nothing
                    ' Fill leaves an already-open connection open. This explicit Close is what
                    ' releases it after a successful read.
                    mysqlConn.Close()
                Catch mysqlExcept As MySql.Data.MySqlClient.MySqlException
                    ' The MySQL exception goes back to the caller unchanged in type. The Finally
                    ' below still closes the connection as the exception leaves the method.
                    Throw mysqlExcept
                Catch ex As Exception
                    ' Any exception that is not a MySqlException also goes to the caller, with no
                    ' dialog and no log entry here.
                    Throw ex
                Finally
                    ' Calling Close on a connection that is already closed raises no error.
                    ' Calling it again after the Close inside the Try is therefore allowed, and it
                    ' is what closes the connection on the exception paths.
                    mysqlConn.Close()
                End Try
            ' This branch uses the SqlClient provider. It works with whatever SQL Server instance
            ' the configured connection string names, not only an Express edition.
            Case Is = "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    ' Open sits inside the Try. A server that cannot be reached therefore
                    ' raises a SqlException that is shown and logged here rather than reaching
                    ' the caller.
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        ' After 120 seconds a running query is cancelled with a SqlException,
                        ' which the catch below shows and logs instead of throwing.
                        .CommandTimeout = 120
                        ' This is the same text as the MySQL branch. SQL Server ignores trailing
                        ' spaces when comparing strings, so a Permit_Number made only of spaces
                        ' counts as equal to '' and is left out here.
                        .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                            " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                            " WHERE ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') " &
                            " AND ttec_ted_permit.Permit_Number <> '' " &
                            " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"
                    End With

                    ' Fill runs the command and copies every row into objds before returning. The
                    ' connection stays open until the Close on the next line but one.
                    sqlAdapter.Fill(objds)

                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SqlClient.SqlException
                    ' SQL Server failures are handled here and not rethrown. The error number
                    ' is looked up to get a user text, a generic text is shown when the lookup
                    ' returns blank, and the exception is logged. The method then falls
                    ' through and returns whatever objds holds, which may be no table at all.
                    ' Callers cannot tell a failed query from an empty one by the return value
                    ' alone.
                    mstrErrorMessage = ""
                    ' mstrErrorMessage is instance state, reset and reassigned by every SQL
                    ' Server failure in this class. Two calls running at once on one instance
                    ' share it.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    ' A lookup result that is empty or made only of spaces selects the fixed
                    ' general text. Any other text is shown after a "Permit Number - " prefix on
                    ' the next branch.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so this data call does not return until
                        ' the user closes the dialog.
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        ' The caption here is "Permit Number", while the general-error dialog
                        ' above uses "Load Permit Number". The caption therefore shows whether the
                        ' lookup found a text for the error number.
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    ' The extra LogNoPrompt call runs only when the Windows user is in the
                    ' built-in Administrators role. ErrorDatabase.LogException below runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        ' This runs before ErrorDatabase.LogException, so for an administrator the
                        ' same exception object is passed to both routines, one after the other.
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ' This is the last step of the catch. If it raises, that exception leaves the
                    ' method after the Finally has closed the connection, and no DataSet is
                    ' returned.
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    ' Exceptions other than SqlException are neither shown nor logged here; they
                    ' go to the caller. The user therefore learns of the two kinds of failure by
                    ' different routes.
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            ' System.Data is imported, so SQLite here resolves to the System.Data.SQLite provider
            ' namespace.
            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        ' The text is identical to the other two branches, but SQLite does not pad
                        ' when comparing strings. A Permit_Number of only spaces is therefore not
                        ' equal to '' and is included here, unlike under SQL Server. The IN list
                        ' is also matched with SQLite's default case-sensitive comparison, so only
                        ' the exact uppercase spellings match.
                        .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                            " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                            " WHERE ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') " &
                            " AND ttec_ted_permit.Permit_Number <> '' " &
                            " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"
                    End With

                    ' As in the other branches, the result lands in Tables(0), so callers can use
                    ' that index whichever provider ran.
                    sqlliteAdapter.Fill(objds)

                    sqlliteCmd = Nothing
                    sqlliteConn.Close()
                Catch sqlLiteExcept As SQLite.SQLiteException
                    ' No lookup table is used for SQLite. The provider's own Message text goes
                    ' straight into the dialog, so its wording comes from the SQLite library.
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                ' Any database type other than the three matched strings shows this prompt.
                ' The method then returns an empty DataSet with no tables.
                MessageBox.Show("Please check configuration.")
        End Select

        ' The same DataSet instance created at the top is returned on every path that does not
        ' throw.
        Return objds
    End Function

    ''' <summary>
    ''' Lists permits of one CR number and one user, limited to the five permit message types.
    ''' With bolLoadAllPermitNo True, all such permits are returned. With it False, only permits
    ''' approved in the last three months are returned, widened to six months when that finds
    ''' none.
    ''' </summary>
    Public Function LoadPermitNumberRecords(ByVal strCRNumber As String, ByVal strUserID As String,
                                            ByVal strSection As String, ByVal bolLoadAllPermitNo As Boolean) As DataSet Implements IHeaderViewPermit.LoadPermitNumberRecords
        ' Read once per call; the branch taken below depends only on this value and not on
        ' strSection or the other arguments.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
            Case Is = "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)



                Try
                    ' If Open fails, the SqlException catch runs, neither query executes, and the
                    ' returned DataSet holds no table at all.
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' The two texts differ only in the approval-date filter. Both use
                        ' @CR_Number and @User_ID, so the bindings added after this block
                        ' serve either one.
                        If bolLoadAllPermitNo = True Then
                            ' With bolLoadAllPermitNo True, the only filters are CR number, user
                            ' id, the five message types and a non-empty permit number. The CR and
                            ' user values are sent as parameters and compared exactly, so an empty
                            ' string matches only rows whose column is empty and never widens the
                            ' search.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                          " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                          " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                           " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') AND ttec_ted_permit.Permit_Number <> '' " &
                           " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"

                        Else
                            ' GETDATE()-1 takes one day off the server's current date and time,
                            ' and DATEADD then goes back three months. Run on the 15th at 09:30,
                            ' the bound is the 14th at 09:30 three months earlier, so the time of
                            ' day still applies. When that day does not exist in the target month,
                            ' DATEADD uses the month's last day instead.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                          " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                          " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                           " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') AND ttec_ted_permit.Permit_Number <> '' " &
                           " AND ttec_ted_permit.Permit_Approval_Date >= DATEADD(MONTH, -3, GETDATE()-1) " &
                           " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"

                        End If

                    End With

                    ' Parameters are added after CommandText is chosen and before Fill.
                    ' AddWithValue infers nvarchar from the String argument.
                    sqlCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                    ' If strCRNumber or strUserID is Nothing, AddWithValue stores a null Value,
                    ' which SqlClient does not send. The server then reports the parameter as not
                    ' supplied, and the SqlException catch shows and logs that error.
                    sqlCmd.Parameters.AddWithValue("@User_ID", strUserID)
                    sqlAdapter.Fill(objds)
                    sqlCmd = Nothing
                    ' The connection is closed between the two windows. The six-month query below
                    ' reopens the same object, and with SqlClient's connection pooling that
                    ' normally reuses a pooled physical connection.
                    sqlConn.Close()

                    ' When bolLoadAllPermitNo is False and the three-month window found
                    ' nothing, the same filters run again over six months. The second Fill
                    ' writes into the same DataSet. The first Fill already created Tables(0)
                    ' with the result's columns even though it had no rows, so the six-month
                    ' rows are appended to that table. Callers read Tables(0) whichever window
                    ' produced the rows. When bolLoadAllPermitNo is True no date filter
                    ' applies and this step never runs.
                    If Not (bolLoadAllPermitNo = True) Then
                        ' An empty result is the only trigger for the wider search. For example,
                        ' with permits approved one and five months ago, the three-month query
                        ' finds the first and returns only it. If only the five-month-old permit
                        ' exists, the three-month query finds nothing and the six-month query
                        ' returns it. A single recent row therefore hides all older ones.
                        If objds.Tables(0).Rows.Count = 0 Then
                            ' The first command was set to Nothing, so a new command and
                            ' adapter are built here. The connection object closed above is
                            ' reopened rather than replaced. Both parameters must be bound
                            ' again on the new command, because bindings belong to the command
                            ' and not to the connection.
                            sqlCmd = New SqlClient.SqlCommand
                            sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)

                            sqlConn.Open()
                            With sqlCmd
                                .Connection = sqlConn
                                .CommandTimeout = 120
                                ' This text differs from the three-month one only in the -6. The
                                ' three-month window lies inside this one and returned nothing, so
                                ' apart from rows written in between, the appended rows fall
                                ' between six and three months before yesterday.
                                .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                               " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                               " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                               " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') AND ttec_ted_permit.Permit_Number <> '' " &
                               " AND ttec_ted_permit.Permit_Approval_Date >= DATEADD(MONTH, -6, GETDATE()-1) " &
                               " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"
                            End With

                            sqlCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                            sqlCmd.Parameters.AddWithValue("@User_ID", strUserID)
                            ' Both texts select the same three columns, so Fill matches them by
                            ' name onto the columns Tables(0) already has and adds no new ones.
                            sqlAdapter.Fill(objds)
                            sqlCmd = Nothing
                            sqlConn.Close()
                        End If
                    End If

                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' A failure in the six-month query also lands here. By then Tables(0) exists
                    ' with no rows, so the caller gets an empty table rather than no table at all.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        If bolLoadAllPermitNo = True Then
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                          " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                          " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                           " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') AND ttec_ted_permit.Permit_Number <> '' " &
                           " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"

                        Else
                            ' DATE('now','-3 month') is computed in UTC and gives a date with no
                            ' time part, so this window starts at midnight. It has no one-day
                            ' offset, unlike the SQL Server text. How the >= comparison behaves
                            ' depends on how Permit_Approval_Date is stored, because SQLite
                            ' compares date text as text.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                          " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                          " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                           " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') " &
                           " AND ttec_ted_permit.Permit_Number <> '' AND ttec_ted_permit.Permit_Approval_Date >= DATE('now','-3 month')" &
                           " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"

                        End If

                    End With

                    ' System.Data.SQLite accepts the @ prefix in both the command text and the
                    ' parameter name, so these names match the placeholders as written.
                    sqlliteCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                    sqlliteCmd.Parameters.AddWithValue("@User_ID", strUserID)
                    sqlliteAdapter.Fill(objds)
                    sqlliteCmd = Nothing
                    sqlliteConn.Close()

                    ' This is the same widening as in the SQL Server branch: an empty
                    ' three-month result triggers the six-month query, and its rows are
                    ' appended into Tables(0).
                    If Not (bolLoadAllPermitNo = True) Then
                        If objds.Tables(0).Rows.Count = 0 Then
                            ' A new command and adapter are built because the first command
                            ' was set to Nothing. The closed connection is reopened below, and
                            ' both parameters are bound again.
                            sqlliteCmd = New SQLite.SQLiteCommand
                            sqlliteAdapter = New SQLite.SQLiteDataAdapter(sqlliteCmd)

                            sqlliteConn.Open()
                            With sqlliteCmd
                                .Connection = sqlliteConn
                                .CommandTimeout = 120
                                ' Only the '-6 month' modifier differs from the three-month SQLite
                                ' text. The six-month result is appended to the still-empty
                                ' Tables(0) in the same way as in the SQL Server branch.
                                .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                               " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                               " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                               " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI') " &
                               " AND ttec_ted_permit.Permit_Number <> '' AND ttec_ted_permit.Permit_Approval_Date >= DATE('now','-6 month')" &
                               " ORDER BY ttec_ted_permit.Job_Number DESC , ttec_ted_permit.Permit_Number ASC"

                            End With

                            sqlliteCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                            sqlliteCmd.Parameters.AddWithValue("@User_ID", strUserID)
                            sqlliteAdapter.Fill(objds)
                            sqlliteCmd = Nothing
                            sqlliteConn.Close()
                        End If
                    End If

                Catch sqlLiteExcept As SQLite.SQLiteException
                    ' A SQLiteException from either Fill lands here. No lookup is made on this
                    ' path, so mstrErrorMessage keeps its previous value.
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return objds
    End Function

    ''' <summary>
    ''' Same flow as the four-argument overload, but only for message type 'IPTPMT', and with no
    ''' command timeout on the SQL Server branch.
    ''' </summary>
    Public Function LoadPermitNumberRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal bolLoadAllPermitNo As Boolean) As DataSet Implements IHeaderViewPermit.LoadPermitNumberRecords
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
            Case Is = "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        ' A CommandTimeout of 0 lets SqlClient wait without limit, unlike the
                        ' 120 seconds used elsewhere in this class. A slow scan here blocks
                        ' the calling thread until the server answers.
                        .CommandTimeout = 0
                        If bolLoadAllPermitNo = True Then
                            ' 'IPTPMT' is compared with =, not an IN list, so this overload
                            ' returns only rows whose header has that one type. Message_Type is
                            ' still selected, so the column set matches the four-argument overload
                            ' and a caller can bind either result the same way.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                                 " AND ttec_ted_header.Message_Type = 'IPTPMT' AND ttec_ted_permit.Permit_Number <> '' " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC, ttec_ted_permit.Permit_Number ASC"
                        Else
                            ' GETDATE runs on the server, so the three-month bound follows the
                            ' server's clock and time zone, not the client's. The one-day offset
                            ' and the month-end handling are the same as in the four-argument
                            ' overload.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                                 " AND ttec_ted_header.Message_Type = 'IPTPMT' AND ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_permit.Permit_Approval_Date >= DATEADD(MONTH, -3, GETDATE()-1)" &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC, ttec_ted_permit.Permit_Number ASC"
                        End If


                    End With

                    ' SqlClient matches parameters by name, so the order of these two AddWithValue
                    ' calls does not matter. Both texts above contain both placeholders, so both
                    ' bindings are always used.
                    sqlCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                    sqlCmd.Parameters.AddWithValue("@User_ID", strUserID)
                    sqlAdapter.Fill(objds)
                    sqlCmd = Nothing
                    sqlConn.Close()

                    ' When the three-month query returns no rows, the six-month query runs and
                    ' appends into the same Tables(0).
                    If bolLoadAllPermitNo = False Then
                        ' If the first query raised a SqlException, control is already in the
                        ' catch and this test never runs. Whenever execution reaches it, Tables(0)
                        ' exists.
                        If objds.Tables(0).Rows.Count = 0 Then
                            sqlCmd = New SqlClient.SqlCommand
                            sqlAdapter = New SqlClient.SqlDataAdapter(sqlCmd)

                            sqlConn.Open()
                            With sqlCmd
                                .Connection = sqlConn
                                ' The six-month query also runs with no time limit, so in the
                                ' worst case the calling thread waits on two unbounded queries one
                                ' after the other.
                                .CommandTimeout = 0
                                .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                     " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                     " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                                     " AND ttec_ted_header.Message_Type = 'IPTPMT' AND ttec_ted_permit.Permit_Number <> '' " &
                                     " AND ttec_ted_permit.Permit_Approval_Date >= DATEADD(MONTH, -6, GETDATE()-1)" &
                                     " ORDER BY ttec_ted_permit.Job_Number DESC, ttec_ted_permit.Permit_Number ASC"
                            End With

                            sqlCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                            sqlCmd.Parameters.AddWithValue("@User_ID", strUserID)
                            sqlAdapter.Fill(objds)
                            sqlCmd = Nothing
                            sqlConn.Close()

                        End If
                    End If
                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The dialog texts and captions are the same as in the other list methods,
                        ' so the dialog alone does not show which load failed.
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 0
                        If bolLoadAllPermitNo = True Then
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                                 " AND ttec_ted_header.Message_Type = 'IPTPMT' AND ttec_ted_permit.Permit_Number <> '' " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC, ttec_ted_permit.Permit_Number ASC"
                        Else
                            ' SQLite handles a day that does not exist in the target month by
                            ' rolling forward. Run on the 31st, going back three months into a
                            ' month with 30 days gives the 1st of the following month, whereas SQL
                            ' Server's DATEADD clamps to the 30th.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                                 " AND ttec_ted_header.Message_Type = 'IPTPMT' AND ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_permit.Permit_Approval_Date >= DATE('now','-3 month') " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC, ttec_ted_permit.Permit_Number ASC"
                        End If


                    End With

                    sqlliteCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                    sqlliteCmd.Parameters.AddWithValue("@User_ID", strUserID)
                    sqlliteAdapter.Fill(objds)
                    sqlliteCmd = Nothing
                    sqlliteConn.Close()

                    If bolLoadAllPermitNo = False Then
                        ' Same trigger as the SQL Server branch: only an empty three-month result
                        ' leads to the six-month query, and a single row stops it.
                        If objds.Tables(0).Rows.Count = 0 Then
                            sqlliteCmd = New SQLite.SQLiteCommand
                            sqlliteAdapter = New SQLite.SQLiteDataAdapter(sqlliteCmd)

                            sqlliteConn.Open()
                            With sqlliteCmd
                                .Connection = sqlliteConn
                                .CommandTimeout = 0
                                .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                     " INNER JOIN ttec_ted_header on (ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                     " WHERE (ttec_ted_permit.CR_Number = @CR_Number AND ttec_ted_permit.User_ID = @User_ID) " &
                                     " AND ttec_ted_header.Message_Type = 'IPTPMT' AND ttec_ted_permit.Permit_Number <> '' " &
                                     " AND ttec_ted_permit.Permit_Approval_Date >= DATE('now','-6 month') " &
                                     " ORDER BY ttec_ted_permit.Job_Number DESC, ttec_ted_permit.Permit_Number ASC"
                            End With

                            sqlliteCmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                            sqlliteCmd.Parameters.AddWithValue("@User_ID", strUserID)
                            sqlliteAdapter.Fill(objds)
                            sqlliteCmd = Nothing
                            sqlliteConn.Close()

                        End If
                    End If
                Catch sqlLiteExcept As SQLite.SQLiteException
                    ' Uses the same "Permit Number - " prefix and caption as the four-argument
                    ' overload, with the provider's message text appended.
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select


        Return objds
    End Function

    ''' <summary>
    ''' Lists permit and job numbers straight from TTEC_TED_PERMIT. There is no header join, so
    ''' there is no message type filter. A null or empty strUserID lists every user's permits,
    ''' sorted by Permit_Number.
    ''' </summary>
    Public Function LoadByPermitNumber(ByVal strUserID As String) As DataSet Implements IHeaderViewPermit.LoadByPermitNumber
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionString)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    ' As in LoadProxy's MySQL branch, a failure to open is rethrown to the caller
                    ' with no dialog.
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' String.IsNullOrEmpty does not treat spaces as empty. A user id made
                        ' only of spaces takes the filtered branch and, once trimmed, matches
                        ' only rows whose User_ID is ''.
                        If String.IsNullOrEmpty(strUserID) Then
                            ' There is no join with the header table, so every permit row of the
                            ' user counts whatever its message type. The same permit number
                            ' appears once per row it has in the table, for example once per job.
                            .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number <> '' ORDER BY Permit_Number ASC"
                        Else
                            ' User_ID is matched exactly against the bound value. MySql.Data
                            ' recognises @-prefixed names as parameter markers, so @User_ID here
                            ' is bound by the AddWithValue below.
                            .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number <> '' AND User_ID = @User_ID ORDER BY Permit_Number ASC"
                            ' The value is trimmed before binding. The branch test above uses
                            ' the untrimmed value.
                            .Parameters.AddWithValue("@User_ID", Trim(strUserID))

                        End If
                    End With

                    ' Without a user filter, every row with a non-empty Permit_Number is read into
                    ' this one DataSet in a single Fill.
                    mysqlAdapter.Fill(objds)

                    mysqlCmd = Nothing
                    mysqlConn.Close()
                Catch mysqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlExcept
                Catch ex As Exception
                    Throw ex
                Finally
                    mysqlConn.Close()
                End Try
            Case Is = "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        If String.IsNullOrEmpty(strUserID) Then
                            ' If Permit_Number holds text, ASC sorts it character by character, so
                            ' '10' comes before '9'.
                            .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number <> '' ORDER BY Permit_Number ASC"
                        Else
                            .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number <> '' AND User_ID = @User_ID ORDER BY Permit_Number ASC"
                            ' Same trimming as in the MySQL branch. The parameter exists only
                            ' in this branch, where the text refers to @User_ID.
                            .Parameters.AddWithValue("@User_ID", Trim(strUserID))

                        End If

                    End With

                    ' Only one Fill runs here. An empty result still leaves Tables(0) with its two
                    ' columns, Permit_Number and Job_Number, in that order.
                    sqlAdapter.Fill(objds)

                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        ' SQLite compares User_ID = @User_ID with its default case-sensitive
                        ' comparison. A user id that differs only in letter case finds nothing on
                        ' this branch, while SQL Server matches it when the column's collation is
                        ' case-insensitive.
                        If String.IsNullOrEmpty(strUserID) Then
                            .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number <> '' ORDER BY Permit_Number ASC"
                        Else
                            .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number <> '' AND User_ID = @User_ID ORDER BY Permit_Number ASC"
                            .Parameters.AddWithValue("@User_ID", Trim(strUserID))

                        End If

                    End With

                    sqlliteAdapter.Fill(objds)

                    sqlliteCmd = Nothing
                    sqlliteConn.Close()
                Catch sqlLiteExcept As SQLite.SQLiteException
                    ' Caption and prefix are the same as in the other list methods; the message
                    ' text is the provider's own.
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The DataSet comes back with no tables after a handled failure or Case Else, and with one
        ' two-column table after a successful read.
        Return objds

    End Function

    ''' <summary>
    ''' Lists job and permit numbers, leaving out rows with an empty Job_Number. A row with an
    ''' empty Permit_Number is still returned here. Sort order depends on the engine: ascending
    ''' in this branch, descending in the SQL Server and SQLite branches.
    ''' </summary>
    Public Function LoadByJobNumber(ByVal strUserID As String) As DataSet Implements IHeaderViewPermit.LoadByJobNumber
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionString)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' A null or empty strUserID lists all users. A user id of only spaces
                        ' is trimmed to '' and matches only rows with that User_ID.
                        If String.IsNullOrEmpty(strUserID) Then
                            ' A job that holds several permits yields one row per permit, so the
                            ' same Job_Number repeats. Nothing here collapses those rows.
                            .CommandText = "SELECT Job_Number,Permit_Number FROM TTEC_TED_PERMIT WHERE Job_Number <> '' ORDER BY Job_Number ASC"
                        Else
                            .CommandText = "SELECT Job_Number,Permit_Number FROM TTEC_TED_PERMIT WHERE Job_Number <> '' AND User_ID = @User_ID ORDER BY Job_Number ASC"
                            ' The trimmed value is bound, so a user id with trailing spaces still
                            ' matches a stored value without them.
                            .Parameters.AddWithValue("@User_ID", Trim(strUserID))

                        End If
                    End With

                    ' Job_Number comes first in the column order here, the reverse of
                    ' LoadByPermitNumber, so code that reads columns by position gets different
                    ' fields from the two methods.
                    mysqlAdapter.Fill(objds)

                    mysqlCmd = Nothing
                    mysqlConn.Close()
                Catch mysqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlExcept
                Catch ex As Exception
                    Throw ex
                Finally
                    mysqlConn.Close()
                End Try
            Case Is = "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        If String.IsNullOrEmpty(strUserID) Then
                            ' WITH(NOLOCK) reads without taking shared locks. The list can
                            ' include rows from transactions not yet committed, and under
                            ' concurrent writes rows can be missed or read twice.
                            .CommandText = "SELECT Job_Number,Permit_Number FROM TTEC_TED_PERMIT WITH(NOLOCK) WHERE Job_Number <> '' ORDER BY Job_Number DESC"
                        Else
                            .CommandText = "SELECT Job_Number,Permit_Number FROM TTEC_TED_PERMIT WITH(NOLOCK) WHERE Job_Number <> '' and User_ID = @User_ID ORDER BY Job_Number DESC"
                            .Parameters.AddWithValue("@User_ID", Trim(strUserID))

                        End If

                    End With

                    ' Because of the sort directions, row 0 of Tables(0) holds the highest
                    ' Job_Number on SQL Server and SQLite but the lowest on MySQL. Code that takes
                    ' row 0 as the latest job gets a different row depending on the provider.
                    sqlAdapter.Fill(objds)

                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        If String.IsNullOrEmpty(strUserID) Then
                            ' With text comparison, DESC orders Job_Number character by character,
                            ' so '9' sorts above '10'.
                            .CommandText = "SELECT Job_Number,Permit_Number FROM TTEC_TED_PERMIT WHERE Job_Number <> '' ORDER BY Job_Number DESC"
                        Else
                            .CommandText = "SELECT Job_Number,Permit_Number FROM TTEC_TED_PERMIT WHERE Job_Number <> '' AND User_ID = @User_ID ORDER BY Job_Number DESC"
                            .Parameters.AddWithValue("@User_ID", Trim(strUserID))

                        End If

                    End With

                    sqlliteAdapter.Fill(objds)

                    sqlliteCmd = Nothing
                    sqlliteConn.Close()
                Catch sqlLiteExcept As SQLite.SQLiteException
                    ' Same handling as the other SQLite catches: a dialog and logging, then the
                    ' empty or partly built DataSet is returned.
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return objds

    End Function

    ''' <summary>
    ''' Lists permits of the five permit types plus 'IPTUPT', 'INPUPT', 'OUTUPT' and 'TNPUPT'.
    ''' Results are sorted with the highest Permit_Number first, then the highest Job_Number.
    ''' </summary>
    Public Function LoadByMessageType(ByVal strMessageType As String) As DataSet Implements IHeaderViewPermit.LoadByMessageType
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionString)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' The join requires CR_Number, User_ID and Job_Number to match together.
                        ' This is stricter than the job-only join in LoadProxy: a header written
                        ' under a different user or CR number for the same job does not pair with
                        ' the permit.
                        .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit inner join ttec_ted_header" &
                            " on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number and ttec_ted_permit.User_ID = ttec_ted_header.User_ID" &
                            " and ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number)" &
                            " WHERE ttec_ted_permit.Permit_Number <> ''" &
                            " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT')" &
                            " ORDER BY ttec_ted_permit.Permit_Number DESC,ttec_ted_permit.Job_Number DESC"
                    End With

                    ' The IN list here holds nine message types, the five used by LoadProxy plus
                    ' four more, so this result can only be equal to or wider than LoadProxy's for
                    ' the same rows.
                    mysqlAdapter.Fill(objds)

                    mysqlCmd = Nothing
                    mysqlConn.Close()
                Catch mysqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlExcept
                Catch ex As Exception
                    Throw ex
                Finally
                    mysqlConn.Close()
                End Try
            Case Is = "SQLEXPRESS"

                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' This text has no NOLOCK hint. Under SQL Server's default locking
                        ' read-committed level, it can wait behind uncommitted writes to either
                        ' table until the 120-second timeout.
                        .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit inner join ttec_ted_header" &
                            " on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number and ttec_ted_permit.User_ID = ttec_ted_header.User_ID" &
                            " and ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number)" &
                            " WHERE ttec_ted_permit.Permit_Number <> ''" &
                            " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT')" &
                            " ORDER BY ttec_ted_permit.Permit_Number DESC,ttec_ted_permit.Job_Number DESC"
                    End With

                    sqlAdapter.Fill(objds)

                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit inner join ttec_ted_header" &
                            " on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number and ttec_ted_permit.User_ID = ttec_ted_header.User_ID" &
                            " and ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number)" &
                            " WHERE ttec_ted_permit.Permit_Number <> ''" &
                            " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT')" &
                            " ORDER BY ttec_ted_permit.Permit_Number DESC,ttec_ted_permit.Job_Number DESC"
                    End With

                    ' As in the other branches, the three columns land in Tables(0), with
                    ' Job_Number first.
                    sqlliteAdapter.Fill(objds)

                    sqlliteCmd = Nothing
                    sqlliteConn.Close()
                Catch sqlLiteExcept As SQLite.SQLiteException
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select


        Return objds
    End Function

    ''' <summary>
    ''' Returns two shapes. With a permit number, it returns the job rows for that permit
    ''' (Job_Number, Permit_Number, Message_Type), highest job first. With a null or empty
    ''' permit number, it returns a single Permit_Number column of distinct non-empty permit
    ''' numbers. Callers must check which columns came back.
    ''' </summary>
    Public Function LoadByPreviousPermitNumber(ByVal strPermitNumber As String) As DataSet Implements IHeaderViewPermit.LoadByPreviousPermitNumber
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionString)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' A permit number of only spaces is not empty to IsNullOrEmpty, so it
                        ' takes the detail branch and is compared as given.
                        If Not (String.IsNullOrEmpty(strPermitNumber)) Then
                            ' In this MySQL text the join also requires the same User_ID. It can
                            ' therefore return fewer rows than the SQL Server and SQLite texts,
                            ' which join on CR_Number and Job_Number only.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number and ttec_ted_permit.User_ID = ttec_ted_header.User_ID and ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.Permit_Number = @Permit_Number " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC"
                            ' An equality test needs no separate non-empty check. An empty
                            ' permit number never reaches this branch.
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        Else
                            ' DISTINCT collapses a permit that appears on several jobs or
                            ' matching headers into one row.
                            .CommandText = "SELECT distinct ttec_ted_permit.Permit_Number FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number and ttec_ted_permit.User_ID = ttec_ted_header.User_ID and ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Permit_Number DESC"
                        End If

                    End With

                    ' The detail shape puts Job_Number first. The list shape puts Permit_Number as
                    ' its only column.
                    mysqlAdapter.Fill(objds)

                    mysqlCmd = Nothing
                    mysqlConn.Close()
                Catch mysqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlExcept
                Catch ex As Exception
                    Throw ex
                Finally
                    mysqlConn.Close()
                End Try
            Case Is = "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        If Not (String.IsNullOrEmpty(strPermitNumber)) Then
                            ' The join is on CR_Number and Job_Number only, so a header
                            ' written under any user with the same CR and job number matches.
                            ' A permit can appear once per such header.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.Permit_Number = @Permit_Number " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC"
                            ' A value made only of spaces is sent unchanged. SQL Server ignores
                            ' trailing spaces when comparing, so it equals '' and the detail query
                            ' returns the rows whose Permit_Number is empty.
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        Else
                            .CommandText = "SELECT distinct ttec_ted_permit.Permit_Number FROM ttec_ted_permit " &
                                  " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Permit_Number DESC"
                        End If


                    End With

                    ' In the list shape there is no Job_Number column. Reading Job_Number from a
                    ' row of that result with DataRow.Item raises an ArgumentException, so callers
                    ' must pick their column access to suit the argument they passed.
                    sqlAdapter.Fill(objds)

                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        If Not (String.IsNullOrEmpty(strPermitNumber)) Then
                            ' Same join as the SQL Server branch, on CR_Number and Job_Number, so
                            ' results for a given permit number agree between these two providers.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.Permit_Number = @Permit_Number " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC"
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        Else
                            .CommandText = "SELECT distinct ttec_ted_permit.Permit_Number FROM ttec_ted_permit " &
                                  " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Permit_Number DESC"
                        End If


                    End With

                    ' Either shape lands in Tables(0). An empty result still has the shape's
                    ' columns.
                    sqlliteAdapter.Fill(objds)

                    sqlliteCmd = Nothing
                    sqlliteConn.Close()
                Catch sqlLiteExcept As SQLite.SQLiteException
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select


        Return objds

    End Function

    ''' <summary>
    ''' Works like the one-argument overload but is limited to one CR number. With a permit number,
    ''' it returns that permit's job rows within strCRNumber, highest job first. With a null or
    ''' empty permit number, it returns the distinct non-empty permit numbers under strCRNumber.
    ''' strCRNumber is bound in both shapes, so both always filter on it.
    ''' </summary>
    Public Function LoadByPreviousPermitNumber(strCRNumber As String, ByVal strPermitNumber As String) As DataSet Implements IHeaderViewPermit.LoadByPreviousPermitNumber
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Dim objds As New DataSet

        Select Case strDBType
            Case Is = "MySQL"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionString)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        If Not (String.IsNullOrEmpty(strPermitNumber)) Then
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number and ttec_ted_permit.User_ID = ttec_ted_header.User_ID and ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.CR_Number = @CR_Number and ttec_ted_permit.Permit_Number = @Permit_Number " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC"
                            ' Both placeholders appear in this text, so both must be bound.
                            ' The list branch below binds only @CR_Number.
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)

                        Else
                            .CommandText = "SELECT distinct ttec_ted_permit.Permit_Number FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number and ttec_ted_permit.User_ID = ttec_ted_header.User_ID and ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.CR_Number = @CR_Number and ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Permit_Number DESC"
                            ' In the list shape only the CR number is bound, because the text has
                            ' no @Permit_Number placeholder.
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        End If

                    End With

                    ' As in the one-argument overload, the caller gets either three columns or
                    ' one, depending on whether strPermitNumber was empty.
                    mysqlAdapter.Fill(objds)

                    mysqlCmd = Nothing
                    mysqlConn.Close()
                Catch mysqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlExcept
                Catch ex As Exception
                    Throw ex
                Finally
                    mysqlConn.Close()
                End Try
            Case Is = "SQLEXPRESS"

                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        If Not (String.IsNullOrEmpty(strPermitNumber)) Then
                            ' The CR_Number filter applies to the permit table. The join requires
                            ' the header to share that CR number, so both sides of each row carry
                            ' the same CR_Number, while the header's user may differ.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.CR_Number = @CR_Number and ttec_ted_permit.Permit_Number = @Permit_Number " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        Else
                            .CommandText = "SELECT distinct ttec_ted_permit.Permit_Number FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.CR_Number = @CR_Number and ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Permit_Number DESC"
                            ' If strCRNumber is Nothing, the stored null Value is not sent, and
                            ' SQL Server reports @CR_Number as not supplied. The SqlException
                            ' catch then shows and logs that error.
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        End If


                    End With

                    sqlAdapter.Fill(objds)

                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Number - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Permit Number - " & mstrErrorMessage, "Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        If Not (String.IsNullOrEmpty(strPermitNumber)) Then
                            ' Same texts as the SQL Server branch. SQLite's case-sensitive default
                            ' comparison applies to both @CR_Number and @Permit_Number, so the
                            ' values must match in letter case.
                            .CommandText = "SELECT ttec_ted_permit.Job_Number,ttec_ted_permit.Permit_Number,ttec_ted_header.Message_Type FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.CR_Number = @CR_Number and ttec_ted_permit.Permit_Number = @Permit_Number " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        Else
                            .CommandText = "SELECT distinct ttec_ted_permit.Permit_Number FROM ttec_ted_permit " &
                                 " INNER JOIN ttec_ted_header on (ttec_ted_permit.CR_Number = ttec_ted_header.CR_Number AND ttec_ted_permit.Job_Number = ttec_ted_header.Job_Number) " &
                                 " WHERE ttec_ted_permit.CR_Number = @CR_Number and ttec_ted_permit.Permit_Number <> '' " &
                                 " AND ttec_ted_header.Message_Type IN ('IPTPMT','INPPMT','OUTPMT','TNPPMT','COODCI','IPTUPT','INPUPT','OUTUPT','TNPUPT') " &
                                 " ORDER BY ttec_ted_permit.Permit_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        End If


                    End With

                    ' Fill creates Tables(0) in either shape, as in the other branches.
                    sqlliteAdapter.Fill(objds)

                    sqlliteCmd = Nothing
                    sqlliteConn.Close()
                Catch sqlLiteExcept As SQLite.SQLiteException
                    MessageBox.Show("Permit Number - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select


        ' Returned with no tables after a handled failure or Case Else, otherwise with one table
        ' in the shape chosen above.
        Return objds

    End Function


    ''' <summary>
    ''' Runs the query for the given permit number and maps only the first returned row into the struct.
    ''' When no row comes back, the struct keeps its default field values.
    ''' </summary>
    Public Function LoadRecord(ByVal strPermitNumber As String) As structHeaderViewPermit Implements IHeaderViewPermit.LoadRecord
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim objds As New DataSet
        ' Built before any query runs, so every path that does not throw, including Case Else and
        ' a handled failure, returns this value, filled in only if a row is found.
        Dim objResult As New structHeaderViewPermit

        Select Case strDBType
            Case Is = "MySQL"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim mysqlConn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionString)
                Dim mysqlCmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()
                    With mysqlCmd
                        .Connection = mysqlConn
                        ' Both the filter and the ORDER BY use Permit_Number, so every returned
                        ' row has the same sort key. When several jobs share the permit, row 0 is
                        ' whichever row the engine returns first, not a defined one.
                        .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number = @Permit_Number ORDER BY Permit_Number ASC"
                        .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                    End With

                    mysqlAdapter.Fill(objds)
                    mysqlCmd = Nothing
                    mysqlConn.Close()
                Catch mysqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw mysqlExcept
                Catch ex As Exception
                    Throw ex
                Finally
                    mysqlConn.Close()
                End Try
            Case Is = "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlConn As New SqlClient.SqlConnection(strConnectionString)
                Dim sqlCmd As New SqlClient.SqlCommand
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)



                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        ' 120 seconds, as in the other list queries. A timeout surfaces as a
                        ' SqlException, which is shown and logged below.
                        .CommandTimeout = 120
                        .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WITH(NOLOCK) WHERE Permit_Number = @Permit_Number ORDER BY Permit_Number ASC"
                        ' A Nothing strPermitNumber leaves the parameter unsent. SQL Server then
                        ' reports it as not supplied, and the catch below shows and logs the
                        ' error, after which the method returns the default struct.
                        .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                    End With

                    sqlAdapter.Fill(objds)
                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' This dialog uses the "Header View Permit" prefix and the "Load Permit
                        ' Number" caption for both the general text and the looked-up text.
                        MessageBox.Show("Header View Permit - Database SQL General Error.  Error has been logged.", "Load Permit Number")
                    Else
                        MessageBox.Show("Header View Permit - " & mstrErrorMessage, "Load Permit Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)
                Dim sqlliteConn As New SQLite.SQLiteConnection(strConnectionString)
                Dim sqlliteCmd As New SQLite.SQLiteCommand
                Dim sqlliteAdapter As New SQLite.SQLiteDataAdapter(sqlliteCmd)

                Try
                    sqlliteConn.Open()
                    With sqlliteCmd
                        .Connection = sqlliteConn
                        .CommandTimeout = 120
                        ' This is the same text as the MySQL branch, with no locking hint. SQLite
                        ' compares Permit_Number case-sensitively by default.
                        .CommandText = "SELECT Permit_Number,Job_Number FROM TTEC_TED_PERMIT WHERE Permit_Number = @Permit_Number ORDER BY Permit_Number ASC"
                        .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                    End With

                    sqlliteAdapter.Fill(objds)
                    sqlliteCmd = Nothing
                    sqlliteConn.Close()
                Catch sqlLiteExcept As SQLite.SQLiteException
                    ' The message title here reads "Header View Permit", unlike the "Permit
                    ' Number" prefix used by the list methods, so dialogs and logs from this
                    ' method can be told apart.
                    MessageBox.Show("Header View Permit - " & sqlLiteExcept.Message, "Load Permit Number")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteExcept)
                    End If
                    Call ErrorDatabase.LogException(sqlLiteExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlliteConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Only row 0 is read. Any further rows of the same Permit_Number are discarded.
        If objds.Tables.Count > 0 AndAlso objds.Tables(0).Rows.Count > 0 Then
            ' The Tables.Count test covers the failure and Case Else paths, where no table exists.
            ' The Rows.Count test covers a query that matched nothing.
            With objds.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull cell into an empty string, so a NULL
                ' Permit_Number or Job_Number arrives as "" and raises nothing.
                objResult.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                objResult.JobNumber = Convert.ToString(.Item("Job_Number"))
            End With
        End If

        ' The two values have already been copied into objResult, so dropping the DataSet
        ' reference does not affect what is returned.
        objds = Nothing
        Return objResult

    End Function

#End Region
End Class
