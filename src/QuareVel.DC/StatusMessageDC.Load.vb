Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.Shared

Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class StatusMessageDC
    Inherits MarshalByRefObject
    Implements Interfaces.IStatusMessage

    ''' <summary>
    ''' Loads one status message and its detail lines for the given job, change request, user and
    ''' sequence number. A database error caught by a branch is shown or logged and not rethrown,
    ''' and the method still returns a value. Any other exception goes to the caller.
    ''' </summary>
    Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As Structures.structStatusMessage Implements Interfaces.IStatusMessage.Load
        Dim rowStatusMessage As DataRow
        Dim dsStatusMessage As New DataSet

        Load = Nothing

        'Read settings file.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' This object is returned in every case. When no row matches, a database error was caught
        ' or the database type is not recognised, its fields keep their defaults instead of the
        ' result being Nothing.
        Dim objStatusMessage As New Structures.structStatusMessage
        Select Case strDatabaseType
            Case "MySQL"
                'Set up connection and data adapter to fill the dataset.
                Dim conStatusMessage As New MySql.Data.MySqlClient.MySqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim comStatusMessage As New MySql.Data.MySqlClient.MySqlCommand
                Dim daStatusMessage As New MySql.Data.MySqlClient.MySqlDataAdapter(comStatusMessage)
                Try

                    'Open connection.
                    conStatusMessage.Open()

                    'The command should use this connection and fill the dataset.
                    With comStatusMessage
                        .Connection = conStatusMessage
                        ' The timeout is in seconds, so the query may run for up to two minutes
                        ' before it fails.
                        .CommandTimeout = 120
                        ' The ?name markers are Connector/NET parameters, so the four values are
                        ' sent as parameters and never spliced into the SQL text.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " _
                                       & "WHERE (Job_Number = ?Job_Number " _
                                           & "AND CR_Number = ?CR_Number " _
                                           & "AND User_ID = ?User_ID " _
                                           & "AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With

                    daStatusMessage.Fill(dsStatusMessage)

                    'Free up memory.
                    comStatusMessage = Nothing

                    'Close connection.
                    conStatusMessage.Close()

                Catch objException As MySql.Data.MySqlClient.MySqlException
                    ' In this branch the error is only logged and no message box is shown.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ErrorDatabase.LogException(objException)
                Catch objException As Exception
                    ' Any exception other than the one caught above goes to the caller, and the
                    ' rest of the method does not run.
                    Throw objException
                Finally
                    conStatusMessage.Close()
                End Try
                ' Tables.Count is checked first because an error caught before Fill leaves the
                ' DataSet with no tables.
                If dsStatusMessage.Tables.Count > 0 AndAlso dsStatusMessage.Tables(0).Rows.Count > 0 Then
                    'There should only be one record because the columns are in the key.
                    rowStatusMessage = dsStatusMessage.Tables(0).Rows(0)
                    objStatusMessage.JobNumber = Convert.ToString(rowStatusMessage.Item("Job_Number"))
                    objStatusMessage.CRNumber = Convert.ToString(rowStatusMessage.Item("CR_Number"))
                    objStatusMessage.UserID = Convert.ToString(rowStatusMessage.Item("User_ID"))
                    ' Convert.ToInt32 throws on DBNull, so Sequence_Number and Error_Sequence must
                    ' never be null. A null string column above just becomes an empty string.
                    objStatusMessage.SequenceNumber = Convert.ToInt32(rowStatusMessage.Item("Sequence_Number"))
                    ' This branch does not read Condition_Code, unlike the other two, so
                    ' ConditionCode keeps its default when the database is MySQL.
                    objStatusMessage.StatusType = Convert.ToString(rowStatusMessage.Item("Status_Type"))
                    objStatusMessage.ErrorID = Convert.ToString(rowStatusMessage.Item("Error_ID"))
                    objStatusMessage.MessageDescription1 = Convert.ToString(rowStatusMessage.Item("Message_Description_1"))
                    objStatusMessage.MessageDescription2 = Convert.ToString(rowStatusMessage.Item("Message_Description_2"))
                    objStatusMessage.ErrorSequence = Convert.ToInt32(rowStatusMessage.Item("Error_Sequence"))
                    objStatusMessage.ErrorTrace1 = Convert.ToString(rowStatusMessage.Item("Error_Trace_1"))
                    objStatusMessage.ErrorTrace2 = Convert.ToString(rowStatusMessage.Item("Error_Trace_2"))
                    objStatusMessage.ErrorTrace3 = Convert.ToString(rowStatusMessage.Item("Error_Trace_3"))
                    ' A null Complete_Indicator counts as False. Otherwise Convert.ToBoolean maps
                    ' a numeric flag so that any nonzero value is True.
                    If IsDBNull(rowStatusMessage.Item("Complete_Indicator")) Then
                        objStatusMessage.CompleteIndicator = False
                    Else
                        objStatusMessage.CompleteIndicator = Convert.ToBoolean(rowStatusMessage.Item("Complete_Indicator"))
                    End If
                    objStatusMessage.TaskID = Convert.ToString(rowStatusMessage.Item("Task_ID"))
                    ' A null Time_Stamp becomes CalnoRixConstant.MinDate instead of throwing in
                    ' Convert.ToDateTime.
                    If IsDBNull(rowStatusMessage.Item("Time_Stamp")) Then
                        objStatusMessage.TimeStamp = CalnoRixConstant.MinDate
                    Else
                        objStatusMessage.TimeStamp = Convert.ToDateTime(rowStatusMessage.Item("Time_Stamp"))
                    End If

                    'Load status message detail.
                    Dim myStatusMessageDetailDC As Interfaces.IStatusMessageDetail = New StatusMessageDetailDC
                    ' This call is outside the Try above, so anything it throws goes straight to
                    ' the caller. The sequence number comes from the row, and it equals
                    ' intSequenceNumber because the WHERE clause filtered on it.
                    dsStatusMessage = myStatusMessageDetailDC.LoadRecords(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(rowStatusMessage.Item("Sequence_Number")))
                    myStatusMessageDetailDC = Nothing

                    ' With no detail rows the upper bound is -1, which gives a zero-length array
                    ' rather than an error. After an error LoadRecords handled it returns no table,
                    ' and the message goes back without details.
                    If dsStatusMessage.Tables.Count = 0 Then Return objStatusMessage
                    ReDim objStatusMessage.StatusMessageDetail(dsStatusMessage.Tables(0).Rows.Count - 1)
                    Dim intStatusMessageDetail As Integer = 0
                    For Each rowStatusMessageDetail As DataRow In dsStatusMessage.Tables(0).Rows
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(rowStatusMessageDetail.Item("Job_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(rowStatusMessageDetail.Item("CR_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(rowStatusMessageDetail.Item("User_ID"))
                        ' The detail Error_ID is read as an integer, while the header Error_ID is
                        ' read as a string. A null or non-numeric value here throws.
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(rowStatusMessageDetail.Item("Error_ID"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(rowStatusMessageDetail.Item("Sequence_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(rowStatusMessageDetail.Item("Error_Trace"))
                        If IsDBNull(rowStatusMessageDetail.Item("Complete_Indicator")) Then
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(rowStatusMessageDetail.Item("Complete_Indicator"))
                        End If
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(rowStatusMessageDetail.Item("Task_ID"))
                        If IsDBNull(rowStatusMessageDetail.Item("Time_Stamp")) Then
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(rowStatusMessageDetail.Item("Time_Stamp"))
                        End If

                        ' The index moves one per row, so array positions follow the row order
                        ' LoadRecords returns.
                        intStatusMessageDetail = intStatusMessageDetail + 1

                    Next

                    'Free up memory.
                    dsStatusMessage = Nothing
                    intStatusMessageDetail = 0
                    rowStatusMessage = Nothing

                End If

            Case "SQLEXPRESS"
                'Set up connection and data adapter to fill the dataset.
                Dim conStatusMessage As New System.Data.SqlClient.SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim comStatusMessage As New System.Data.SqlClient.SqlCommand
                Dim daStatusMessage As New System.Data.SqlClient.SqlDataAdapter(comStatusMessage)
                Try

                    'Open connection.
                    conStatusMessage.Open()

                    'The command should use this connection and fill the dataset.
                    With comStatusMessage
                        .Connection = conStatusMessage
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without shared locks, so the query never waits behind
                        ' a writer but can see changes that are not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WITH(NOLOCK) " _
                                       & "WHERE (Job_Number = @Job_Number " _
                                           & "AND CR_Number = @CR_Number " _
                                           & "AND User_ID = @User_ID " _
                                           & "AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    daStatusMessage.Fill(dsStatusMessage)

                    'Free up memory.
                    comStatusMessage = Nothing

                    'Close connection.
                    conStatusMessage.Close()

                Catch objException As SqlException
                    'Load XML error message code and output to the user.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is the lookup key, so Number 547 is passed as
                    ' the string "547". A blank result falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        'Throw the error to the user.
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Load Status Message")
                    Else
                        'Throw the error to the user.
                        MessageBox.Show("Status Message - " & mstrErrorMessage, "Load Status Message")
                    End If
                    ' MessageBox.Show is modal, so both log calls below run only after the user
                    ' closes the dialog. Only an administrator also gets the LogNoPrompt entry,
                    ' and ErrorDatabase logs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ErrorDatabase.LogException(objException)
                    'Don't throw but let the program keep running.
                Catch objException As Exception
                    Throw objException
                Finally
                    conStatusMessage.Close()
                End Try
                ' Tables.Count is checked first because an error caught before Fill leaves the
                ' DataSet with no tables.
                If dsStatusMessage.Tables.Count > 0 AndAlso dsStatusMessage.Tables(0).Rows.Count > 0 Then
                    'There should only be one record because the columns are in the key.
                    rowStatusMessage = dsStatusMessage.Tables(0).Rows(0)
                    objStatusMessage.JobNumber = Convert.ToString(rowStatusMessage.Item("Job_Number"))
                    objStatusMessage.CRNumber = Convert.ToString(rowStatusMessage.Item("CR_Number"))
                    objStatusMessage.UserID = Convert.ToString(rowStatusMessage.Item("User_ID"))
                    objStatusMessage.SequenceNumber = Convert.ToInt32(rowStatusMessage.Item("Sequence_Number"))
                    objStatusMessage.StatusType = Convert.ToString(rowStatusMessage.Item("Status_Type"))
                    objStatusMessage.ErrorID = Convert.ToString(rowStatusMessage.Item("Error_ID"))
                    objStatusMessage.ConditionCode = Convert.ToString(rowStatusMessage.Item("Condition_Code"))
                    objStatusMessage.MessageDescription1 = Convert.ToString(rowStatusMessage.Item("Message_Description_1"))
                    objStatusMessage.MessageDescription2 = Convert.ToString(rowStatusMessage.Item("Message_Description_2"))
                    objStatusMessage.ErrorSequence = Convert.ToInt32(rowStatusMessage.Item("Error_Sequence"))
                    objStatusMessage.ErrorTrace1 = Convert.ToString(rowStatusMessage.Item("Error_Trace_1"))
                    objStatusMessage.ErrorTrace2 = Convert.ToString(rowStatusMessage.Item("Error_Trace_2"))
                    objStatusMessage.ErrorTrace3 = Convert.ToString(rowStatusMessage.Item("Error_Trace_3"))
                    If IsDBNull(rowStatusMessage.Item("Complete_Indicator")) Then
                        objStatusMessage.CompleteIndicator = False
                    Else
                        objStatusMessage.CompleteIndicator = Convert.ToBoolean(rowStatusMessage.Item("Complete_Indicator"))
                    End If
                    objStatusMessage.TaskID = Convert.ToString(rowStatusMessage.Item("Task_ID"))
                    If IsDBNull(rowStatusMessage.Item("Time_Stamp")) Then
                        objStatusMessage.TimeStamp = CalnoRixConstant.MinDate
                    Else
                        objStatusMessage.TimeStamp = Convert.ToDateTime(rowStatusMessage.Item("Time_Stamp"))
                    End If

                    'Load status message detail.
                    Dim myStatusMessageDetailDC As Interfaces.IStatusMessageDetail = New StatusMessageDetailDC
                    ' This call is outside the Try above, so anything it throws goes straight to
                    ' the caller. The sequence number comes from the row, and it equals
                    ' intSequenceNumber because the WHERE clause filtered on it.
                    dsStatusMessage = myStatusMessageDetailDC.LoadRecords(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(rowStatusMessage.Item("Sequence_Number")))
                    myStatusMessageDetailDC = Nothing

                    ' With no detail rows the upper bound is -1, which gives a zero-length array
                    ' rather than an error. After an error LoadRecords handled it returns no table,
                    ' and the message goes back without details.
                    If dsStatusMessage.Tables.Count = 0 Then Return objStatusMessage
                    ReDim objStatusMessage.StatusMessageDetail(dsStatusMessage.Tables(0).Rows.Count - 1)
                    Dim intStatusMessageDetail As Integer = 0
                    For Each rowStatusMessageDetail As DataRow In dsStatusMessage.Tables(0).Rows
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(rowStatusMessageDetail.Item("Job_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(rowStatusMessageDetail.Item("CR_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(rowStatusMessageDetail.Item("User_ID"))
                        ' The detail Error_ID is read as an integer, while the header Error_ID is
                        ' read as a string. A null or non-numeric value here throws.
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(rowStatusMessageDetail.Item("Error_ID"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(rowStatusMessageDetail.Item("Sequence_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(rowStatusMessageDetail.Item("Error_Trace"))
                        If IsDBNull(rowStatusMessageDetail.Item("Complete_Indicator")) Then
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(rowStatusMessageDetail.Item("Complete_Indicator"))
                        End If
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(rowStatusMessageDetail.Item("Task_ID"))
                        If IsDBNull(rowStatusMessageDetail.Item("Time_Stamp")) Then
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(rowStatusMessageDetail.Item("Time_Stamp"))
                        End If

                        intStatusMessageDetail = intStatusMessageDetail + 1

                    Next

                    'Free up memory.
                    dsStatusMessage = Nothing
                    intStatusMessageDetail = 0
                    rowStatusMessage = Nothing

                End If

            Case "SQLite"
                'Set up connection and data adapter to fill the dataset.
                Dim conStatusMessage As New System.Data.SQLite.SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim comStatusMessage As New System.Data.SQLite.SQLiteCommand
                Dim daStatusMessage As New System.Data.SQLite.SQLiteDataAdapter(comStatusMessage)
                Try

                    'Open connection.
                    conStatusMessage.Open()

                    'The command should use this connection and fill the dataset.
                    With comStatusMessage
                        .Connection = conStatusMessage
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " _
                                       & "WHERE (Job_Number = @Job_Number " _
                                           & "AND CR_Number = @CR_Number " _
                                           & "AND User_ID = @User_ID " _
                                           & "AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    daStatusMessage.Fill(dsStatusMessage)

                    'Free up memory.
                    comStatusMessage = Nothing

                    'Close connection.
                    conStatusMessage.Close()

                Catch objException As SQLiteException
                    ' This shows the provider's own message text, with no XML lookup as in the SQL
                    ' Server branch.
                    MessageBox.Show("Status Message - " & objException.Message, "Load Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ErrorDatabase.LogException(objException)
                    'Don't throw but let the program keep running.
                Catch objException As Exception
                    Throw objException
                Finally
                    conStatusMessage.Close()
                End Try
                ' Tables.Count is checked first because an error caught before Fill leaves the
                ' DataSet with no tables.
                If dsStatusMessage.Tables.Count > 0 AndAlso dsStatusMessage.Tables(0).Rows.Count > 0 Then
                    'There should only be one record because the columns are in the key.
                    rowStatusMessage = dsStatusMessage.Tables(0).Rows(0)
                    objStatusMessage.JobNumber = Convert.ToString(rowStatusMessage.Item("Job_Number"))
                    objStatusMessage.CRNumber = Convert.ToString(rowStatusMessage.Item("CR_Number"))
                    objStatusMessage.UserID = Convert.ToString(rowStatusMessage.Item("User_ID"))
                    objStatusMessage.SequenceNumber = Convert.ToInt32(rowStatusMessage.Item("Sequence_Number"))
                    objStatusMessage.StatusType = Convert.ToString(rowStatusMessage.Item("Status_Type"))
                    objStatusMessage.ErrorID = Convert.ToString(rowStatusMessage.Item("Error_ID"))
                    objStatusMessage.ConditionCode = Convert.ToString(rowStatusMessage.Item("Condition_Code"))
                    objStatusMessage.MessageDescription1 = Convert.ToString(rowStatusMessage.Item("Message_Description_1"))
                    objStatusMessage.MessageDescription2 = Convert.ToString(rowStatusMessage.Item("Message_Description_2"))
                    objStatusMessage.ErrorSequence = Convert.ToInt32(rowStatusMessage.Item("Error_Sequence"))
                    objStatusMessage.ErrorTrace1 = Convert.ToString(rowStatusMessage.Item("Error_Trace_1"))
                    objStatusMessage.ErrorTrace2 = Convert.ToString(rowStatusMessage.Item("Error_Trace_2"))
                    objStatusMessage.ErrorTrace3 = Convert.ToString(rowStatusMessage.Item("Error_Trace_3"))
                    If IsDBNull(rowStatusMessage.Item("Complete_Indicator")) Then
                        objStatusMessage.CompleteIndicator = False
                    Else
                        objStatusMessage.CompleteIndicator = Convert.ToBoolean(rowStatusMessage.Item("Complete_Indicator"))
                    End If
                    objStatusMessage.TaskID = Convert.ToString(rowStatusMessage.Item("Task_ID"))
                    If IsDBNull(rowStatusMessage.Item("Time_Stamp")) Then
                        objStatusMessage.TimeStamp = CalnoRixConstant.MinDate
                    Else
                        objStatusMessage.TimeStamp = Convert.ToDateTime(rowStatusMessage.Item("Time_Stamp"))
                    End If

                    'Load status message detail.
                    Dim myStatusMessageDetailDC As Interfaces.IStatusMessageDetail = New StatusMessageDetailDC
                    ' This call is outside the Try above, so anything it throws goes straight to
                    ' the caller. The sequence number comes from the row, and it equals
                    ' intSequenceNumber because the WHERE clause filtered on it.
                    dsStatusMessage = myStatusMessageDetailDC.LoadRecords(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(rowStatusMessage.Item("Sequence_Number")))
                    myStatusMessageDetailDC = Nothing

                    ' With no detail rows the upper bound is -1, which gives a zero-length array
                    ' rather than an error. After an error LoadRecords handled it returns no table,
                    ' and the message goes back without details.
                    If dsStatusMessage.Tables.Count = 0 Then Return objStatusMessage
                    ReDim objStatusMessage.StatusMessageDetail(dsStatusMessage.Tables(0).Rows.Count - 1)
                    Dim intStatusMessageDetail As Integer = 0
                    For Each rowStatusMessageDetail As DataRow In dsStatusMessage.Tables(0).Rows
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).JobNumber = Convert.ToString(rowStatusMessageDetail.Item("Job_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CRNumber = Convert.ToString(rowStatusMessageDetail.Item("CR_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).UserID = Convert.ToString(rowStatusMessageDetail.Item("User_ID"))
                        ' The detail Error_ID is read as an integer, while the header Error_ID is
                        ' read as a string. A null or non-numeric value here throws.
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).ErrorID = Convert.ToInt32(rowStatusMessageDetail.Item("Error_ID"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).SequenceNumber = Convert.ToInt32(rowStatusMessageDetail.Item("Sequence_Number"))
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).ErrorTrace = Convert.ToString(rowStatusMessageDetail.Item("Error_Trace"))
                        If IsDBNull(rowStatusMessageDetail.Item("Complete_Indicator")) Then
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = False
                        Else
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).CompleteIndicator = Convert.ToBoolean(rowStatusMessageDetail.Item("Complete_Indicator"))
                        End If
                        objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TaskID = Convert.ToString(rowStatusMessageDetail.Item("Task_ID"))
                        If IsDBNull(rowStatusMessageDetail.Item("Time_Stamp")) Then
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            objStatusMessage.StatusMessageDetail(intStatusMessageDetail).TimeStamp = Convert.ToDateTime(rowStatusMessageDetail.Item("Time_Stamp"))
                        End If

                        intStatusMessageDetail = intStatusMessageDetail + 1

                    Next

                    'Free up memory.
                    dsStatusMessage = Nothing
                    intStatusMessageDetail = 0
                    rowStatusMessage = Nothing

                End If


            ' Any value other than the three names above shows this prompt and returns the empty
            ' object.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        'Free up memory.
        dsStatusMessage = Nothing

        Return objStatusMessage

    End Function

End Class
