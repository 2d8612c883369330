Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports CalnoRix.Utilities
Imports System.Windows.Forms

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class PermitApprovalConditionDC
Inherits MarshalByRefObject
Implements IPermitApprovalCondition


    ''' <summary>
    ''' Deletes every row for this job, change request, user and condition type, whatever its
    ''' Sequence_Number, so the whole set of that type goes at once. Each call opens its own
    ''' connection for the database type from getDatabaseType. A type that matches no branch deletes
    ''' nothing and shows no message.
    ''' </summary>
    Public Sub DeleteRecords(strJobNumber As String, strCRNumber As String, strUserID As String, strConditionType As String) Implements IPermitApprovalCondition.DeleteRecords
        Dim strDatabaseType As String
        strDatabaseType = getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim conn As MySqlConnection
                Dim cmd As MySqlCommand

                Dim strConnString As String
                strConnString = getConnString(strDatabaseType, "")

                conn = New MySqlConnection(strConnString)

                cmd = New MySqlCommand

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        ' The timeout is in seconds: 120 lets a slow delete run for two minutes
                        ' before the provider gives up.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET marks parameters with "?", so the names passed to
                        ' Parameters.Add must keep the "?" to bind to this text.
                        .CommandText = "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE " _
                                        & "(Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Condition_Type = ?Condition_Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Condition_Type", strConditionType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch sqlEx As MySqlException
                    mstrErrorMessage = ""
                    ' GetXMLMessage is asked for text keyed by the SQL Server error number. If it
                    ' returns blank text, the generic message is shown instead.
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.",
                                        "Delete Permit Approval Condition")
                    Else
                        MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Delete Permit Approval Condition")
                    End If

                    ' Only users in the Windows Administrators role get the LogNoPrompt entry.
                    ' LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlEx)
                    End If

                    ' The error is shown and logged but not rethrown, so the caller returns
                    ' normally and nothing tells it the delete did not happen.
                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exExcept As Exception
                    ' Any other exception goes to the caller.
                    Throw exExcept
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand

                Dim strConnString As String
                strConnString = getConnString(strDatabaseType, "")

                conn = New SqlClient.SqlConnection(strConnString)

                cmd = New SqlClient.SqlCommand

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE " _
                                        & "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch sqlEx As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.",
                                        "Delete Permit Approval Condition")
                    Else
                        MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Delete Permit Approval Condition")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exExcept As Exception
                    Throw exExcept
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand

                Dim strConnString As String
                strConnString = getConnString(strDatabaseType, "")

                conn = New SQLite.SQLiteConnection(strConnString)

                cmd = New SQLite.SQLiteCommand

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE " _
                                        & "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch sqlEx As SQLite.SQLiteException
                    ' SQLite errors skip the GetXMLMessage lookup and show the provider's own
                    ' message text.
                    MessageBox.Show("Permit Approval Condition - " & sqlEx.Message, "Delete Permit Approval Condition")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exExcept As Exception
                    Throw exExcept
                Finally
                    conn.Close()
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Runs inside the caller's MySQL transaction on its connection. This method never opens,
    ''' closes, commits or rolls back; that stays with the caller. No CommandTimeout is set, so the
    ''' provider default applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(tr As MySqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, strConditionType As String) Implements IPermitApprovalCondition.DeleteRecords
        Dim cmd As New MySqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE " _
                                & "(Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Condition_Type = ?Condition_Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Condition_Type", strConditionType)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch sqlEx As MySqlException
            ' This overload shows nothing to the user. It logs, then rethrows.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(sqlEx)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlEx)
            Throw
        Catch exExcept As Exception
            Throw exExcept
        End Try
    End Sub

    ''' <summary>
    ''' Runs inside the caller's SQL Server transaction. Connection and commit or rollback stay with
    ''' the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(tr As SqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, strConditionType As String) Implements IPermitApprovalCondition.DeleteRecords
        Dim cmd As New SqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE " _
                                & "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Condition_Type", strConditionType)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch sqlEx As SqlException
            ' A SqlException is logged and rethrown; the caller (PermitDC.Delete) passes it on to
            ' the code that shows it and rolls back its transaction.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(sqlEx)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlEx)
            Throw
        Catch exExcept As Exception
            Throw exExcept
        End Try
    End Sub

    ''' <summary>
    ''' Runs inside the caller's SQLite transaction. Connection and commit or rollback stay with the
    ''' caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(tr As SQLiteTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, strConditionType As String) Implements IPermitApprovalCondition.DeleteRecords
        Dim cmd As New SQLite.SQLiteCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE " _
                                & "(Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Condition_Type = @Condition_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Condition_Type", strConditionType)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch sqlEx As SQLite.SQLiteException
            ' SQLite errors are logged and rethrown to the caller, as on SQL Server.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(sqlEx)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlEx)
            Throw
        Catch exExcept As Exception
            Throw exExcept
        End Try
    End Sub

    ''' <summary>
    ''' Loads one condition, matched on Sequence_Number as well as the four keys Delete uses. If no
    ''' row is found, Fill fails or the database type is unknown, the result is a new
    ''' structPermitApprovalCondition with its fields left at their defaults.
    ''' </summary>
    Public Function Load(strJobNumber As String, strCRNumber As String, strUserID As String, intSequenceNumber As Integer, strConditionType As String) As QuareVel.Shared.Structures.structPermitApprovalCondition Implements IPermitApprovalCondition.Load
        Dim strDatabaseType As String
        Dim objDataSet As DataSet
        Dim objReturn As New structPermitApprovalCondition
        strDatabaseType = getDatabaseType()
        objDataSet = New DataSet()

        Select Case strDatabaseType
            Case "MySQL"
                Dim conn As MySqlConnection
                Dim cmd As MySqlCommand
                Dim da As MySqlDataAdapter

                Dim strConnString As String
                strConnString = getConnString(strDatabaseType, "")

                conn = New MySqlConnection(strConnString)

                cmd = New MySqlCommand
                ' The adapter holds a reference to cmd, so the text and parameters set below are
                ' the ones used when Fill runs. The connection is already open, so Fill leaves it
                ' open.
                da = New MySqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WHERE (Job_Number = ?Job_Number" _
                                        & " AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number" _
                                        & " AND Condition_Type = ?Condition_Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The sequence number is bound as an Integer, matching the Convert.ToInt32
                        ' read of Sequence_Number below.
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .Parameters.Add("?Condition_Type", strConditionType)

                        With da
                            .Fill(objDataSet)
                        End With
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch sqlEx As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exExcept As Exception
                    Throw exExcept
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim da As SqlClient.SqlDataAdapter

                Dim strConnString As String
                strConnString = getConnString(strDatabaseType, "")

                conn = New SqlClient.SqlConnection(strConnString)

                cmd = New SqlClient.SqlCommand
                da = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the result can
                        ' include rows from transactions that have not committed yet.
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WITH(NOLOCK)" _
                                        & " WHERE (Job_Number = @Job_Number" _
                                        & " AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number" _
                                        & " AND Condition_Type = @Condition_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)

                        With da
                            .Fill(objDataSet)
                        End With
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch sqlEx As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.",
                                        "Load Permit Approval Condition")
                    Else
                        MessageBox.Show("Permit Approval Condition - " & mstrErrorMessage, "Load Permit Approval Condition")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exExcept As Exception
                    Throw exExcept
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter

                Dim strConnString As String
                strConnString = getConnString(strDatabaseType, "")

                conn = New SQLite.SQLiteConnection(strConnString)

                cmd = New SQLite.SQLiteCommand
                da = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SQLite has no NOLOCK hint; this query differs from the SQL Server one
                        ' only by dropping it.
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT_APPROVAL_CONDITION" _
                                        & " WHERE (Job_Number = @Job_Number" _
                                        & " AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number" _
                                        & " AND Condition_Type = @Condition_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)

                        With da
                            .Fill(objDataSet)
                        End With
                    End With
                    cmd = Nothing
                    conn.Close()
                Catch sqlEx As SQLite.SQLiteException
                    MessageBox.Show("Permit Approval Condition - " & sqlEx.Message, "Load Permit Approval Condition")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exExcept As Exception
                    Throw exExcept
                Finally
                    conn.Close()
                End Try
            Case Else
                ' The DataSet stays empty here, so the empty-struct result below is returned after
                ' the prompt.
                MessageBox.Show("Please check configuration.")
        End Select

        ' Tables.Count is 0 when Fill never ran. A query that ran but matched nothing gives one
        ' table with no rows. Only the first row is read, so any further matches are ignored.
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            With objDataSet.Tables(0).Rows(0)
                ' Convert.ToString turns a NULL column (DBNull) into an empty string, so text
                ' fields come back as "" rather than Nothing.
                objReturn.JobNumber = Convert.ToString(.Item("Job_Number"))
                objReturn.CRNumber = Convert.ToString(.Item("CR_Number"))
                objReturn.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 throws on DBNull. Here the row matched Sequence_Number = the
                ' parameter, so the column cannot be NULL.
                objReturn.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                objReturn.AgencyCode = Convert.ToString(.Item("Agency_Code"))
                objReturn.ConditionCode = Convert.ToString(.Item("Condition_Code"))
                objReturn.ConditionType = Convert.ToString(.Item("Condition_Type"))
                objReturn.ConditionCodeDescription1 = Convert.ToString(.Item("Condition_Code_Description_1"))
                objReturn.ConditionCodeDescription2 = Convert.ToString(.Item("Condition_Code_Description_2"))
                objReturn.ConditionCodeDescription3 = Convert.ToString(.Item("Condition_Code_Description_3"))
                objReturn.ConditionCodeDescription4 = Convert.ToString(.Item("Condition_Code_Description_4"))
                objReturn.ConditionCodeDescription5 = Convert.ToString(.Item("Condition_Code_Description_5"))
                objReturn.ConditionCodeDescription6 = Convert.ToString(.Item("Condition_Code_Description_6"))
                objReturn.ConditionCodeDescription7 = Convert.ToString(.Item("Condition_Code_Description_7"))

                ' NULL counts as not complete. Convert.ToBoolean also accepts numeric storage, for
                ' example 1 gives True and 0 gives False. This lets integer flag columns in MySQL
                ' or SQLite load as Boolean.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    objReturn.CompleteIndicator = False
                Else
                    objReturn.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                ' A NULL Task_ID becomes "".
                objReturn.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A NULL Time_Stamp is replaced with the MinDate() value, so callers compare
                ' against that rather than testing for a missing date.
                If IsDBNull(.Item("Time_Stamp")) Then
                    objReturn.TimeStamp = MinDate()
                Else
                    objReturn.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        objDataSet = Nothing

        Return objReturn
    End Function
End Class
