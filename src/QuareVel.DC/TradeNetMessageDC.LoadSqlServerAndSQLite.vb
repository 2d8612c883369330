Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports Business.Rules.Base
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject

#Region " Member variables "
#End Region

#Region " Load "
    ''' <summary>
    ''' Loads the message row that matches all five values from SQL Server, inside the caller's
    ''' transaction.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As SqlClient.SqlTransaction,
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String,
    ByVal strMessageType As String, ByVal strDocumentStatus As String) As structTradeNetMessage Implements ITradeNetMessage.Load
        Dim sqlCmd As New SqlCommand
        Dim sqlAdp As New SqlDataAdapter(sqlCmd)
        Dim dt As New DataSet
        Dim stItem As New structTradeNetMessage

        Try
            With sqlCmd
                ' The command runs on the caller's connection and transaction. The caller owns
                ' both, and this method neither commits nor closes them.
                .Connection = tr.Connection
                .Transaction = tr
                ' WITH(NOLOCK) reads without taking shared locks, so the row returned may include
                ' changes that other transactions have not yet committed, or that they later roll
                ' back.
                .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " &
                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                "User_ID = @User_ID AND Message_Type = @Message_Type AND " &
                "Document_Status = @Document_Status)"
                ' Each filter is an equality test, so a row whose column is NULL never matches,
                ' whatever value is passed.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
                .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
            End With
            sqlAdp.Fill(dt)
            sqlCmd = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The SQL Server error number selects a user-facing message. A blank lookup falls back
            ' to the generic text below.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load TradeNet Message")
            End If
            ' The extra event log entry is written only when the current user is in the
            ' Administrator role. ErrorDatabase logs the exception every time.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        ' When nothing matches, the item keeps only the values it was created with.
        If dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                ' Only the first matching row is read. With no ORDER BY, the database decides
                ' which of several matches comes first. Convert.ToString turns a null text column
                ' into an empty string.
                stItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                stItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                stItem.UserID = Convert.ToString(.Item("User_ID"))
                stItem.MessageType = Convert.ToString(.Item("Message_Type"))
                stItem.MessageStatus = Convert.ToString(.Item("Message_Status"))
                stItem.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                stItem.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                stItem.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))
                ' Convert.ToDateTime throws on DBNull, so each nullable date is tested first. A
                ' null date becomes CalnoRixConstant.MinDate, which callers should read as "not
                ' set".
                If IsDBNull(.Item("Date_Created")) Then
                    stItem.DateCreated = CalnoRixConstant.MinDate
                Else
                    stItem.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    stItem.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    stItem.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    stItem.DateReceived = CalnoRixConstant.MinDate
                Else
                    stItem.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    stItem.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    stItem.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    stItem.PermitPrintIndicator = False
                Else
                    ' A bit or numeric value converts as zero to False and anything else to True.
                    ' A null counts as False.
                    stItem.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                stItem.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Time_Stamp is read as a date and gets the same MinDate fallback when null.
                If IsDBNull(.Item("Time_Stamp")) Then
                    stItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    stItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dt = Nothing

        Return stItem
    End Function

    ''' <summary>
    ''' Loads from the local SQLite store matching job, reference number and user only. The first
    ''' row of any message type or document status can come back.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As SQLiteTransaction,
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTradeNetMessage Implements ITradeNetMessage.Load
        Dim sqlCmd As New SQLiteCommand
        Dim sqlAdp As New SQLiteDataAdapter(sqlCmd)
        Dim dt As New DataSet
        Dim stItem As New structTradeNetMessage

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' SQLite takes no table hints, so unlike the SQL Server query this one carries no
                ' NOLOCK.
                .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            sqlAdp.Fill(dt)
            sqlCmd = Nothing
        Catch ex As SQLiteException
            ' SQLite errors are shown with the library's own message. No lookup by error number is
            ' made here.
            MessageBox.Show("TradeNet Message - " & ex.Message, "Load TradeNet Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        If dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                stItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                stItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                stItem.UserID = Convert.ToString(.Item("User_ID"))
                stItem.MessageType = Convert.ToString(.Item("Message_Type"))
                stItem.MessageStatus = Convert.ToString(.Item("Message_Status"))
                stItem.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                stItem.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                stItem.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))
                If IsDBNull(.Item("Date_Created")) Then
                    stItem.DateCreated = CalnoRixConstant.MinDate
                Else
                    stItem.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    stItem.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    stItem.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    stItem.DateReceived = CalnoRixConstant.MinDate
                Else
                    stItem.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    stItem.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    stItem.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    stItem.PermitPrintIndicator = False
                Else
                    stItem.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                stItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    stItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    stItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dt = Nothing

        Return stItem
    End Function

    ''' <summary>
    ''' Narrows the SQLite lookup by message type but matches any document status.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As SQLiteTransaction,
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String,
    ByVal strMessageType As String) As structTradeNetMessage Implements ITradeNetMessage.Load
        Dim sqlCmd As New SQLiteCommand
        Dim sqlAdp As New SQLiteDataAdapter(sqlCmd)
        Dim dt As New DataSet
        Dim stItem As New structTradeNetMessage

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                "User_ID = @User_ID AND Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
            End With
            sqlAdp.Fill(dt)
            sqlCmd = Nothing
        Catch ex As SQLiteException
            MessageBox.Show("TradeNet Message - " & ex.Message, "Load TradeNet Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        If dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                stItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                stItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                stItem.UserID = Convert.ToString(.Item("User_ID"))
                stItem.MessageType = Convert.ToString(.Item("Message_Type"))
                stItem.MessageStatus = Convert.ToString(.Item("Message_Status"))
                stItem.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                stItem.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                stItem.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))
                If IsDBNull(.Item("Date_Created")) Then
                    stItem.DateCreated = CalnoRixConstant.MinDate
                Else
                    stItem.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    stItem.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    stItem.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    stItem.DateReceived = CalnoRixConstant.MinDate
                Else
                    stItem.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    stItem.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    stItem.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    stItem.PermitPrintIndicator = False
                Else
                    stItem.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                stItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    stItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    stItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dt = Nothing

        Return stItem
    End Function

    ''' <summary>
    ''' The SQLite counterpart of the SQL Server overload, filtering on all five values.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As SQLiteTransaction,
    ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String,
    ByVal strMessageType As String, ByVal strDocumentStatus As String) As structTradeNetMessage Implements ITradeNetMessage.Load
        Dim sqlCmd As New SQLiteCommand
        Dim sqlAdp As New SQLiteDataAdapter(sqlCmd)
        Dim dt As New DataSet
        Dim stItem As New structTradeNetMessage

        Try
            With sqlCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " &
                "User_ID = @User_ID AND Message_Type = @Message_Type AND " &
                "Document_Status = @Document_Status)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
                .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
            End With
            sqlAdp.Fill(dt)
            sqlCmd = Nothing
        Catch ex As SQLiteException
            MessageBox.Show("TradeNet Message - " & ex.Message, "Load TradeNet Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        If dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                stItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                stItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                stItem.UserID = Convert.ToString(.Item("User_ID"))
                stItem.MessageType = Convert.ToString(.Item("Message_Type"))
                stItem.MessageStatus = Convert.ToString(.Item("Message_Status"))
                stItem.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                stItem.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                stItem.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))
                If IsDBNull(.Item("Date_Created")) Then
                    stItem.DateCreated = CalnoRixConstant.MinDate
                Else
                    stItem.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    stItem.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    stItem.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    stItem.DateReceived = CalnoRixConstant.MinDate
                Else
                    stItem.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    stItem.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    stItem.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    stItem.PermitPrintIndicator = False
                Else
                    stItem.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                stItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    stItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    stItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dt = Nothing

        Return stItem
    End Function

#End Region

End Class
