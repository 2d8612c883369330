Imports System.ComponentModel.Component
Imports System.Data.SqlClient
Imports System.Data.DataRowView
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports TradEConnectDC
Imports TradEConnectDC.Utils
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities

Partial Public Class TradeNetMessageDC
    Inherits System.MarshalByRefObject

#Region " Class Data Declarations "
    Implements ITradeNetMessage

#End Region

#Region " Forward Engineering Class Update "

    ''' <summary>
    ''' Updates one message row inside the caller's SQL Server transaction. The row is matched on
    ''' job, CR and user, and Message_Type is overwritten with the structure's value. Commit and
    ''' rollback are left to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String) Implements ITradeNetMessage.Update

        Dim scmdUpdate As New SqlCommand

        ' The structure's fields are copied onto this instance before the database call, so they
        ' stay set even when the update then fails.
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
            With scmdUpdate

                ' Both Connection and Transaction must be set. SqlClient refuses to run a command
                ' on a connection with a pending local transaction unless that transaction is
                ' attached to it.
                .Connection = tr.Connection
                ' The command joins the caller's transaction and never commits, so its change is
                ' only kept if the caller commits.
                .Transaction = tr

                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE SET " & _
                               "Message_Type = @Message_Type, " & _
                               "Message_Status = @Message_Status, " & _
                               "Document_Status = @Document_Status, " & _
                               "Sent_Interchange_Number = @Sent_Interchange_Number, " & _
                               "Received_Interchange_Number = @Received_Interchange_Number, " & _
                               "Date_Created = @Date_Created, " & _
                               "Date_Submitted = @Date_Submitted, " & _
                               "Date_Received = @Date_Received, " & _
                               "Date_Last_Saved = @Date_Last_Saved, " & _
                               "Task_ID = @Task_ID, " & _
                               "Time_Stamp = @Time_Stamp, Permit_Print_Indicator = @Permit_Print_Indicator " & _
                               "WHERE (Job_Number = @Job_Number AND " & _
                               "CR_Number = @CR_Number AND " & _
                               "User_ID = @User_ID)"

                ' Parameters are bound by name, so their order here need not follow the order in
                ' the SQL text.
                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Message_Status", MessageStatus)
                .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                ' The MinDate sentinel means "no date" and is stored as NULL. Any other value,
                ' even a very early one, is written as is. For example, DateSubmitted equal to
                ' MinDate with a real DateCreated gives Date_Submitted NULL and keeps
                ' Date_Created.
                If DateCreated = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Last_Saved", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Last_Saved", DateLastSaved)
                End If
                ' The flag is written as 1 for True and 0 for False.
                If PermitPrintIndicator = True Then
                    .Parameters.AddWithValue("@Permit_Print_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Permit_Print_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The stored time stamp is always the current local time. The structure's
                ' TimeStamp is copied onto the instance above but is not written.
                .Parameters.AddWithValue("@Time_Stamp", Now())
                ' The row is found by these three arguments. The structure's JobNumber, CRNumber
                ' and UserID are copied onto the instance but take no part in the statement.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                ' If no row matches, no error is raised and the affected-row count is thrown away,
                ' so a wrong key leaves the table unchanged without any sign to the caller.
                .ExecuteNonQuery()

            End With

        Catch exSQL As SqlException

            ' A SqlException is shown and logged here, then rethrown so the caller can tell the
            ' update failed. Nothing here rolls the transaction back, so commit or rollback stays
            ' with the caller.
            mstrErrorMessage = ""
            ' The error text is looked up by the SQL Server error number, passed as a string. A
            ' blank or whitespace-only result falls back to the general message below.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Update TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Update TradeNet Message")
            End If
            ' The extra unprompted log entry is written only for users in the local Administrators
            ' role. The ErrorDatabase entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exSQL)
            End If
            ' log error
            TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Throw

        Catch ex As Exception

            ' Exceptions other than SqlException leave the method and reach the caller.
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Works like the three-key overload, but Message_Type becomes part of the match instead of
    ''' being set. Only a row that already has that type changes, and its type is never altered.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String, ByRef strMessageType As String) Implements ITradeNetMessage.Update

        Dim scmdUpdate As New SqlCommand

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
            With scmdUpdate

                ' The command must carry the caller's transaction as well as its connection, as in
                ' the first overload.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE SET " & _
                                "Message_Status = @Message_Status, " & _
                                "Document_Status = @Document_Status, " & _
                                "Sent_Interchange_Number = @Sent_Interchange_Number, " & _
                                "Received_Interchange_Number = @Received_Interchange_Number, " & _
                                "Date_Created = @Date_Created, " & _
                                "Date_Submitted = @Date_Submitted, " & _
                                "Date_Received = @Date_Received, " & _
                                "Date_Last_Saved = @Date_Last_Saved, " & _
                                "Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp, Permit_Print_Indicator = @Permit_Print_Indicator " & _
                                "WHERE (Job_Number = @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID AND " & _
                                 "Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Message_Status", MessageStatus)
                .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                ' Each date equal to MinDate is stored as NULL, as in the first overload.
                If DateCreated = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRixConstant.MinDate Then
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
                .Parameters.AddWithValue("@Time_Stamp", Now())
                ' The row is found by these arguments, not by the key fields copied from the
                ' structure.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' The Message_Type match uses the strMessageType argument.
                .Parameters.AddWithValue("@Message_Type", strMessageType)

                .ExecuteNonQuery()

            End With

        Catch exSQL As SqlException

            ' Same handling as the three-key overload. The error is shown and logged, then
            ' rethrown.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Update TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Update TradeNet Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exSQL)
            End If
            ' log error
            TradEConnectDC.ErrorDatabase.LogException(exSQL)
            Throw

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' SQLite form of the three-key overload, with the same columns, the same match and the same
    ''' NULL and flag rules.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sTradeNetMessage As structTradeNetMessage, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String) Implements ITradeNetMessage.Update

        Dim scmdUpdate As New SQLiteCommand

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
            With scmdUpdate

                ' The SQLite command runs on the caller's connection inside the caller's
                ' transaction and does not commit.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE SET " & _
                                "Message_Type = @Message_Type, " & _
                                "Message_Status = @Message_Status, " & _
                                "Document_Status = @Document_Status, " & _
                                "Sent_Interchange_Number = @Sent_Interchange_Number, " & _
                                "Received_Interchange_Number = @Received_Interchange_Number, " & _
                                "Date_Created = @Date_Created, " & _
                                "Date_Submitted = @Date_Submitted, " & _
                                "Date_Received = @Date_Received, " & _
                                "Date_Last_Saved = @Date_Last_Saved, " & _
                                "Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp, Permit_Print_Indicator = @Permit_Print_Indicator " & _
                                "WHERE (Job_Number = @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID)"

                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Message_Status", MessageStatus)
                .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                If DateCreated = CalnoRixConstant.MinDate Then
                    ' Each date equal to MinDate is stored as NULL, as in the SQL Server
                    ' overloads.
                    .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRixConstant.MinDate Then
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
                ' The current local time is stored, not the structure's TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Now())
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                ' The row is found by these arguments, not by the key fields copied from the
                ' structure.
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                ' No error is raised when no row matches, and the affected-row count is discarded.
                .ExecuteNonQuery()

            End With

        Catch exSQLite As SQLiteException

            ' SQLite errors have no lookup table here, so the exception's own message is shown. As
            ' with SQL Server, it is logged and rethrown.
            MessageBox.Show("TradeNet Message - " & exSQLite.Message, "Update TradeNet Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
            End If
            ' log error
            TradEConnectDC.ErrorDatabase.LogException(exSQLite)
            Throw

        Catch ex As Exception

            ' Exceptions other than SQLiteException leave the method and reach the caller.
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' SQLite form of the four-key overload. Message_Type is matched, not set.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sTradeNetMessage As structTradeNetMessage, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String, ByRef strMessageType As String) Implements ITradeNetMessage.Update

        Dim scmdUpdate As New SQLiteCommand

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
            With scmdUpdate

                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE SET " & _
                                "Message_Status = @Message_Status, " & _
                                "Document_Status = @Document_Status, " & _
                                "Sent_Interchange_Number = @Sent_Interchange_Number, " & _
                                "Received_Interchange_Number = @Received_Interchange_Number, " & _
                                "Date_Created = @Date_Created, " & _
                                "Date_Submitted = @Date_Submitted, " & _
                                "Date_Received = @Date_Received, " & _
                                "Date_Last_Saved = @Date_Last_Saved, " & _
                                "Task_ID = @Task_ID, " & _
                                "Time_Stamp = @Time_Stamp, Permit_Print_Indicator = @Permit_Print_Indicator " & _
                                "WHERE (Job_Number = @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID AND " & _
                                 "Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Message_Status", MessageStatus)
                .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                If DateCreated = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Created", DateCreated)
                End If
                If DateSubmitted = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                End If
                If DateReceived = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Received", DateReceived)
                End If
                If DateLastSaved = CalnoRixConstant.MinDate Then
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
                .Parameters.AddWithValue("@Time_Stamp", Now())
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' The Message_Type match uses the strMessageType argument.
                .Parameters.AddWithValue("@Message_Type", strMessageType)

                ' No error is raised when no row matches, and the affected-row count is discarded.
                .ExecuteNonQuery()

            End With

        Catch exSQLite As SQLiteException

            ' The SQLite error is shown and logged, then rethrown, leaving the transaction to the
            ' caller.
            MessageBox.Show("TradeNet Message - " & exSQLite.Message, "Update TradeNet Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
            End If
            ' log error
            TradEConnectDC.ErrorDatabase.LogException(exSQLite)
            Throw

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

End Class
