Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports TradEConnectDC

Imports QuareVel.Shared

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject

#Region "Module Level Variables"
#End Region

#Region "Overloads Methods"

#Region " Load "

    ''' <summary>
    ''' Loads a message by job, reference number, user and message type inside the caller's MySQL
    ''' transaction. Only the first matching row is mapped, and a structure at its defaults is
    ''' returned when none match.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As MySqlTransaction,
                       ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As Structures.structTradeNetMessage Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Load
        Dim cmShare As New MySqlCommand
        Dim dataAdapter As MySqlDataAdapter = New MySqlDataAdapter(cmShare)
        Dim DS As DataSet = New DataSet()
        Dim structData As New Structures.structTradeNetMessage

        Try
            With cmShare
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText =
                "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE " &
                "(Job_Number = ?Job_Number AND " &
                "CR_Number = ?CR_Number AND " &
                "User_ID = ?User_ID AND " &
                "Message_Type = ?Message_Type)"
                ' Connector/NET accepts the "?" prefix for named parameters, and the values are
                ' bound rather than joined into the SQL text.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Message_Type", strMessageType)
            End With
            ' The transaction's connection is already open, and Fill leaves an open connection
            ' open, so commit, rollback and closing stay with the caller.
            dataAdapter.Fill(DS)
            cmShare.Dispose()
        Catch ex As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw

        Catch ex As Exception

            Throw ex

        End Try
        If DS.Tables(0).Rows.Count > 0 Then
            With DS.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so string fields
                ' are empty rather than Nothing whenever a row was found.
                structData.JobNumber = Convert.ToString(.Item("Job_Number"))
                structData.CRNumber = Convert.ToString(.Item("CR_Number"))
                structData.UserID = Convert.ToString(.Item("User_ID"))
                structData.MessageType = Convert.ToString(.Item("Message_Type"))
                structData.MessageStatus = Convert.ToString(.Item("Message_Status"))
                structData.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                structData.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                structData.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))

                ' NULL dates become CalnoRixConstant.MinDate, so callers must compare against that
                ' constant to detect a missing date. The same applies to Time_Stamp below.
                If IsDBNull(.Item("Date_Created")) Then
                    structData.DateCreated = CalnoRixConstant.MinDate
                Else
                    structData.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    structData.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    structData.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    structData.DateReceived = CalnoRixConstant.MinDate
                Else
                    structData.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    structData.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    structData.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                ' A NULL print indicator reads as False, the same as a stored false.
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    structData.PermitPrintIndicator = False
                Else
                    structData.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                structData.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structData.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        DS.Dispose()
        Return structData
    End Function

    ''' <summary>
    ''' Same as the MySQL overload above, but it also requires Document_Status to equal the given
    ''' status, so a message in any other status is treated as not found.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As MySqlTransaction,
                       ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String) As Structures.structTradeNetMessage Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Load
        Dim cmShare As New MySqlCommand
        Dim dataAdapter As MySqlDataAdapter = New MySqlDataAdapter(cmShare)
        Dim DS As DataSet = New DataSet()
        Dim structData As New Structures.structTradeNetMessage

        Try
            With cmShare
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText =
                "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE " &
                "(Job_Number = ?Job_Number AND " &
                "CR_Number = ?CR_Number AND " &
                "User_ID = ?User_ID AND " &
                "Message_Type = ?Message_Type AND " &
                "Document_Status = ?Document_Status)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Message_Type", strMessageType)
                .Parameters.Add("?Document_Status", strDocumentStatus)
            End With
            dataAdapter.Fill(DS)
            cmShare.Dispose()
        Catch ex As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw

        Catch ex As Exception

            Throw ex

        End Try
        If DS.Tables(0).Rows.Count > 0 Then
            With DS.Tables(0).Rows(0)
                structData.JobNumber = Convert.ToString(.Item("Job_Number"))
                structData.CRNumber = Convert.ToString(.Item("CR_Number"))
                structData.UserID = Convert.ToString(.Item("User_ID"))
                structData.MessageType = Convert.ToString(.Item("Message_Type"))
                structData.MessageStatus = Convert.ToString(.Item("Message_Status"))
                structData.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                structData.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                structData.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))

                If IsDBNull(.Item("Date_Created")) Then
                    structData.DateCreated = CalnoRixConstant.MinDate
                Else
                    structData.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    structData.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    structData.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    structData.DateReceived = CalnoRixConstant.MinDate
                Else
                    structData.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    structData.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    structData.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    structData.PermitPrintIndicator = False
                Else
                    structData.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                structData.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structData.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        DS.Dispose()
        Return structData
    End Function

    ''' <summary>
    ''' Loads a message by job, reference number and user only, within the caller's SQL Server
    ''' transaction. On a SqlException the user sees a message box, so this overload must run on a
    ''' thread that can show UI.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As SqlClient.SqlTransaction,
                       ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structTradeNetMessage Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Load
        Dim cmShare As New System.Data.SqlClient.SqlCommand
        Dim dataAdapter As SqlDataAdapter = New SqlDataAdapter(cmShare)
        Dim DS As DataSet = New DataSet()
        Dim structData As New Structures.structTradeNetMessage

        Try
            With cmShare
                .Connection = tr.Connection
                ' SqlClient will not run a command on a connection that has a pending local
                ' transaction unless that transaction is also assigned to the command, so this
                ' line must stay paired with the Connection line.
                .Transaction = tr
                ' WITH(NOLOCK) reads without taking shared locks, so rows written by other
                ' transactions that have not committed can be returned, and this read never waits
                ' on writers.
                .CommandText =
                "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE " &
                "(Job_Number = @Job_Number AND " &
                "CR_Number = @CR_Number AND " &
                "User_ID = @User_ID)"
                ' AddWithValue infers the parameter type from the .NET value, so these strings are
                ' sent as nvarchar. A Nothing argument leaves the parameter without a value, and
                ' SQL Server rejects that as not supplied.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            dataAdapter.Fill(DS)
            cmShare.Dispose()
        Catch ex As SqlException

            mstrErrorMessage = ""
            ' The message is looked up by the SQL Server error number under the "SQLEXPRESS" key.
            ' A blank result falls back to the general message below.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load TradeNet Message")
            End If
            ' Only administrators get the extra LogNoPrompt entry. ErrorDatabase.LogException runs
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            ' Only SqlException is reported here; any other exception goes back to the caller.
            Throw ex
        End Try
        ' Only the first returned row is mapped. This query does not filter on message type and
        ' has no ORDER BY, so when a job, reference number and user have several messages, which
        ' one comes first is not defined. When nothing matches, the caller gets a new structure
        ' with every field at its default.
        If DS.Tables(0).Rows.Count > 0 Then
            With DS.Tables(0).Rows(0)
                structData.JobNumber = Convert.ToString(.Item("Job_Number"))
                structData.CRNumber = Convert.ToString(.Item("CR_Number"))
                structData.UserID = Convert.ToString(.Item("User_ID"))
                structData.MessageType = Convert.ToString(.Item("Message_Type"))
                structData.MessageStatus = Convert.ToString(.Item("Message_Status"))
                structData.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                structData.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                structData.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))

                If IsDBNull(.Item("Date_Created")) Then
                    structData.DateCreated = CalnoRixConstant.MinDate
                Else
                    structData.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    structData.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    structData.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    structData.DateReceived = CalnoRixConstant.MinDate
                Else
                    structData.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    structData.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    structData.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    structData.PermitPrintIndicator = False
                Else
                    structData.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                structData.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structData.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        DS.Dispose()
        Return structData
    End Function

    ''' <summary>
    ''' SQL Server counterpart of the four-key MySQL overload. It reads with NOLOCK and, like the
    ''' overload above, shows a message box on a SqlException.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As SqlClient.SqlTransaction,
                           ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As Structures.structTradeNetMessage Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Load
        Dim cmShare As New System.Data.SqlClient.SqlCommand
        Dim dataAdapter As SqlDataAdapter = New SqlDataAdapter(cmShare)
        Dim DS As DataSet = New DataSet()
        Dim structData As New Structures.structTradeNetMessage

        Try
            With cmShare
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText =
                "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE " &
                "(Job_Number = @Job_Number AND " &
                "CR_Number = @CR_Number AND " &
                "User_ID = @User_ID AND " &
                "Message_Type = @Message_Type)"
                ' Same binding rules as the three-key overload: the values are sent as nvarchar,
                ' and a Nothing value is rejected as not supplied.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
            End With
            dataAdapter.Fill(DS)
            cmShare.Dispose()
        Catch ex As SqlException

            ' The lookup result below replaces this value, so an earlier error's text cannot leak
            ' into this message.
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
            Else
                MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load TradeNet Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        ' Only the first row is used, and there is no ORDER BY. When nothing matches, the caller
        ' gets a structure left at its defaults.
        If DS.Tables(0).Rows.Count > 0 Then
            With DS.Tables(0).Rows(0)

                structData.JobNumber = Convert.ToString(.Item("Job_Number"))
                structData.CRNumber = Convert.ToString(.Item("CR_Number"))
                structData.UserID = Convert.ToString(.Item("User_ID"))
                structData.MessageType = Convert.ToString(.Item("Message_Type"))
                structData.MessageStatus = Convert.ToString(.Item("Message_Status"))
                structData.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                structData.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                structData.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))

                If IsDBNull(.Item("Date_Created")) Then
                    structData.DateCreated = CalnoRixConstant.MinDate
                Else
                    structData.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    structData.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    structData.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    structData.DateReceived = CalnoRixConstant.MinDate
                Else
                    structData.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    structData.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    structData.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    structData.PermitPrintIndicator = False
                Else
                    structData.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                structData.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structData.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        DS.Dispose()
        Return structData
    End Function

#End Region

#End Region

End Class
