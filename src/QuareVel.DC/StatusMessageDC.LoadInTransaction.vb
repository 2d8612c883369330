Imports System.Data.Common
Imports System.Windows.Forms
Imports QuareVel.Shared

Partial Public Class StatusMessageDC
    Inherits MarshalByRefObject
    Implements Interfaces.IStatusMessage

#Region "Constants"
#End Region

#Region "Load"
    ''' <summary>
    ''' Loads one status message and all of its detail rows for the given job, change request, user
    ''' and sequence number, within the caller's MySQL transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As Structures.structStatusMessage Implements Interfaces.IStatusMessage.Load
        Dim drData As DataRow
        Dim daData As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim objSQL As MySql.Data.MySqlClient.MySqlCommand
        Dim dsData As DataSet = New DataSet
        Dim structReturn As Structures.structStatusMessage = New Structures.structStatusMessage
        Dim objEx As MySql.Data.MySqlClient.MySqlException
        Dim ex As Exception
        Dim intIndex As Integer
        Dim objStatusMessageDetail As Interfaces.IStatusMessageDetail

        Try
            objSQL = New MySql.Data.MySqlClient.MySqlCommand
            With objSQL
                .Connection = tr.Connection
                .Transaction = tr
                ' The ?-prefixed names are MySQL placeholders, and each parameter name below must
                ' match its placeholder.
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With
            daData = New MySql.Data.MySqlClient.MySqlDataAdapter(objSQL)
            ' Fill puts the result in dsData.Tables(0), which the row check below reads.
            daData.Fill(dsData)
            objSQL = Nothing
        Catch objEx
            ' The extra log entry is written only when the Windows user is an administrator. The
            ' database log below is always written.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objEx)
            End If
            ' The database exception is logged and not rethrown, so the method goes on to the row
            ' check below.
            TradEConnectDC.ErrorDatabase.LogException(objEx)
        Catch ex
            ' Exceptions other than the caught database type go to the caller without being shown
            ' or logged here.
            Throw ex
        End Try
        ' No matching row returns a new structure with default fields and no detail array.
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            ' Only the first row is used if several rows match the four key values.
            drData = dsData.Tables(0).Rows(0)
            structReturn.JobNumber = Convert.ToString(drData.Item("Job_Number"))
            structReturn.CRNumber = Convert.ToString(drData.Item("CR_Number"))
            structReturn.UserID = Convert.ToString(drData.Item("User_ID"))
            ' Convert.ToString turns a DBNull column into an empty string, but Convert.ToInt32
            ' throws on DBNull. Sequence_Number and Error_Sequence must therefore never be null.
            structReturn.SequenceNumber = Convert.ToInt32(drData.Item("Sequence_Number"))
            structReturn.StatusType = Convert.ToString(drData.Item("Status_Type"))
            structReturn.ErrorID = Convert.ToString(drData.Item("Error_ID"))
            structReturn.MessageDescription1 = Convert.ToString(drData.Item("Message_Description_1"))
            structReturn.MessageDescription2 = Convert.ToString(drData.Item("Message_Description_2"))
            structReturn.ErrorSequence = Convert.ToInt32(drData.Item("Error_Sequence"))
            structReturn.ErrorTrace1 = Convert.ToString(drData.Item("Error_Trace_1"))
            structReturn.ErrorTrace2 = Convert.ToString(drData.Item("Error_Trace_2"))
            structReturn.ErrorTrace3 = Convert.ToString(drData.Item("Error_Trace_3"))
            ' A null Complete_Indicator is read as False, so callers cannot tell null from an
            ' explicit false.
            If IsDBNull(drData.Item("Complete_Indicator")) Then
                structReturn.CompleteIndicator = False
            Else
                structReturn.CompleteIndicator = Convert.ToBoolean(drData.Item("Complete_Indicator"))
            End If
            structReturn.TaskID = Convert.ToString(drData.Item("Task_ID"))
            ' A null Time_Stamp is replaced by the MinDate constant, and callers test for that
            ' value instead of Nothing.
            If IsDBNull(drData.Item("Time_Stamp")) Then
                structReturn.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
            Else
                structReturn.TimeStamp = Convert.ToDateTime(drData.Item("Time_Stamp"))
            End If

            'get the detail rows
            objStatusMessageDetail = New StatusMessageDetailDC
            ' The detail rows come from a separate call that is not given tr, so they are read
            ' outside the caller's transaction. The sequence number is taken from the loaded row,
            ' which the WHERE clause makes equal to intSequenceNumber.
            dsData = objStatusMessageDetail.LoadRecords(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(drData.Item("Sequence_Number")))
            objStatusMessageDetail = Nothing

            If dsData.Tables.Count = 0 Then Return structReturn
            ' ReDim takes the upper bound, so Count - 1 gives exactly one slot per detail row.
            ' Three rows give indexes 0 to 2, and zero rows give ReDim(-1), an empty array rather
            ' than Nothing.
            ReDim structReturn.StatusMessageDetail(dsData.Tables(0).Rows.Count - 1)
            intIndex = 0
            For Each drData In dsData.Tables(0).Rows
                structReturn.StatusMessageDetail(intIndex).JobNumber = Convert.ToString(drData.Item("Job_Number"))
                structReturn.StatusMessageDetail(intIndex).CRNumber = Convert.ToString(drData.Item("CR_Number"))
                structReturn.StatusMessageDetail(intIndex).UserID = Convert.ToString(drData.Item("User_ID"))
                ' The detail ErrorID is converted to Int32 while the header ErrorID stays a
                ' string, so a non-numeric detail value throws a FormatException here.
                structReturn.StatusMessageDetail(intIndex).ErrorID = Convert.ToInt32(drData.Item("Error_ID"))
                structReturn.StatusMessageDetail(intIndex).SequenceNumber = Convert.ToInt32(drData.Item("Sequence_Number"))
                ' A null Error_Trace becomes an empty string.
                structReturn.StatusMessageDetail(intIndex).ErrorTrace = Convert.ToString(drData.Item("Error_Trace"))
                If IsDBNull(drData.Item("Complete_Indicator")) Then
                    structReturn.StatusMessageDetail(intIndex).CompleteIndicator = False
                Else
                    structReturn.StatusMessageDetail(intIndex).CompleteIndicator = Convert.ToBoolean(drData.Item("Complete_Indicator"))
                End If
                structReturn.StatusMessageDetail(intIndex).TaskID = Convert.ToString(drData.Item("Task_ID"))
                If IsDBNull(drData.Item("Time_Stamp")) Then
                    structReturn.StatusMessageDetail(intIndex).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structReturn.StatusMessageDetail(intIndex).TimeStamp = Convert.ToDateTime(drData.Item("Time_Stamp"))
                End If
                intIndex += 1
            Next drData

            'clear out dataset and index
            dsData = Nothing
            intIndex = 0
            drData = Nothing
        End If

        'clear out datatset
        dsData = Nothing

        Return structReturn
    End Function

    ''' <summary>
    ''' SQL Server version of Load. Unlike the MySQL version, it also fills ConditionCode.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As Structures.structStatusMessage Implements Interfaces.IStatusMessage.Load
        Dim drData As DataRow
        Dim daData As SqlClient.SqlDataAdapter
        Dim objSQL As SqlClient.SqlCommand
        Dim dsData As DataSet = New DataSet
        Dim structReturn As Structures.structStatusMessage = New Structures.structStatusMessage
        Dim objEx As SqlClient.SqlException
        Dim ex As Exception
        Dim intIndex As Integer
        Dim objStatusMessageDetail As Interfaces.IStatusMessageDetail

        Try
            objSQL = New SqlClient.SqlCommand
            With objSQL
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection with a pending transaction
                ' unless the command's Transaction is that same transaction.
                .Transaction = tr
                ' WITH(NOLOCK) lets this read see rows that other transactions have not yet
                ' committed, and it does not wait on their locks.
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            daData = New SqlClient.SqlDataAdapter(objSQL)
            daData.Fill(dsData)
            objSQL = Nothing
        Catch objEx
            mstrErrorMessage = ""
            ' The message is looked up by the "SQLEXPRESS" key and the server error number. A
            ' blank result falls back to the general text below.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                ' The dialog is shown before logging, so the exception is not logged until the
                ' user dismisses it.
                MessageBox.Show("Status Message - " & "Database SQL General Error.  Error has been logged.", "Load Status Message")
            Else
                MessageBox.Show("Status Message - " & mstrErrorMessage, "Load Status Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objEx)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objEx)
        Catch ex
            Throw ex
        End Try
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            drData = dsData.Tables(0).Rows(0)
            structReturn.JobNumber = Convert.ToString(drData.Item("Job_Number"))
            structReturn.CRNumber = Convert.ToString(drData.Item("CR_Number"))
            structReturn.UserID = Convert.ToString(drData.Item("User_ID"))
            structReturn.SequenceNumber = Convert.ToInt32(drData.Item("Sequence_Number"))
            structReturn.StatusType = Convert.ToString(drData.Item("Status_Type"))
            structReturn.ErrorID = Convert.ToString(drData.Item("Error_ID"))
            structReturn.ConditionCode = Convert.ToString(drData.Item("Condition_Code"))
            structReturn.MessageDescription1 = Convert.ToString(drData.Item("Message_Description_1"))
            structReturn.MessageDescription2 = Convert.ToString(drData.Item("Message_Description_2"))
            structReturn.ErrorSequence = Convert.ToInt32(drData.Item("Error_Sequence"))
            structReturn.ErrorTrace1 = Convert.ToString(drData.Item("Error_Trace_1"))
            structReturn.ErrorTrace2 = Convert.ToString(drData.Item("Error_Trace_2"))
            structReturn.ErrorTrace3 = Convert.ToString(drData.Item("Error_Trace_3"))
            If IsDBNull(drData.Item("Complete_Indicator")) Then
                structReturn.CompleteIndicator = False
            Else
                structReturn.CompleteIndicator = Convert.ToBoolean(drData.Item("Complete_Indicator"))
            End If
            structReturn.TaskID = Convert.ToString(drData.Item("Task_ID"))
            If IsDBNull(drData.Item("Time_Stamp")) Then
                structReturn.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
            Else
                structReturn.TimeStamp = Convert.ToDateTime(drData.Item("Time_Stamp"))
            End If

            'get the detail rows
            objStatusMessageDetail = New StatusMessageDetailDC
            dsData = objStatusMessageDetail.LoadRecords(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(drData.Item("Sequence_Number")))
            objStatusMessageDetail = Nothing

            If dsData.Tables.Count = 0 Then Return structReturn
            ' A detail row count of zero gives an empty array, so the loop below runs no times.
            ReDim structReturn.StatusMessageDetail(dsData.Tables(0).Rows.Count - 1)
            intIndex = 0
            For Each drData In dsData.Tables(0).Rows
                structReturn.StatusMessageDetail(intIndex).JobNumber = Convert.ToString(drData.Item("Job_Number"))
                structReturn.StatusMessageDetail(intIndex).CRNumber = Convert.ToString(drData.Item("CR_Number"))
                structReturn.StatusMessageDetail(intIndex).UserID = Convert.ToString(drData.Item("User_ID"))
                structReturn.StatusMessageDetail(intIndex).ErrorID = Convert.ToInt32(drData.Item("Error_ID"))
                structReturn.StatusMessageDetail(intIndex).SequenceNumber = Convert.ToInt32(drData.Item("Sequence_Number"))
                structReturn.StatusMessageDetail(intIndex).ErrorTrace = Convert.ToString(drData.Item("Error_Trace"))
                If IsDBNull(drData.Item("Complete_Indicator")) Then
                    structReturn.StatusMessageDetail(intIndex).CompleteIndicator = False
                Else
                    structReturn.StatusMessageDetail(intIndex).CompleteIndicator = Convert.ToBoolean(drData.Item("Complete_Indicator"))
                End If
                structReturn.StatusMessageDetail(intIndex).TaskID = Convert.ToString(drData.Item("Task_ID"))
                If IsDBNull(drData.Item("Time_Stamp")) Then
                    structReturn.StatusMessageDetail(intIndex).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structReturn.StatusMessageDetail(intIndex).TimeStamp = Convert.ToDateTime(drData.Item("Time_Stamp"))
                End If
                intIndex += 1
            Next drData

            'clear out dataset and index
            dsData = Nothing
            intIndex = 0
            drData = Nothing
        End If

        'clear out datatset
        dsData = Nothing

        Return structReturn
    End Function

    ''' <summary>
    ''' SQLite version of Load, with the same mapping as the SQL Server version.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As Structures.structStatusMessage Implements Interfaces.IStatusMessage.Load
        Dim drData As DataRow
        Dim daData As SQLite.SQLiteDataAdapter
        Dim objSQL As SQLite.SQLiteCommand
        Dim dsData As DataSet = New DataSet
        Dim structReturn As Structures.structStatusMessage = New Structures.structStatusMessage
        Dim objEx As SQLite.SQLiteException
        Dim ex As Exception
        Dim intIndex As Integer
        Dim objStatusMessageDetail As Interfaces.IStatusMessageDetail

        Try
            objSQL = New SQLite.SQLiteCommand
            With objSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            daData = New SQLite.SQLiteDataAdapter(objSQL)
            daData.Fill(dsData)
            objSQL = Nothing
        Catch objEx
            ' SQLite errors show the driver's own message text, with no lookup.
            MessageBox.Show("Status Message - " & objEx.Message, "Load Status Message")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objEx)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objEx)
        Catch ex
            Throw ex
        End Try
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            drData = dsData.Tables(0).Rows(0)
            structReturn.JobNumber = Convert.ToString(drData.Item("Job_Number"))
            structReturn.CRNumber = Convert.ToString(drData.Item("CR_Number"))
            structReturn.UserID = Convert.ToString(drData.Item("User_ID"))
            structReturn.SequenceNumber = Convert.ToInt32(drData.Item("Sequence_Number"))
            structReturn.StatusType = Convert.ToString(drData.Item("Status_Type"))
            structReturn.ErrorID = Convert.ToString(drData.Item("Error_ID"))
            structReturn.ConditionCode = Convert.ToString(drData.Item("Condition_Code"))
            structReturn.MessageDescription1 = Convert.ToString(drData.Item("Message_Description_1"))
            structReturn.MessageDescription2 = Convert.ToString(drData.Item("Message_Description_2"))
            structReturn.ErrorSequence = Convert.ToInt32(drData.Item("Error_Sequence"))
            structReturn.ErrorTrace1 = Convert.ToString(drData.Item("Error_Trace_1"))
            structReturn.ErrorTrace2 = Convert.ToString(drData.Item("Error_Trace_2"))
            structReturn.ErrorTrace3 = Convert.ToString(drData.Item("Error_Trace_3"))
            If IsDBNull(drData.Item("Complete_Indicator")) Then
                structReturn.CompleteIndicator = False
            Else
                structReturn.CompleteIndicator = Convert.ToBoolean(drData.Item("Complete_Indicator"))
            End If
            structReturn.TaskID = Convert.ToString(drData.Item("Task_ID"))
            If IsDBNull(drData.Item("Time_Stamp")) Then
                structReturn.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
            Else
                structReturn.TimeStamp = Convert.ToDateTime(drData.Item("Time_Stamp"))
            End If

            'get the detail rows
            objStatusMessageDetail = New StatusMessageDetailDC
            dsData = objStatusMessageDetail.LoadRecords(strJobNumber, strCRNumber, strUserID, Convert.ToInt32(drData.Item("Sequence_Number")))
            objStatusMessageDetail = Nothing

            If dsData.Tables.Count = 0 Then Return structReturn
            ReDim structReturn.StatusMessageDetail(dsData.Tables(0).Rows.Count - 1)
            intIndex = 0
            For Each drData In dsData.Tables(0).Rows
                structReturn.StatusMessageDetail(intIndex).JobNumber = Convert.ToString(drData.Item("Job_Number"))
                structReturn.StatusMessageDetail(intIndex).CRNumber = Convert.ToString(drData.Item("CR_Number"))
                structReturn.StatusMessageDetail(intIndex).UserID = Convert.ToString(drData.Item("User_ID"))
                structReturn.StatusMessageDetail(intIndex).ErrorID = Convert.ToInt32(drData.Item("Error_ID"))
                structReturn.StatusMessageDetail(intIndex).SequenceNumber = Convert.ToInt32(drData.Item("Sequence_Number"))
                structReturn.StatusMessageDetail(intIndex).ErrorTrace = Convert.ToString(drData.Item("Error_Trace"))
                If IsDBNull(drData.Item("Complete_Indicator")) Then
                    structReturn.StatusMessageDetail(intIndex).CompleteIndicator = False
                Else
                    structReturn.StatusMessageDetail(intIndex).CompleteIndicator = Convert.ToBoolean(drData.Item("Complete_Indicator"))
                End If
                structReturn.StatusMessageDetail(intIndex).TaskID = Convert.ToString(drData.Item("Task_ID"))
                If IsDBNull(drData.Item("Time_Stamp")) Then
                    structReturn.StatusMessageDetail(intIndex).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structReturn.StatusMessageDetail(intIndex).TimeStamp = Convert.ToDateTime(drData.Item("Time_Stamp"))
                End If
                intIndex += 1
            Next drData

            'clear out dataset and index
            dsData = Nothing
            intIndex = 0
            drData = Nothing
        End If

        'clear out datatset
        dsData = Nothing

        Return structReturn
    End Function
#End Region

End Class
