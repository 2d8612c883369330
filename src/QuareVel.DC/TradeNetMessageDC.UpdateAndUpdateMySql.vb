Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Structures
Imports System.Data.SQLite

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.ITradeNetMessage

    ''' <summary>
    ''' Copies the structure into this object's properties, then updates the matching row in the
    ''' back end named in the registry. The SET values come from the structure. Job_Number,
    ''' CR_Number and User_ID in the WHERE clause come from the arguments, so they can differ
    ''' from the structure's own keys. If no row matches, nothing is inserted and no error is
    ''' raised.
    ''' </summary>
    Public Sub Update(ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements [Shared].Interfaces.ITradeNetMessage.Update
        ' Only "MySQL", "SQLEXPRESS" and "SQLite" lead to an update. Any other value falls to
        ' Case Else, which shows a message and saves nothing.
        Dim strDB As String = CalnoRixRegReader.getDatabaseType

        ' The properties are set before any branch runs because the parameter code below reads
        ' them, not the structure. They keep these values even if the update later fails.
        JobNumber = sTradeNetMessage.JobNumber
        CRNumber = sTradeNetMessage.CRNumber
        UserID = sTradeNetMessage.UserID
        MessageType = sTradeNetMessage.MessageType
        MessageStatus = sTradeNetMessage.MessageStatus
        DocumentStatus = sTradeNetMessage.DocumentStatus
        SentInterchangeNumber = sTradeNetMessage.SentInterchangeNumber
        ReceivedInterchangeNumber = sTradeNetMessage.ReceivedInterchangeNumber
        DateCreated = sTradeNetMessage.DateCreated
        DateSubmitted = sTradeNetMessage.DateSubmitted
        DateReceived = sTradeNetMessage.DateReceived
        DateLastSaved = sTradeNetMessage.DateLastSaved
        TaskID = sTradeNetMessage.TaskID
        ' This value is kept on the object only. The Time_Stamp column is filled from the
        ' current clock below.
        TimeStamp = sTradeNetMessage.TimeStamp
        PermitPrintIndicator = sTradeNetMessage.PermitPrintIndicator

        Select Case strDB
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConnect As New MySqlConnection(strConnString)
                Dim objCommand As New MySqlCommand
                Try
                    objConnect.Open()
                    With objCommand
                        .Connection = objConnect
                        .CommandTimeout = 120
                        ' MySQL Connector/NET uses ?-prefixed parameter names. Each name in
                        ' this text must match one added below, or the command fails at
                        ' execution.
                        .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE " _
                            & "SET Message_Status = ?Message_Status, " _
                            & "Document_Status = ?Document_Status, " _
                            & "Sent_Interchange_Number = ?Sent_Interchange_Number, " _
                            & "Received_Interchange_Number = ?Received_Interchange_Number, " _
                            & "Date_Created = ?Date_Created, " _
                            & "Date_Submitted = ?Date_Submitted, " _
                            & "Date_Received = ?Date_Received, " _
                            & "Date_Last_Saved = ?Date_Last_Saved, " _
                            & "Task_ID = ?Task_ID, " _
                            & "Time_Stamp = ?Time_Stamp, " _
                            & "Permit_Print_Indicator = ?Permit_Print_Indicator " _
                            & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                        ' Parameters are bound by name, so the order of the Add calls does not
                        ' have to follow the order in the SQL text. For example, Task_ID is
                        ' added after Permit_Print_Indicator.
                        .Parameters.Add("?Message_Status", MessageStatus)
                        .Parameters.Add("?Document_Status", DocumentStatus)
                        .Parameters.Add("?Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.Add("?Received_Interchange_Number", ReceivedInterchangeNumber)
                        ' MinDate marks "no date". Such dates are stored as NULL rather than
                        ' as that sentinel, so the column stays empty for messages not yet
                        ' submitted or received. The same rule applies to all four dates in
                        ' every branch.
                        If DateCreated = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Date_Created", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Created", DateCreated)
                        End If
                        If DateSubmitted = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Submitted", DateSubmitted)
                        End If
                        If DateReceived = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Date_Received", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Received", DateReceived)
                        End If
                        If DateLastSaved = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Date_Last_Saved", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Last_Saved", DateLastSaved)
                        End If
                        ' The flag is stored as the integer 1 or 0, so every back end gets the
                        ' same column value: True becomes 1, False becomes 0.
                        If PermitPrintIndicator = True Then
                            .Parameters.Add("?Permit_Print_Indicator", 1)
                        Else
                            .Parameters.Add("?Permit_Print_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp always gets this machine's local clock at save time. The
                        ' TimeStamp copied from the structure is never written. If you compare
                        ' Time_Stamp values across machines, clock skew between them shows up.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        ' An update that matches no row affects zero rows and does not fail.
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    objConnect.Close()
                Catch mysqlException As MySql.Data.MySqlClient.MySqlException
                    ' Only administrators also get the no-prompt event log entry. The error
                    ' database log below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mysqlException)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(mysqlException)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConnect.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConnect As New SqlConnection(strConnString)
                Dim objCommand As New SqlCommand
                Try
                    objConnect.Open()
                    With objCommand
                        .Connection = objConnect
                        ' Allows the update up to 120 seconds before the provider times out.
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE " _
                            & "SET Message_Status = @Message_Status, " _
                            & "Document_Status = @Document_Status, " _
                            & "Sent_Interchange_Number = @Sent_Interchange_Number, " _
                            & "Received_Interchange_Number = @Received_Interchange_Number, " _
                            & "Date_Created = @Date_Created, " _
                            & "Date_Submitted = @Date_Submitted, " _
                            & "Date_Received = @Date_Received, " _
                            & "Date_Last_Saved = @Date_Last_Saved, " _
                            & "Task_ID = @Task_ID, " _
                            & "Time_Stamp = @Time_Stamp, " _
                            & "Permit_Print_Indicator = @Permit_Print_Indicator " _
                            & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        ' AddWithValue infers each parameter's type from the .NET value. For
                        ' example, a Date gives a date/time parameter and a String gives a
                        ' string parameter.
                        .Parameters.AddWithValue("@Message_Status", MessageStatus)
                        .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                        .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                        If DateCreated = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Created", DateCreated)
                        End If
                        If DateSubmitted = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                        End If
                        If DateReceived = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Received", DateReceived)
                        End If
                        If DateLastSaved = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Last_Saved", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Last_Saved", DateLastSaved)
                        End If
                        If PermitPrintIndicator = True Then
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    objConnect.Close()
                Catch expSQL As SqlClient.SqlException
                    ' The SQL Server error number is looked up for a user-facing message. If
                    ' the lookup returns blank or whitespace, a generic text is shown instead.
                    ' Either way the error is logged and not rethrown, so the caller cannot
                    ' tell the save failed.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", expSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' This dialog is modal and blocks the calling thread until the user
                        ' closes it.
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Update TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Update TradeNet Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(expSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(expSQL)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConnect.Close()
                End Try
            ' SQLite accepts @-prefixed names, so this text matches the SQL Server one.
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDB, "")
                Dim objConnect As New SQLiteConnection(strConnString)
                Dim objCommand As New SQLiteCommand
                Try
                    objConnect.Open()
                    With objCommand
                        .Connection = objConnect
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE " _
                            & "SET Message_Status = @Message_Status, " _
                            & "Document_Status = @Document_Status, " _
                            & "Sent_Interchange_Number = @Sent_Interchange_Number, " _
                            & "Received_Interchange_Number = @Received_Interchange_Number, " _
                            & "Date_Created = @Date_Created, " _
                            & "Date_Submitted = @Date_Submitted, " _
                            & "Date_Received = @Date_Received, " _
                            & "Date_Last_Saved = @Date_Last_Saved, " _
                            & "Task_ID = @Task_ID, " _
                            & "Time_Stamp = @Time_Stamp, " _
                            & "Permit_Print_Indicator = @Permit_Print_Indicator " _
                            & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@Message_Status", MessageStatus)
                        .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                        .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                        If DateCreated = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Created", DateCreated)
                        End If
                        If DateSubmitted = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                        End If
                        If DateReceived = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Received", DateReceived)
                        End If
                        If DateLastSaved = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Date_Last_Saved", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Last_Saved", DateLastSaved)
                        End If
                        If PermitPrintIndicator = True Then
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    objConnect.Close()
                Catch expSQLite As SQLiteException
                    ' SQLite errors show the provider's own message, with no lookup table.
                    ' Like the SQL Server branch, the failure is logged and swallowed.
                    MessageBox.Show("TradeNet Message - " & expSQLite.Message, "Update TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(expSQLite)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(expSQLite)
                Catch exp As Exception
                    Throw exp
                Finally
                    objConnect.Close()
                End Try

            Case Else
                ' An unknown database type saves nothing and raises no exception. Callers only
                ' learn of it through this dialog.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' This overload writes Message_Type as a value and matches rows on Job_Number, CR_Number
    ''' and User_ID alone. Every row for that job, CR number and user is updated, whatever its
    ''' message type. Use the overload that takes strMessageType when only one message's row
    ''' should change.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements [Shared].Interfaces.ITradeNetMessage.Update
        Dim objCommand As New MySqlCommand

        JobNumber = sTradeNetMessage.JobNumber
        CRNumber = sTradeNetMessage.CRNumber
        UserID = sTradeNetMessage.UserID
        MessageType = sTradeNetMessage.MessageType
        MessageStatus = sTradeNetMessage.MessageStatus
        DocumentStatus = sTradeNetMessage.DocumentStatus
        SentInterchangeNumber = sTradeNetMessage.SentInterchangeNumber
        ReceivedInterchangeNumber = sTradeNetMessage.ReceivedInterchangeNumber
        DateCreated = sTradeNetMessage.DateCreated
        DateSubmitted = sTradeNetMessage.DateSubmitted
        DateReceived = sTradeNetMessage.DateReceived
        DateLastSaved = sTradeNetMessage.DateLastSaved
        TaskID = sTradeNetMessage.TaskID
        TimeStamp = sTradeNetMessage.TimeStamp
        mbolPermitPrintIndicator = sTradeNetMessage.PermitPrintIndicator

        Try
            With objCommand
                ' The command runs on the caller's transaction and its connection. That
                ' connection must already be open. This method never opens, closes, commits or
                ' rolls back, so the caller owns all of that. No CommandTimeout is set here,
                ' so the connector's default applies rather than the 120 seconds used
                ' elsewhere.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE " _
                & "SET Message_Type = ?Message_Type, " _
                & "Message_Status = ?Message_Status, " _
                & "Document_Status = ?Document_Status, " _
                & "Sent_Interchange_Number = ?Sent_Interchange_Number, " _
                & "Received_Interchange_Number = ?Received_Interchange_Number, " _
                & "Date_Created = ?Date_Created, " _
                & "Date_Submitted = ?Date_Submitted, " _
                & "Date_Received = ?Date_Received, " _
                & "Date_Last_Saved = ?Date_Last_Saved, " _
                & "Task_ID = ?Task_ID, " _
                & "Time_Stamp = ?Time_Stamp, " _
                & "Permit_Print_Indicator = ?Permit_Print_Indicator " _
                & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                ' In this overload Message_Type is part of the SET list, not the row key.
                .Parameters.Add("?Message_Type", MessageType)
                .Parameters.Add("?Message_Status", MessageStatus)
                .Parameters.Add("?Document_Status", DocumentStatus)
                .Parameters.Add("?Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.Add("?Received_Interchange_Number", ReceivedInterchangeNumber)
                If DateCreated = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Created", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Submitted", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Received", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Last_Saved", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Last_Saved", DateLastSaved)
                End If
                If PermitPrintIndicator = True Then
                    .Parameters.Add("?Permit_Print_Indicator", 1)
                Else
                    .Parameters.Add("?Permit_Print_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                ' This runs inside the caller's transaction, so the change is visible to
                ' others only once the caller commits.
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch mysqlException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(mysqlException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(mysqlException)
            Throw
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' This does the same update as the MySQL branch of the first overload, but inside the
    ''' caller's transaction. The row is matched on all four keys, so at most the one message
    ''' type is touched.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements [Shared].Interfaces.ITradeNetMessage.Update
        Dim objCommand As New MySqlCommand

        JobNumber = sTradeNetMessage.JobNumber
        CRNumber = sTradeNetMessage.CRNumber
        UserID = sTradeNetMessage.UserID
        MessageType = sTradeNetMessage.MessageType
        MessageStatus = sTradeNetMessage.MessageStatus
        DocumentStatus = sTradeNetMessage.DocumentStatus
        SentInterchangeNumber = sTradeNetMessage.SentInterchangeNumber
        ReceivedInterchangeNumber = sTradeNetMessage.ReceivedInterchangeNumber
        DateCreated = sTradeNetMessage.DateCreated
        DateSubmitted = sTradeNetMessage.DateSubmitted
        DateReceived = sTradeNetMessage.DateReceived
        DateLastSaved = sTradeNetMessage.DateLastSaved
        TaskID = sTradeNetMessage.TaskID
        TimeStamp = sTradeNetMessage.TimeStamp
        mbolPermitPrintIndicator = sTradeNetMessage.PermitPrintIndicator

        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE " _
                & "SET Message_Status = ?Message_Status, " _
                & "Document_Status = ?Document_Status, " _
                & "Sent_Interchange_Number = ?Sent_Interchange_Number, " _
                & "Received_Interchange_Number = ?Received_Interchange_Number, " _
                & "Date_Created = ?Date_Created, " _
                & "Date_Submitted = ?Date_Submitted, " _
                & "Date_Received = ?Date_Received, " _
                & "Date_Last_Saved = ?Date_Last_Saved, " _
                & "Task_ID = ?Task_ID, " _
                & "Time_Stamp = ?Time_Stamp, " _
                & "Permit_Print_Indicator = ?Permit_Print_Indicator " _
                & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                .Parameters.Add("?Message_Status", MessageStatus)
                .Parameters.Add("?Document_Status", DocumentStatus)
                .Parameters.Add("?Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.Add("?Received_Interchange_Number", ReceivedInterchangeNumber)
                If DateCreated = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Created", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Submitted", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Received", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Date_Last_Saved", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Last_Saved", DateLastSaved)
                End If
                If PermitPrintIndicator = True Then
                    .Parameters.Add("?Permit_Print_Indicator", 1)
                Else
                    .Parameters.Add("?Permit_Print_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Message_Type", strMessageType)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch mysqlException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(mysqlException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(mysqlException)
            Throw
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

End Class
