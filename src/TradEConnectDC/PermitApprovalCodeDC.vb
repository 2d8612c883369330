' Reads and writes rows of the TTEC_PERMIT_APPROVAL_CODE table on one of three database engines,
' chosen on every call by the string getDatabaseType returns. Delete, LoadProxy, LoadRecord, Save
' and Update each branch on that string, build a connection from getConnString, run one
' parameterized statement and close the connection in a Finally block. Save and Update first copy
' the struct they receive into the public fields, and GetBusinessRules then checks those fields
' against their attributes. Errors are handled per engine: MySQL exceptions reach the caller,
' while SQL Server and SQLite errors are shown in a message box, logged and not rethrown, so the
' method returns as if it had succeeded. Concurrent calls on one instance share the public fields
' and mstrErrorMessage.
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Constants
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities.CalnoRixConstant

''' <summary>
''' Inherits MarshalByRefObject so callers in another application domain reach this object by
''' reference, not through a copy. Each public method works out the database type again on every
''' call and opens its own connection.
''' </summary>
Public Class PermitApprovalCodeDC
    Inherits MarshalByRefObject
    Implements IPermitApprovalCode

    ''' <summary>
    ''' Scratch text for the SQL Server catch blocks. Each block clears it and fills it from
    ''' GetXMLMessage before choosing which message box to show, so an earlier call's message never
    ''' decides a later one.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' These attributes on the public fields are the rules that GetBusinessRules reports through
    ''' Validation. Code is required and at most 3 characters; condition is at most 60 characters.
    ''' </summary>
    <DisplayName("CASC Permit Code")> _
    <NotNull()> _
    <MaxLength(3)> _
    <NotEmpty()> _
    Public CASCPermitCode As String

    ''' <summary>
    ''' No NotNull or NotEmpty attribute is declared here, so the 60-character limit is the only
    ''' rule stated for the condition.
    ''' </summary>
    <DisplayName("CASC Permit Condition")> _
    <MaxLength(60)> _
    Public CASCPermitCondition As String

    ''' <summary>
    ''' Carries no rule attribute. None of the shown methods assign it, and the database receives
    ''' Date.Now instead, so it keeps its default value unless a caller sets it.
    ''' </summary>
    <DisplayName("Time Stamp")> _
    Public TimeStamp As DateTime

#Region " Shared Methods "

    ''' <summary>
    ''' Validates the current field values, which Save and Update copy from the struct they are
    ''' given. Call it after they are set, or it checks stale or empty fields.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IPermitApprovalCode.GetBusinessRules
        ' Passes this instance, so the result reflects the field values from the last Save or
        ' Update call on it. On a fresh instance the rules are applied to default values, with a
        ' Nothing code.
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Deletes the row with this code. A code that does not exist affects zero rows and is not
    ''' reported.
    ''' </summary>
    Public Sub Delete(ByVal strCASCPermitCode As String) Implements IPermitApprovalCode.Delete
        ' The type is read again for every call rather than kept in a field, so a changed setting
        ' takes effect from the next call on the same instance.
        Dim strDBType As String = getDatabaseType()

        Select Case strDBType
            Case "MySQL"
                ' Every call in this class passes an empty second argument to getConnString, so
                ' only the database type varies.
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand

                Try
                    ' Open sits inside Try, so a failure to connect goes through the same catch
                    ' blocks as a failed statement. The Finally Close then runs on a connection
                    ' that never opened, which ADO.NET allows.
                    objConn.Open()
                    With myCommand
                        .Connection = objConn
                        .CommandText = "DELETE FROM TTEC_PERMIT_APPROVAL_CODE" & _
                                    " WHERE (CASC_Permit_Code = ?CASC_Permit_Code)"

                        ' The code is sent as a bound parameter rather than spliced into the text,
                        ' so quotes or other characters in it cannot alter the DELETE statement.
                        .Parameters.Add("?CASC_Permit_Code", strCASCPermitCode)

                        .ExecuteNonQuery()
                    End With
                    ' Setting the command to Nothing only drops this local reference. The Close
                    ' that follows is repeated in Finally, and closing an already closed
                    ' connection is allowed, so the success path closes twice without error.
                    myCommand = Nothing
                    objConn.Close()

                Catch sqlExc As MySqlException
                    ' MySQL failures are rethrown with no message box or logging here, so unlike
                    ' the other two engines the caller has to handle them.
                    Throw sqlExc

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            ' This branch runs the same DELETE with '@' parameters, and it looks up and logs
            ' errors instead of rethrowing them.
            Case "SQLEXPRESS"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim mySqlCommand As New SqlClient.SqlCommand

                Try
                    objConn.Open()

                    With mySqlCommand
                        .Connection = objConn
                        ' SQL Server and SQLite commands get a 120-second timeout. MySQL commands
                        ' keep the provider default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PERMIT_APPROVAL_CODE" & _
                                    " WHERE (CASC_Permit_Code = @CASC_Permit_Code)"

                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)

                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    objConn.Close()

                Catch sqlExc As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up for a user-facing message. A blank
                    ' result means no mapping exists, and the general message is shown instead.
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString())

                    ' The value is trimmed first, so a whitespace-only lookup result also counts
                    ' as no mapping. For example, "   " from GetXMLMessage trims to length 0 and
                    ' the general message is shown.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Code - Database SQL General Error.  Error has been logged.", "Delete Permit Approval Code")
                    Else
                        MessageBox.Show("Permit Approval Code - " & mstrErrorMessage, "Delete Permit Approval Code")
                    End If

                    ' The prompt-free log runs only for Windows administrators. The database log
                    ' below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlExc)
                    ' After logging, the exception is swallowed, so Delete returns normally and
                    ' the caller cannot tell that the row was not removed.
                    ErrorDatabase.LogException(sqlExc)

                Catch excError As Exception
                    ' Only exceptions other than SqlException, such as an
                    ' InvalidOperationException from the command, reach the caller from this
                    ' branch.
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            ' Errors in this branch are shown with the provider's own message text, with no
            ' lookup, then logged and swallowed as in the SQL Server branch.
            Case "SQLite"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLiteCommand

                Try
                    objConn.Open()

                    With mySqlCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_PERMIT_APPROVAL_CODE" & _
                                    " WHERE (CASC_Permit_Code = @CASC_Permit_Code)"

                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)

                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    objConn.Close()

                Catch sqlException As SQLiteException
                    MessageBox.Show("Permit Approval Code - " & sqlException.Message, "Delete Permit Approval Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlException)
                    ErrorDatabase.LogException(sqlException)

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            ' An unrecognized type deletes nothing and raises nothing. The user sees only the
            ' configuration prompt, and control returns to the caller as if the delete had run.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns every code ordered by code. The DataSet is empty when the database type is unknown,
    ''' and also when a SQL Server or SQLite error was shown and swallowed.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements IPermitApprovalCode.LoadProxy
        Dim strDBType As String = getDatabaseType()
        ' The DataSet is created before the branch, so every path returns a DataSet object and
        ' never Nothing. Callers test its table and row counts instead.
        Dim objDS As New DataSet

        ' getDatabaseType must return exactly "MySQL", "SQLEXPRESS" or "SQLite". Any other value
        ' only shows a configuration message, and the method carries on with its empty result.
        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New MySqlConnection(strConn)
                Dim objCmd As New MySqlCommand
                ' The adapter keeps a reference to this command, so the connection and text set on
                ' it below are what Fill uses, even though they are assigned after the adapter is
                ' built.
                Dim objDA As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        ' SELECT * makes the returned columns follow the table's own definition,
                        ' so a column added to the table appears in the DataSet with no change
                        ' here. The adapter names the filled table "Table", and callers reach it
                        ' as Tables(0).
                        .CommandText = "SELECT *" & _
                                       " FROM TTEC_PERMIT_APPROVAL_CODE" & _
                                       " ORDER BY CASC_Permit_Code ASC"
                    End With

                    ' The adapter uses the command's already-open connection. Fill leaves it open,
                    ' so it is closed explicitly afterwards.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()

                Catch sqlExc As MySqlException
                    ' A MySQL failure propagates, so the caller gets an exception here rather than
                    ' an empty DataSet.
                    Throw sqlExc

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        ' WITH(NOLOCK) reads without waiting on locks held by other sessions. The
                        ' list can therefore include rows another session has not yet committed.
                        .CommandText = "SELECT *" & _
                                       " FROM TTEC_PERMIT_APPROVAL_CODE WITH(NOLOCK)" & _
                                       " ORDER BY CASC_Permit_Code ASC"
                    End With

                    ' If the SELECT fails, the catch below runs and objDS may hold no table, which
                    ' the caller sees as an empty result.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()

                Catch sqlExc As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' LoadProxy uses "Permit Approval Code" as its caption, while the other
                        ' methods put their action in front of it.
                        MessageBox.Show("Permit Approval Code - Database SQL General Error.  Error has been logged.", "Permit Approval Code")
                    Else
                        MessageBox.Show("Permit Approval Code - " & mstrErrorMessage, "Permit Approval Code")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlExc)
                    ErrorDatabase.LogException(sqlExc)

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            ' Unlike the SQL Server query, the SQLite and MySQL queries carry no lock hint.
            Case "SQLite"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SQLiteConnection(strConn)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "SELECT *" & _
                                       " FROM TTEC_PERMIT_APPROVAL_CODE" & _
                                       " ORDER BY CASC_Permit_Code ASC"
                    End With

                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()

                Catch sqlException As SQLiteException
                    MessageBox.Show("Permit Approval Code - " & sqlException.Message, "Permit Approval Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlException)
                    ErrorDatabase.LogException(sqlException)

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The unknown-type path returns a DataSet with no table at all. A caller that needs to
        ' tell that case apart from an empty table can check Tables.Count before reading
        ' Tables(0).
        Return objDS
    End Function

    ''' <summary>
    ''' Loads one code. Only the first returned row is read.
    ''' </summary>
    Public Function LoadRecord(ByVal strCASCPermitCode As String) As structPermitApprovalCode _
        Implements IPermitApprovalCode.LoadRecord

        Dim strDBType As String = getDatabaseType()
        Dim objDS As New DataSet
        ' New gives every field its default: Nothing for the two strings and the default DateTime
        ' value for TimeStamp. Callers receive exactly these values when no row is read.
        Dim sPermitApprovalCode As New structPermitApprovalCode

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New MySqlConnection(strConn)
                Dim objCmd As New MySqlCommand
                Dim objDA As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn

                        .CommandText = "SELECT *" & _
                                       " FROM TTEC_PERMIT_APPROVAL_CODE" & _
                                       " WHERE (CASC_Permit_Code = ?CASC_Permit_Code)"

                        ' The code is the only filter. Since only row 0 is read below, any further
                        ' rows with the same code are ignored.
                        .Parameters.Add("?CASC_Permit_Code", strCASCPermitCode)
                    End With

                    ' With no match, Fill still adds a table with no rows, so the row-count check
                    ' below detects a missing code, not the table count.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()

                Catch sqlExc As MySqlException
                    Throw sqlExc

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim objCmd As New SqlClient.SqlCommand
                Dim objDA As New SqlClient.SqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "SELECT *" & _
                                       " FROM TTEC_PERMIT_APPROVAL_CODE WITH(NOLOCK)" & _
                                       " WHERE (CASC_Permit_Code = @CASC_Permit_Code)"

                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)
                    End With

                    ' The lock hint on this single-row read works as in LoadProxy, so the record
                    ' may reflect a change another session has not committed.
                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()

                Catch sqlExc As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Code - Database SQL General Error.  Error has been logged.", "Load Permit Approval Code")

                    Else
                        MessageBox.Show("Permit Approval Code - " & mstrErrorMessage, "Load Permit Approval Code")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlExc)
                    ErrorDatabase.LogException(sqlExc)

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case "SQLite"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SQLiteConnection(strConn)
                Dim objCmd As New SQLiteCommand
                Dim objDA As New SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "SELECT *" & _
                                       " FROM TTEC_PERMIT_APPROVAL_CODE" & _
                                       " WHERE (CASC_Permit_Code = @CASC_Permit_Code)"

                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)
                    End With

                    objDA.Fill(objDS)
                    objCmd = Nothing
                    objConn.Close()

                Catch sqlException As SQLiteException
                    MessageBox.Show("Permit Approval Code - " & sqlException.Message, "Load Permit Approval Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlException)
                    ErrorDatabase.LogException(sqlException)

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            ' An unrecognized type skips every query, so objDS stays without tables and the
            ' default struct is returned below.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' If no row matched, or the query failed and the error was handled above, the struct comes
        ' back with default values, with a Nothing code. Callers must check for that rather than
        ' expect an exception.
        If objDS.Tables.Count > 0 AndAlso objDS.Tables(0).Rows.Count > 0 Then
            ' Columns are read by name outside any Try block. A table lacking one of these three
            ' columns makes Item throw to the caller, even on SQL Server or SQLite.
            With objDS.Tables(0).Rows(0)
                sPermitApprovalCode.CASCPermitCode = Convert.ToString(.Item("CASC_Permit_Code"))
                sPermitApprovalCode.CASCPermitCondition = Convert.ToString(.Item("CASC_Permit_Condition"))
                ' A null Time_Stamp becomes MinDate(), so callers never see DBNull.
                ' Convert.ToString above turns a null code or condition into an empty string.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sPermitApprovalCode.TimeStamp = MinDate()
                Else
                    ' Convert.ToDateTime accepts a value already typed as a date, or a string that
                    ' parses as one. Any other value throws here, again outside the Try blocks.
                    sPermitApprovalCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        ' Drops only the local reference before the struct is returned.
        objDS = Nothing
        Return sPermitApprovalCode
    End Function

    ''' <summary>
    ''' Inserts a new row, so an existing code must go through Update instead. Duplicate keys
    ''' surface as a database error in the catch blocks below.
    ''' </summary>
    Public Sub Save(ByVal sPermitApprovalCode As structPermitApprovalCode, _
                    ByRef strCASCPermitCode As String) Implements IPermitApprovalCode.Save

        Dim strDBType As String = getDatabaseType()

        With sPermitApprovalCode
            ' The caller's ByRef code is set before the insert runs, so it holds the struct's code
            ' even when the insert then fails.
            strCASCPermitCode = .CASCPermitCode

            ' These copies make a later GetBusinessRules call check the struct being saved. Save
            ' never calls it itself, so a code longer than 3 characters, or an empty code, reaches
            ' the INSERT unless the caller validated first.
            CASCPermitCode = .CASCPermitCode
            CASCPermitCondition = .CASCPermitCondition
        End With

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand

                Try
                    objConn.Open()
                    With myCommand
                        .Connection = objConn
                        .CommandText = "INSERT INTO TTEC_PERMIT_APPROVAL_CODE" & _
                                    " ( CASC_Permit_Code, CASC_Permit_Condition, Time_Stamp)" & _
                                    " VALUES ( ?CASC_Permit_Code, ?CASC_Permit_Condition, ?Time_Stamp)"

                        ' strCASCPermitCode was set from the struct just above, so this binds the
                        ' same value as .CASCPermitCode.
                        .Parameters.Add("?CASC_Permit_Code", strCASCPermitCode)
                        .Parameters.Add("?CASC_Permit_Condition", CASCPermitCondition)
                        ' Time_Stamp comes from this machine's clock at save time. The struct's
                        ' TimeStamp value is never written.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With
                    myCommand = Nothing
                    objConn.Close()

                Catch sqlExc As MySqlException
                    ' A duplicate code on MySQL surfaces here as a MySqlException and is rethrown
                    ' to the caller, with no duplicate-code message.
                    Throw sqlExc

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim mySqlCommand As New SqlClient.SqlCommand

                Try
                    objConn.Open()

                    With mySqlCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_PERMIT_APPROVAL_CODE" & _
                                    " ( CASC_Permit_Code, CASC_Permit_Condition, Time_Stamp)" & _
                                    " VALUES ( @CASC_Permit_Code, @CASC_Permit_Condition, @Time_Stamp)"

                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)
                        .Parameters.AddWithValue("@CASC_Permit_Condition", CASCPermitCondition)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    objConn.Close()

                Catch sqlExc As SqlException
                    ' SQL Server errors are handed to the shared DCDatabase helper with the title
                    ' and caption. Save does not rethrow after the helper returns, so the caller
                    ' sees a normal return.
                    DCDatabase.ShowSqlError(sqlExc, "Permit Approval Code", "Save Permit Approval Code")

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case "SQLite"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLiteCommand

                Try
                    objConn.Open()

                    With mySqlCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_PERMIT_APPROVAL_CODE" & _
                                    " ( CASC_Permit_Code, CASC_Permit_Condition, Time_Stamp)" & _
                                    " VALUES ( @CASC_Permit_Code, @CASC_Permit_Condition, @Time_Stamp)"

                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)
                        .Parameters.AddWithValue("@CASC_Permit_Condition", CASCPermitCondition)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' A failure here jumps to the SQLite catch, whose duplicate text puts two
                        ' spaces after the code. For code AB it reads "AB  has already been added.
                        ' Please use different Permit Approval Code."
                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    objConn.Close()

                Catch sqlException As SQLiteException
                    ' Shown as a duplicate code or with its own message, and logged. It is not
                    ' rethrown.
                    DCDatabase.ShowSQLiteSaveError(sqlException, strCASCPermitCode & "  has already been added. Please use different Permit Approval Code.", "Permit Approval Code", "Save Permit Approval Code")

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            ' As in the other methods, an unrecognized type inserts nothing and raises nothing.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Updates the condition and time stamp of the row keyed by strCASCPermitCode.
    ''' </summary>
    Public Sub Update(ByVal sPermitApprovalCode As structPermitApprovalCode, _
                    ByRef strCASCPermitCode As String) Implements IPermitApprovalCode.Update

        Dim strDBType As String = getDatabaseType()

        ' Only the condition is written from the struct. The row is found by the ByRef
        ' strCASCPermitCode argument, not by the struct's code, so an update cannot rename a code.
        ' If no row has that code, nothing changes and no error is raised.
        With sPermitApprovalCode
            ' The field takes the struct's code even though the WHERE clause uses
            ' strCASCPermitCode. GetBusinessRules therefore checks a code that may differ from the
            ' key actually updated.
            CASCPermitCode = .CASCPermitCode
            CASCPermitCondition = .CASCPermitCondition
        End With

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New MySqlConnection(strConn)
                Dim myCommand As New MySqlCommand

                Try
                    objConn.Open()
                    With myCommand
                        .Connection = objConn
                        .CommandText = "UPDATE TTEC_PERMIT_APPROVAL_CODE" & _
                                    " SET CASC_Permit_Condition = ?CASC_Permit_Condition," & _
                                    " Time_Stamp = ?Time_Stamp" & _
                                    " WHERE (CASC_Permit_Code = ?CASC_Permit_Code)"

                        ' The parameters are bound by name, so the order in which they are added
                        ' does not have to match their order in the statement text.
                        .Parameters.Add("?CASC_Permit_Condition", CASCPermitCondition)
                        ' The update refreshes Time_Stamp to this machine's current time. MySQL
                        ' uses the '?' parameter prefix, while SQL Server and SQLite use '@'.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?CASC_Permit_Code", strCASCPermitCode)

                        ' The affected-row count that ExecuteNonQuery returns is discarded, so a
                        ' code with no row looks the same to the caller as a successful update.
                        .ExecuteNonQuery()
                    End With
                    myCommand = Nothing
                    objConn.Close()

                Catch sqlExc As MySqlException
                    ' MySQL errors propagate from Update too, while the other engines' catch
                    ' blocks show and log them instead.
                    Throw sqlExc

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SqlClient.SqlConnection(strConn)
                Dim mySqlCommand As New SqlClient.SqlCommand

                Try
                    objConn.Open()

                    With mySqlCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_PERMIT_APPROVAL_CODE" & _
                                    " SET CASC_Permit_Condition = @CASC_Permit_Condition," & _
                                    " Time_Stamp = @Time_Stamp" & _
                                    " WHERE (CASC_Permit_Code = @CASC_Permit_Code)"

                        .Parameters.AddWithValue("@CASC_Permit_Condition", CASCPermitCondition)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)

                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    objConn.Close()

                Catch sqlExc As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Code - Database SQL General Error.  Error has been logged.", "Update Permit Approval Code")

                    Else
                        MessageBox.Show("Permit Approval Code - " & mstrErrorMessage, "Update Permit Approval Code")

                    End If

                    ' As elsewhere, administrators also get the prompt-free log, and every user's
                    ' error goes to ErrorDatabase before the exception is swallowed.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlExc)
                    ErrorDatabase.LogException(sqlExc)

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            Case "SQLite"
                Dim strConn As String = getConnString(strDBType, "")
                Dim objConn As New SQLiteConnection(strConn)
                Dim mySqlCommand As New SQLiteCommand

                Try
                    objConn.Open()

                    With mySqlCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_PERMIT_APPROVAL_CODE" & _
                                    " SET CASC_Permit_Condition = @CASC_Permit_Condition," & _
                                    " Time_Stamp = @Time_Stamp" & _
                                    " WHERE (CASC_Permit_Code = @CASC_Permit_Code)"

                        .Parameters.AddWithValue("@CASC_Permit_Condition", CASCPermitCondition)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@CASC_Permit_Code", strCASCPermitCode)

                        .ExecuteNonQuery()
                    End With
                    mySqlCommand = Nothing
                    objConn.Close()

                Catch sqlException As SQLiteException
                    ' Unlike Save, Update shows the SQLite provider's message directly rather than
                    ' passing it to the DCDatabase helper.
                    MessageBox.Show("Permit Approval Code - " & sqlException.Message, "Update Permit Approval Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(sqlException)
                    ErrorDatabase.LogException(sqlException)

                Catch excError As Exception
                    Throw excError

                Finally
                    objConn.Close()

                End Try

            ' An unrecognized type leaves the row untouched and returns normally.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

End Class
