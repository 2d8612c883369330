Imports System.Data.SqlClient
Imports System.Windows.Forms


Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.ITradeNetMessage

    ''' <summary>
    ''' Inserts one new message row through a connection it opens itself, picked by the database
    ''' type read from the registry. This code does not look for an existing row with the same
    ''' job or interchange number, so each call issues a fresh INSERT.
    ''' </summary>
    Public Sub Save(ByVal sTradeNetMessage As QuareVel.Shared.Structures.structTradeNetMessage) Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Save
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' The INSERT reads these members rather than the struct, so every field has to be
        ' copied here before the command is built. TimeStamp is copied too, but the Time_Stamp
        ' column is written from Now further down.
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

        ' The configured type must equal one of these three spellings. Any other value reaches
        ' Case Else, which only shows a message and returns without inserting anything or
        ' throwing.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objConn.Open()
                    With objCommand
                        .Connection = objConn
                        ' Allows the insert up to 120 seconds. The transactional overloads do
                        ' not set a timeout and keep the provider's default.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET names parameters with a leading "?" here, so the
                        ' names passed to Parameters.Add below must keep that prefix to match.
                        .CommandText = "INSERT INTO TTEC_TED_TRADENET_MESSAGE ( Job_Number, CR_Number, User_ID, " _
                        & "Message_Type, Message_Status, Document_Status, Sent_Interchange_Number, " _
                        & "Received_Interchange_Number, Date_Created, Date_Submitted, Date_Received, " _
                        & "Date_Last_Saved, Task_ID, Time_Stamp, Permit_Print_Indicator) " _
                        & "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Message_Type, ?Message_Status," _
                        & " ?Document_Status, ?Sent_Interchange_Number, ?Received_Interchange_Number, ?Date_Created, " _
                        & "?Date_Submitted, ?Date_Received, ?Date_Last_Saved, ?Task_ID, ?Time_Stamp, ?Permit_Print_Indicator )"

                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Message_Type", MessageType)
                        .Parameters.Add("?Message_Status", MessageStatus)
                        .Parameters.Add("?Document_Status", DocumentStatus)
                        .Parameters.Add("?Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.Add("?Received_Interchange_Number", ReceivedInterchangeNumber)
                        ' MinDate marks "no date". Such a date is sent as DBNull, so the
                        ' column holds NULL instead of that marker. The same rule applies to
                        ' the other three date columns here and in every branch.
                        If DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Date_Created", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Created", DateCreated)
                        End If
                        If DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Submitted", DateSubmitted)
                        End If
                        If DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Date_Received", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Received", DateReceived)
                        End If
                        If DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Date_Last_Saved", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Last_Saved", DateLastSaved)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored Time_Stamp is the local clock at the moment of the
                        ' insert, not the TimeStamp value carried in the struct.
                        .Parameters.Add("?Time_Stamp", Now)
                        ' The flag is written as the integer 1 or 0, not as a Boolean
                        ' parameter.
                        If PermitPrintIndicator Then
                            .Parameters.Add("?Permit_Print_Indicator", 1)
                        Else
                            .Parameters.Add("?Permit_Print_Indicator", 0)
                        End If
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    objConn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConn)
                Dim objCommand As New SqlCommand
                Try
                    objConn.Open()
                    With objCommand
                        .Connection = objConn
                        ' Same 120 second limit as the other stand-alone branches.
                        .CommandTimeout = 120
                        ' Same column list as the MySQL statement, with "@" names as SqlClient
                        ' expects.
                        .CommandText = "INSERT INTO TTEC_TED_TRADENET_MESSAGE ( Job_Number, CR_Number, User_ID, " _
                        & "Message_Type, Message_Status, Document_Status, Sent_Interchange_Number, " _
                        & "Received_Interchange_Number, Date_Created, Date_Submitted, Date_Received, " _
                        & "Date_Last_Saved, Task_ID, Time_Stamp, Permit_Print_Indicator) " _
                        & "VALUES ( @Job_Number, @CR_Number, @User_ID, @Message_Type, @Message_Status," _
                        & " @Document_Status, @Sent_Interchange_Number, @Received_Interchange_Number, @Date_Created, " _
                        & "@Date_Submitted, @Date_Received, @Date_Last_Saved, @Task_ID, @Time_Stamp, @Permit_Print_Indicator )"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Message_Status", MessageStatus)
                        .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                        .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                        If DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Created", DateCreated)
                        End If
                        If DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                        End If
                        If DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Received", DateReceived)
                        End If
                        If DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Last_Saved", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Last_Saved", DateLastSaved)
                        End If
                        ' Parameters bind by name, so this branch can add the print flag
                        ' before Task_ID without matching the column order in the statement.
                        If PermitPrintIndicator Then
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Now)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    objConn.Close()
                Catch ex As SqlClient.SqlException
                    ' The user sees a message box and the error is logged, but the exception
                    ' stops here, so the caller of Save is not told that the insert failed.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up in the message table kept for
                    ' SQLEXPRESS. An empty or all-blank result falls back to the general text
                    ' below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Save TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " + mstrErrorMessage, "Save TradeNet Message")
                    End If
                    ' The extra event log entry is written only when the current Windows user
                    ' is in the Administrators role. ErrorDatabase logging below runs for
                    ' every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' The connection string comes from the same registry reader, keyed by
                ' "SQLite".
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCommand As New SQLite.SQLiteCommand
                Try
                    objConn.Open()
                    With objCommand
                        .Connection = objConn
                        ' SQLite uses the same 120 second limit. The @ names here bind by
                        ' name, as they do for SqlClient.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_TRADENET_MESSAGE ( Job_Number, CR_Number, User_ID, " _
                        & "Message_Type, Message_Status, Document_Status, Sent_Interchange_Number, " _
                        & "Received_Interchange_Number, Date_Created, Date_Submitted, Date_Received, " _
                        & "Date_Last_Saved, Task_ID, Time_Stamp, Permit_Print_Indicator) " _
                        & "VALUES ( @Job_Number, @CR_Number, @User_ID, @Message_Type, @Message_Status," _
                        & " @Document_Status, @Sent_Interchange_Number, @Received_Interchange_Number, @Date_Created, " _
                        & "@Date_Submitted, @Date_Received, @Date_Last_Saved, @Task_ID, @Time_Stamp, @Permit_Print_Indicator )"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Message_Status", MessageStatus)
                        .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                        .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)

                        If DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Created", DateCreated)
                        End If
                        If DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                        End If
                        If DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Received", DateReceived)
                        End If
                        If DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Date_Last_Saved", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Last_Saved", DateLastSaved)
                        End If
                        If PermitPrintIndicator Then
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Permit_Print_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Now)
                        .ExecuteNonQuery()
                    End With
                    objCommand = Nothing
                    objConn.Close()
                Catch ex As SQLite.SQLiteException
                    ' SQLite errors are shown with the provider's own message text. No lookup
                    ' by error number is done for this database.
                    MessageBox.Show("TradeNet Message - " + ex.Message, "Save TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            ' Reached for an empty or unknown database type. The user is asked to check the
            ' configuration and no exception is thrown.
            Case Else
                ' Nothing has been opened at this point, so there is nothing to close.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Inserts inside the caller's MySQL transaction. It uses tr.Connection as it is and never
    ''' opens, closes, commits or rolls back, so the caller owns the transaction and must keep
    ''' the connection open until the call returns. If tr is Nothing, the exception raised at
    ''' tr.Connection is caught by the general handler and thrown again.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sTradeNetMessage As QuareVel.Shared.Structures.structTradeNetMessage) Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Save
        Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand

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
                ' Setting both the connection and the transaction keeps this insert in the
                ' caller's unit of work, so a rollback by the caller removes the row.
                .Connection = tr.Connection
                .Transaction = tr
                ' Same column list and "?" parameter names as the stand-alone MySQL insert. A
                ' column added to one statement must be added to all five.
                .CommandText = "INSERT INTO TTEC_TED_TRADENET_MESSAGE ( Job_Number, CR_Number, User_ID, " _
                & "Message_Type, Message_Status, Document_Status, Sent_Interchange_Number, " _
                & "Received_Interchange_Number, Date_Created, Date_Submitted, Date_Received, " _
                & "Date_Last_Saved, Task_ID, Time_Stamp, Permit_Print_Indicator) " _
                & "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Message_Type, ?Message_Status, " _
                & "?Document_Status, ?Sent_Interchange_Number, ?Received_Interchange_Number, ?Date_Created, " _
                & "?Date_Submitted, ?Date_Received, ?Date_Last_Saved, ?Task_ID, ?Time_Stamp, ?Permit_Print_Indicator)"

                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Message_Type", MessageType)
                .Parameters.Add("?Message_Status", MessageStatus)
                .Parameters.Add("?Document_Status", DocumentStatus)
                .Parameters.Add("?Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.Add("?Received_Interchange_Number", ReceivedInterchangeNumber)
                If DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Date_Created", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Date_Submitted", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Date_Received", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Date_Last_Saved", DBNull.Value)
                Else
                    .Parameters.Add("?Date_Last_Saved", DateLastSaved)
                End If
                ' Written as 1 or 0, as in the stand-alone save.
                If PermitPrintIndicator Then
                    .Parameters.Add("?Permit_Print_Indicator", 1)
                Else
                    .Parameters.Add("?Permit_Print_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                .Parameters.Add("?Time_Stamp", Now)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch ex As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQL Server counterpart of the transactional save. A SqlException is shown to the user,
    ''' logged and thrown again, so the caller can roll back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sTradeNetMessage As QuareVel.Shared.Structures.structTradeNetMessage) Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Save
        Dim objCommand As New SqlCommand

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
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless Transaction is set to it. Without this line
                ' ExecuteNonQuery throws InvalidOperationException.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_TRADENET_MESSAGE ( Job_Number, CR_Number, User_ID, " _
                & "Message_Type, Message_Status, Document_Status, Sent_Interchange_Number, " _
                & "Received_Interchange_Number, Date_Created, Date_Submitted, Date_Received, " _
                & "Date_Last_Saved, Task_ID, Time_Stamp, Permit_Print_Indicator) " _
                & "VALUES ( @Job_Number, @CR_Number, @User_ID, @Message_Type, @Message_Status, " _
                & "@Document_Status, @Sent_Interchange_Number, @Received_Interchange_Number, @Date_Created, " _
                & "@Date_Submitted, @Date_Received, @Date_Last_Saved, @Task_ID, @Time_Stamp, @Permit_Print_Indicator)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Message_Status", MessageStatus)
                .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                If DateCreated = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Last_Saved", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Last_Saved", DateLastSaved)
                End If
                If PermitPrintIndicator Then
                    .Parameters.AddWithValue("@Permit_Print_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Permit_Print_Indicator", 0)
                End If
                ' Bound by name, so adding Task_ID after the print flag is fine.
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Insert-time local clock, as in the stand-alone save.
                .Parameters.AddWithValue("@Time_Stamp", Now)
                .ExecuteNonQuery()
            End With
            objCommand = Nothing
        Catch ex As SqlClient.SqlException
            mstrErrorMessage = ""
            ' Same lookup and fallback as the stand-alone SQL Server save, with the same
            ' dialog title, so the user sees the same wording for either path.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Save TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " + mstrErrorMessage, "Save TradeNet Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
