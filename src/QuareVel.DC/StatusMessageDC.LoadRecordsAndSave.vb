Imports TradEConnectDC
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports QuareVel.Shared
Imports QuareVel.Shared.Enum
Partial Public Class StatusMessageDC
    Inherits System.MarshalByRefObject
#Region "Void Interface"
    ''' <summary>
    ''' Opens its own connection for the configured provider and returns every status message row
    ''' that matches all three keys. If no row matches, the table has no rows. A caught database
    ''' error or an unknown provider can give a DataSet with no table at all, so callers should
    ''' check Tables.Count before reading Tables(0).
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessage.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim ds As DataSet = New DataSet()
        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim con As MySqlConnection = New MySqlConnection(strConnectionString)
                Dim cmd As MySqlCommand = New MySqlCommand()
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)
                Try
                    con.Open()
                    With cmd
                        .Connection = con
                        .CommandTimeout = 120 'seconds
                        ' MySql.Data takes the ?name form for named parameters. All three filters
                        ' must match, so a narrower or wider search needs a different WHERE
                        ' clause, not different arguments.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    con.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Exceptions not caught above go to the caller, with no message box and no log
                    ' entry from this method.
                    Throw ex
                Finally
                    con.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim con As SqlConnection = New SqlConnection(strConnectionString)
                Dim cmd As SqlCommand = New SqlCommand()
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                Try
                    con.Open()
                    With cmd
                        .Connection = con
                        .CommandTimeout = 120 'seconds
                        ' WITH(NOLOCK) reads without taking shared locks, so the result can
                        ' include rows another session has not yet committed. Only the SQL Server
                        ' text carries it because the hint is SQL Server syntax.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    con.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The message text is looked up by provider name and SQL Server error number.
                    ' A blank result falls back to the general message, so the user always sees a
                    ' prompt.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Load Status Message")
                    Else
                        MessageBox.Show("Status Message - " + mstrErrorMessage, "Load Status Message")
                    End If
                    ' Administrators also get the exception through LogNoPrompt. Every user's
                    ' exception goes to ErrorDatabase whatever the role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    con.Close()
                End Try
            Case "SQLite"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim con As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strConnectionString)
                Dim cmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand()
                Dim da As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter(cmd)
                Try
                    con.Open()
                    With cmd
                        .Connection = con
                        .CommandTimeout = 120 'seconds
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    con.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup by error
                    ' number.
                    MessageBox.Show("Status Message - " + ex.Message, "Load Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    con.Close()
                End Try
            Case Else
                ' An unrecognised provider name only shows this prompt. The empty DataSet is still
                ' returned and nothing is logged.
                MessageBox.Show("Please check configuration.")
        End Select
        Return ds
    End Function
    ''' <summary>
    ''' Runs inside the caller's MySQL transaction. The connection must already be open and is left
    ''' open; the caller commits, rolls back and closes. No CommandTimeout is set, so the provider
    ''' default applies here rather than 120 seconds.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessage.LoadRecords
        Dim cmd As MySqlCommand = New MySqlCommand()
        Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)
        Dim ds As DataSet = New DataSet()
        Try
            With cmd
                ' The connection is taken from the transaction so the read sees rows this
                ' transaction has written but not yet committed. A Nothing transaction throws here
                ' and is rethrown to the caller.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            da.Fill(ds)
            cmd = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Same read as the connection-owning version, but on the caller's SQL Server transaction. The
    ''' caller keeps ownership of the connection and of the commit or rollback, and the provider
    ''' default timeout applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessage.LoadRecords
        Dim cmd As SqlCommand = New SqlCommand()
        Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
        Dim ds As DataSet = New DataSet()
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' NOLOCK is kept as in the connection-owning version so both overloads return the
                ' same rows.
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            da.Fill(ds)
            cmd = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The provider name is fixed because this overload reads no configuration; it must
            ' stay the same key the SQL Server branch of the first overload uses.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Load Status Message")
            Else
                MessageBox.Show("Status Message - " + mstrErrorMessage, "Load Status Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' SQLite version of the transaction read. The caller owns the open connection and ends the
    ''' transaction, and errors show the provider's own message.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IStatusMessage.LoadRecords
        Dim cmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand()
        Dim da As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter(cmd)
        Dim ds As DataSet = New DataSet()
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            da.Fill(ds)
            cmd = Nothing
        Catch ex As System.Data.SQLite.SQLiteException
            MessageBox.Show("Status Message - " + ex.Message, "Load Status Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Inserts one status message row, then each of its detail rows. No transaction wraps the
    ''' header and the details, so the header row stays stored if a detail save fails.
    ''' </summary>
    Public Overloads Sub Save(ByVal sStatusMessage As QuareVel.Shared.Structures.structStatusMessage) Implements QuareVel.Shared.Interfaces.IStatusMessage.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Every field is copied onto this instance before the provider is chosen, and the inserts
        ' read these copies rather than the structure.
        Me.JobNumber = sStatusMessage.JobNumber
        Me.CRNumber = sStatusMessage.CRNumber
        Me.UserID = sStatusMessage.UserID
        Me.SequenceNumber = sStatusMessage.SequenceNumber
        Me.StatusType = sStatusMessage.StatusType
        Me.ErrorID = sStatusMessage.ErrorID
        Me.ConditionCode = sStatusMessage.ConditionCode
        Me.MessageDescription1 = sStatusMessage.MessageDescription1
        Me.MessageDescription2 = sStatusMessage.MessageDescription2
        Me.ErrorSequence = sStatusMessage.ErrorSequence
        Me.ErrorTrace1 = sStatusMessage.ErrorTrace1
        Me.ErrorTrace2 = sStatusMessage.ErrorTrace2
        Me.ErrorTrace3 = sStatusMessage.ErrorTrace3
        Me.CompleteIndicator = sStatusMessage.CompleteIndicator
        Me.TaskID = sStatusMessage.TaskID
        Me.TimeStamp = sStatusMessage.TimeStamp
        Me.StatusMessageDetail = sStatusMessage.StatusMessageDetail
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connection As MySqlConnection = New MySqlConnection(strConnectionString)
                Dim sqlCommand As MySqlCommand = New MySqlCommand()
                Try
                    connection.Open()
                    Dim i As Integer
                    With sqlCommand
                        .Connection = connection
                        .CommandTimeout = 120 'seconds
                        ' The ?name placeholders are MySql.Data's named parameter form, matched by
                        ' name to the Parameters added below.
                        .CommandText = "INSERT INTO TTEC_TED_STATUS_MESSAGE ( " & _
                                        " Job_Number," & _
                                        " CR_Number," & _
                                        " User_ID," & _
                                        " Sequence_Number," & _
                                        " Status_Type," & _
                                        " Error_ID," & _
                                        " Message_Description_1," & _
                                        " Message_Description_2," & _
                                        " Error_Sequence," & _
                                        " Error_Trace_1," & _
                                        " Error_Trace_2," & _
                                        " Error_Trace_3," & _
                                        " Complete_Indicator," & _
                                        " Task_ID," & _
                                        " Time_Stamp" & _
                                        ") VALUES ( " & _
                                        " ?Job_Number," & _
                                        " ?CR_Number," & _
                                        " ?User_ID," & _
                                        " ?Sequence_Number," & _
                                        " ?Status_Type," & _
                                        " ?Error_ID," & _
                                        " ?Message_Description_1," & _
                                        " ?Message_Description_2," & _
                                        " ?Error_Sequence," & _
                                        " ?Error_Trace_1," & _
                                        " ?Error_Trace_2," & _
                                        " ?Error_Trace_3," & _
                                        " ?Complete_Indicator," & _
                                        " ?Task_ID," & _
                                        " ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", Me.JobNumber)
                        .Parameters.Add("?CR_Number", Me.CRNumber)
                        .Parameters.Add("?User_ID", Me.UserID)
                        .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                        .Parameters.Add("?Status_Type", Me.StatusType)
                        .Parameters.Add("?Error_ID", Me.ErrorID)
                        .Parameters.Add("?Message_Description_1", Me.MessageDescription1)
                        .Parameters.Add("?Message_Description_2", Me.MessageDescription2)
                        .Parameters.Add("?Error_Sequence", Me.ErrorSequence)
                        .Parameters.Add("?Error_Trace_1", Me.ErrorTrace1)
                        .Parameters.Add("?Error_Trace_2", Me.ErrorTrace2)
                        .Parameters.Add("?Error_Trace_3", Me.ErrorTrace3)
                        ' The flag is stored as 1 or 0 so the same value fits the integer or bit
                        ' column each provider uses.
                        If Me.CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' The stored Time_Stamp is the local clock at the moment of the insert.
                        ' The TimeStamp copied from the caller is not written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                        ' Details are saved only after the header insert has succeeded. An empty
                        ' array skips the loop. A Nothing array makes Length throw after the
                        ' header row is already in, and that exception is rethrown to the caller.
                        For i = 0 To Me.StatusMessageDetail.Length - 1
                            Dim smdDC As QuareVel.Shared.Interfaces.IStatusMessageDetail
                            ' Each detail gets a new StatusMessageDetailDC and is passed only the
                            ' detail itself, not this connection, so details are written outside
                            ' this command's session.
                            smdDC = New StatusMessageDetailDC()
                            smdDC.Save(Me.StatusMessageDetail(i))
                            smdDC = Nothing
                        Next
                    End With
                    sqlCommand = Nothing
                    connection.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    connection.Close()
                End Try
            ' Same two-step save as the MySQL branch, with the error text looked up for SQL
            ' Server.
            Case "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connection As SqlConnection = New SqlConnection(strConnectionString)
                Dim sqlCommand As SqlCommand = New SqlCommand()
                Try
                    connection.Open()
                    Dim i As Integer
                    With sqlCommand
                        .Connection = connection
                        .CommandTimeout = 120 'seconds
                        ' This column list ends with Condition_Code, so the VALUES list must keep
                        ' @Condition_Code in the matching last place.
                        .CommandText = "INSERT INTO TTEC_TED_STATUS_MESSAGE ( " & _
                                        " Job_Number," & _
                                        " CR_Number," & _
                                        " User_ID," & _
                                        " Sequence_Number," & _
                                        " Status_Type," & _
                                        " Error_ID," & _
                                        " Message_Description_1," & _
                                        " Message_Description_2," & _
                                        " Error_Sequence," & _
                                        " Error_Trace_1," & _
                                        " Error_Trace_2," & _
                                        " Error_Trace_3," & _
                                        " Complete_Indicator," & _
                                        " Task_ID," & _
                                        " Time_Stamp," & _
                                        " Condition_Code" & _
                                        ") VALUES ( " & _
                                        " @Job_Number," & _
                                        " @CR_Number," & _
                                        " @User_ID," & _
                                        " @Sequence_Number," & _
                                        " @Status_Type," & _
                                        " @Error_ID," & _
                                        " @Message_Description_1," & _
                                        " @Message_Description_2," & _
                                        " @Error_Sequence," & _
                                        " @Error_Trace_1," & _
                                        " @Error_Trace_2," & _
                                        " @Error_Trace_3," & _
                                        " @Complete_Indicator," & _
                                        " @Task_ID," & _
                                        " @Time_Stamp," & _
                                        " @Condition_Code)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Status_Type", Me.StatusType)
                        .Parameters.AddWithValue("@Error_ID", Me.ErrorID)
                        ' SqlClient binds parameters by name, so adding Condition_Code out of
                        ' column order still fills the right column.
                        .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                        .Parameters.AddWithValue("@Message_Description_1", Me.MessageDescription1)
                        .Parameters.AddWithValue("@Message_Description_2", Me.MessageDescription2)
                        .Parameters.AddWithValue("@Error_Sequence", Me.ErrorSequence)
                        .Parameters.AddWithValue("@Error_Trace_1", Me.ErrorTrace1)
                        .Parameters.AddWithValue("@Error_Trace_2", Me.ErrorTrace2)
                        .Parameters.AddWithValue("@Error_Trace_3", Me.ErrorTrace3)
                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' As in the MySQL branch, the time of the insert is stored rather than
                        ' Me.TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                        ' The header insert must succeed before any detail is saved. A Nothing
                        ' detail array throws after the header row is stored.
                        For i = 0 To Me.StatusMessageDetail.Length - 1
                            Dim smdDC As QuareVel.Shared.Interfaces.IStatusMessageDetail
                            smdDC = New StatusMessageDetailDC()
                            smdDC.Save(Me.StatusMessageDetail(i))
                            smdDC = Nothing
                        Next
                    End With
                    sqlCommand = Nothing
                    connection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The provider name is written out here; it must match the key the lookup
                    ' table uses for SQL Server errors.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Save Status Message")
                    Else
                        MessageBox.Show("Status Message - " + mstrErrorMessage, "Save Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    connection.Close()
                End Try
            ' Same two-step save, with SQLite's own error text shown to the user.
            Case "SQLite"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim connection As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strConnectionString)
                Dim sqlCommand As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand()
                Try
                    connection.Open()
                    Dim i As Integer
                    With sqlCommand
                        .Connection = connection
                        .CommandTimeout = 120 'seconds
                        .CommandText = "INSERT INTO TTEC_TED_STATUS_MESSAGE ( " & _
                                        " Job_Number," & _
                                        " CR_Number," & _
                                        " User_ID," & _
                                        " Sequence_Number," & _
                                        " Status_Type," & _
                                        " Error_ID," & _
                                        " Message_Description_1," & _
                                        " Message_Description_2," & _
                                        " Error_Sequence," & _
                                        " Error_Trace_1," & _
                                        " Error_Trace_2," & _
                                        " Error_Trace_3," & _
                                        " Complete_Indicator," & _
                                        " Task_ID," & _
                                        " Time_Stamp," & _
                                        " Condition_Code" & _
                                        ") VALUES ( " & _
                                        " @Job_Number," & _
                                        " @CR_Number," & _
                                        " @User_ID," & _
                                        " @Sequence_Number," & _
                                        " @Status_Type," & _
                                        " @Error_ID," & _
                                        " @Message_Description_1," & _
                                        " @Message_Description_2," & _
                                        " @Error_Sequence," & _
                                        " @Error_Trace_1," & _
                                        " @Error_Trace_2," & _
                                        " @Error_Trace_3," & _
                                        " @Complete_Indicator," & _
                                        " @Task_ID," & _
                                        " @Time_Stamp," & _
                                        " @Condition_Code)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Status_Type", Me.StatusType)
                        .Parameters.AddWithValue("@Error_ID", Me.ErrorID)
                        ' SQLite also binds @name parameters by name, so their order here does not
                        ' have to follow the column list.
                        .Parameters.AddWithValue("@Condition_Code", Me.ConditionCode)
                        .Parameters.AddWithValue("@Message_Description_1", Me.MessageDescription1)
                        .Parameters.AddWithValue("@Message_Description_2", Me.MessageDescription2)
                        .Parameters.AddWithValue("@Error_Sequence", Me.ErrorSequence)
                        .Parameters.AddWithValue("@Error_Trace_1", Me.ErrorTrace1)
                        .Parameters.AddWithValue("@Error_Trace_2", Me.ErrorTrace2)
                        .Parameters.AddWithValue("@Error_Trace_3", Me.ErrorTrace3)
                        If Me.CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' The local clock at the time of the insert is stored, not Me.TimeStamp.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                        ' Details are saved only after the header insert has succeeded, each
                        ' through its own StatusMessageDetailDC.
                        For i = 0 To Me.StatusMessageDetail.Length - 1
                            Dim smdDC As QuareVel.Shared.Interfaces.IStatusMessageDetail
                            smdDC = New StatusMessageDetailDC()
                            smdDC.Save(Me.StatusMessageDetail(i))
                            smdDC = Nothing
                        Next
                    End With
                    sqlCommand = Nothing
                    connection.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    ' The provider's message is shown directly because there is no lookup by error
                    ' number for SQLite.
                    MessageBox.Show("Status Message - " + ex.Message, "Save Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    connection.Close()
                End Try
            Case Else
                ' An unrecognised provider name shows this prompt and writes nothing. The field
                ' values copied above stay on this instance.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

End Class
