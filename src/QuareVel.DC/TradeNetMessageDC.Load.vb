Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

#Region " Module-Level Declarations "

#End Region

#Region " Load "

    ''' <summary>
    ''' Reads the first TTEC_TED_TRADENET_MESSAGE row that matches job, CR number and user, using
    ''' the database type set in configuration. The returned structure is New structTradeNetMessage
    ''' with no fields set when no row matches, when the type is unknown, or when a handled database
    ''' error stops the read. The class inherits MarshalByRefObject, so callers in another
    ''' application domain reach it through a proxy.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String,
                         ByVal strUserID As String) As structTradeNetMessage _
                    Implements QuareVel.Shared.Interfaces.ITradeNetMessage.Load

        ' The match below is exact and case-sensitive. Only "MySQL", "SQLEXPRESS" and "SQLite"
        ' select a provider; any other value, including an empty one, falls to Case Else.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' This one DataSet receives the result from whichever provider branch runs. It stays
        ' without tables when no branch fills it.
        Dim rdsMySQL As New DataSet
        Dim returnTradeNetMessage As New structTradeNetMessage

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnectionMySQL As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conMySQL As New MySqlConnection(strConnectionMySQL)
                Dim cmdMySQL As New MySqlCommand
                Dim adpMySQL As New MySqlDataAdapter(cmdMySQL)

                Try
                    conMySQL.Open()

                    With cmdMySQL
                        .Connection = conMySQL
                        ' Number of seconds the provider allows the query to run before it aborts
                        ' it.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" &
                                       " WHERE (Job_Number = ?Job_Number" &
                                       " AND CR_Number = ?CR_Number" &
                                       " AND User_ID = ?User_ID)"
                        ' MySQL Connector/NET marks parameters with "?" here, so these names must
                        ' match the ?-placeholders in the command text exactly.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill copies every matching row, but only the first row is read below. The
                    ' query has no ORDER BY, so when several rows share the same job, CR number
                    ' and user, which one comes first is not fixed.
                    adpMySQL.Fill(rdsMySQL)
                    cmdMySQL = Nothing

                    conMySQL.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conMySQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnectionSQLExpress As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conSQLExpress As New Data.SqlClient.SqlConnection(strConnectionSQLExpress)
                Dim cmdSQLExpress As New Data.SqlClient.SqlCommand
                Dim adpSQLExpress As New Data.SqlClient.SqlDataAdapter(cmdSQLExpress)

                Try
                    conSQLExpress.Open()

                    With cmdSQLExpress
                        .Connection = conSQLExpress
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The query does not wait
                        ' on writers, and it may return rows from transactions that are not yet
                        ' committed.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK)" &
                                       " WHERE (Job_Number = @Job_Number" &
                                       " AND CR_Number = @CR_Number" &
                                       " AND User_ID = @User_ID)"
                        ' SQL Server uses @-named parameters. AddWithValue infers the type from
                        ' the String value, so each one is sent as nvarchar.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    adpSQLExpress.Fill(rdsMySQL)
                    cmdSQLExpress = Nothing

                    conSQLExpress.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The error number is looked up under the "SQLEXPRESS" key. For example, if no
                    ' text is stored for ex.Number, the user sees "Database SQL General Error"
                    ' instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.",
                                        "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage,
                                        "Load TradeNet Message")
                    End If
                    ' Administrators also get LogNoPrompt, and the error always goes to
                    ' ErrorDatabase. Execution then continues, so Load returns an empty structure
                    ' rather than throwing.
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Any exception not handled above goes on to the caller.
                    Throw ex
                Finally
                    conSQLExpress.Close()
                End Try

            Case "SQLite"
                Dim strConnectionSQLite As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conSQLite As New SQLiteConnection(strConnectionSQLite)
                Dim cmdSQLite As New SQLiteCommand
                Dim adpSQLite As New SQLiteDataAdapter(cmdSQLite)

                Try
                    conSQLite.Open()

                    With cmdSQLite
                        .Connection = conSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" &
                                       " WHERE (Job_Number = @Job_Number" &
                                       " AND CR_Number = @CR_Number" &
                                       " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    adpSQLite.Fill(rdsMySQL)
                    cmdSQLite = Nothing

                    conSQLite.Close()
                Catch ex As SQLiteException
                    ' SQLite errors show the provider's own message text. There is no lookup by
                    ' error number as there is for SQL Server.
                    MessageBox.Show("TradeNet Message - " & ex.Message,
                                    "Load TradeNet Message")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conSQLite.Close()
                End Try

            Case Else
                ' No query runs, so the empty structure is returned after this message.
                MessageBox.Show("Please check configuration.")
        End Select

        ' Tables.Count is checked first because the DataSet has no table when Fill never ran,
        ' either because the database type is unknown or because a handled error came before Fill.
        If rdsMySQL.Tables.Count > 0 AndAlso rdsMySQL.Tables(0).Rows.Count > 0 Then
            With rdsMySQL.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so null text columns come
                ' back as "" rather than Nothing.
                returnTradeNetMessage.JobNumber = Convert.ToString(.Item("Job_Number"))
                returnTradeNetMessage.CRNumber = Convert.ToString(.Item("CR_Number"))
                returnTradeNetMessage.UserID = Convert.ToString(.Item("User_ID"))
                returnTradeNetMessage.MessageType = Convert.ToString(.Item("Message_Type"))
                returnTradeNetMessage.MessageStatus = Convert.ToString(.Item("Message_Status"))
                returnTradeNetMessage.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                returnTradeNetMessage.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                returnTradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))
                ' A null date is stored as CalnoRixConstant.MinDate, so that value marks an unset
                ' date in the structure.
                If IsDBNull(.Item("Date_Created")) Then
                    returnTradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    returnTradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    returnTradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    returnTradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                ' A null value means False. Otherwise Convert.ToBoolean maps a numeric value by
                ' zero or non-zero (0 gives False, 1 gives True) and a string only by "True" or
                ' "False", so a string such as "1" throws.
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    returnTradeNetMessage.PermitPrintIndicator = False
                Else
                    returnTradeNetMessage.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                returnTradeNetMessage.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    returnTradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        rdsMySQL = Nothing

        Return returnTradeNetMessage

    End Function

    ''' <summary>
    ''' This is the same read as the three-argument Load with Message_Type added to the filter, so
    ''' rows for one job, CR number and user can be read per message type. Only the first matching
    ''' row is returned, and a miss, an unknown database type or a handled error returns the empty
    ''' structure.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String,
                         ByVal strUserID As String, ByVal strMessageType As String) As structTradeNetMessage _
                    Implements ITradeNetMessage.Load

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim rdsMySQL As New DataSet
        Dim returnTradeNetMessage As New structTradeNetMessage

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnectionMySQL As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conMySQL As New MySqlConnection(strConnectionMySQL)
                Dim cmdMySQL As New MySqlCommand
                Dim adpMySQL As New MySqlDataAdapter(cmdMySQL)

                Try
                    conMySQL.Open()

                    With cmdMySQL
                        .Connection = conMySQL
                        .CommandTimeout = 120
                        ' The extra condition and the ?Message_Type parameter below must change
                        ' together.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" &
                                       " WHERE (Job_Number = ?Job_Number" &
                                       " AND CR_Number = ?CR_Number" &
                                       " AND User_ID = ?User_ID" &
                                       " AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    adpMySQL.Fill(rdsMySQL)
                    cmdMySQL = Nothing

                    conMySQL.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conMySQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnectionSQLExpress As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conSQLExpress As New Data.SqlClient.SqlConnection(strConnectionSQLExpress)
                Dim cmdSQLExpress As New Data.SqlClient.SqlCommand
                Dim adpSQLExpress As New Data.SqlClient.SqlDataAdapter(cmdSQLExpress)

                Try
                    conSQLExpress.Open()

                    With cmdSQLExpress
                        .Connection = conSQLExpress
                        .CommandTimeout = 120
                        ' As above, WITH(NOLOCK) may return data that is not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK)" &
                                       " WHERE (Job_Number = @Job_Number" &
                                       " AND CR_Number = @CR_Number" &
                                       " AND User_ID = @User_ID" &
                                       " AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    adpSQLExpress.Fill(rdsMySQL)
                    cmdSQLExpress = Nothing

                    conSQLExpress.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The same lookup by error number applies: a blank result shows the general
                    ' message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.",
                                        "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage,
                                        "Load TradeNet Message")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conSQLExpress.Close()
                End Try

            Case "SQLite"
                Dim strConnectionSQLite As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conSQLite As New SQLiteConnection(strConnectionSQLite)
                Dim cmdSQLite As New SQLiteCommand
                Dim adpSQLite As New SQLiteDataAdapter(cmdSQLite)

                Try
                    conSQLite.Open()

                    With cmdSQLite
                        .Connection = conSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" &
                                       " WHERE (Job_Number = @Job_Number" &
                                       " AND CR_Number = @CR_Number" &
                                       " AND User_ID = @User_ID" &
                                       " AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    adpSQLite.Fill(rdsMySQL)
                    cmdSQLite = Nothing

                    conSQLite.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("TradeNet Message - " & ex.Message,
                                    "Load TradeNet Message")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conSQLite.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' This guard also covers the case where no provider branch filled the DataSet.
        If rdsMySQL.Tables.Count > 0 AndAlso rdsMySQL.Tables(0).Rows.Count > 0 Then
            With rdsMySQL.Tables(0).Rows(0)
                returnTradeNetMessage.JobNumber = Convert.ToString(.Item("Job_Number"))
                returnTradeNetMessage.CRNumber = Convert.ToString(.Item("CR_Number"))
                returnTradeNetMessage.UserID = Convert.ToString(.Item("User_ID"))
                returnTradeNetMessage.MessageType = Convert.ToString(.Item("Message_Type"))
                returnTradeNetMessage.MessageStatus = Convert.ToString(.Item("Message_Status"))
                returnTradeNetMessage.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                returnTradeNetMessage.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                returnTradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))
                If IsDBNull(.Item("Date_Created")) Then
                    returnTradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    returnTradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    returnTradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    returnTradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    returnTradeNetMessage.PermitPrintIndicator = False
                Else
                    returnTradeNetMessage.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                returnTradeNetMessage.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    returnTradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        rdsMySQL = Nothing

        Return returnTradeNetMessage

    End Function


    ''' <summary>
    ''' Load TradeNet Messge
    ''' </summary>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <returns>TradeNet value</returns>
    <CLSCompliant(False)>
    Public Overloads Function Load(ByVal tr As MySqlTransaction,
                         ByVal strJobNumber As String,
                         ByVal strCRNumber As String,
                         ByVal strUserID As String) As structTradeNetMessage Implements ITradeNetMessage.Load

        ' Reads the same row as the three-argument Load, but inside the caller's MySQL
        ' transaction, so it sees changes that transaction has made but not yet committed. It uses
        ' tr.Connection as it is: the connection is neither opened nor closed here and stays owned
        ' by the caller. tr must not be Nothing, because its Connection is read first. No
        ' CommandTimeout is set, so the provider's default applies.
        Dim cmdTradeNetMessage As New MySqlCommand
        Dim adpTradeNetMessage As New MySqlDataAdapter(cmdTradeNetMessage)
        Dim dtsTradeNetMessage As New DataSet
        Dim returnTradeNetMessage As New structTradeNetMessage

        Try
            With cmdTradeNetMessage
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE" &
                               " WHERE (Job_Number = ?Job_Number" &
                               " AND CR_Number = ?CR_Number" &
                               " AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' No database type is checked here, because the transaction already ties this read to
            ' MySQL.
            adpTradeNetMessage.Fill(dtsTradeNetMessage)
            cmdTradeNetMessage = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Only the first returned row is read. With no match, the empty structure is returned.
        If dtsTradeNetMessage.Tables(0).Rows.Count > 0 Then
            With dtsTradeNetMessage.Tables(0).Rows(0)
                returnTradeNetMessage.JobNumber = Convert.ToString(.Item("Job_Number"))
                returnTradeNetMessage.CRNumber = Convert.ToString(.Item("CR_Number"))
                returnTradeNetMessage.UserID = Convert.ToString(.Item("User_ID"))
                returnTradeNetMessage.MessageType = Convert.ToString(.Item("Message_Type"))
                returnTradeNetMessage.MessageStatus = Convert.ToString(.Item("Message_Status"))
                returnTradeNetMessage.DocumentStatus = Convert.ToString(.Item("Document_Status"))
                returnTradeNetMessage.SentInterchangeNumber = Convert.ToString(.Item("Sent_Interchange_Number"))
                returnTradeNetMessage.ReceivedInterchangeNumber = Convert.ToString(.Item("Received_Interchange_Number"))
                ' Null dates map to CalnoRixConstant.MinDate and a null print indicator maps to
                ' False, the same as in the other overloads.
                If IsDBNull(.Item("Date_Created")) Then
                    returnTradeNetMessage.DateCreated = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateCreated = Convert.ToDateTime(.Item("Date_Created"))
                End If
                If IsDBNull(.Item("Date_Submitted")) Then
                    returnTradeNetMessage.DateSubmitted = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateSubmitted = Convert.ToDateTime(.Item("Date_Submitted"))
                End If
                If IsDBNull(.Item("Date_Received")) Then
                    returnTradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateReceived = Convert.ToDateTime(.Item("Date_Received"))
                End If
                If IsDBNull(.Item("Date_Last_Saved")) Then
                    returnTradeNetMessage.DateLastSaved = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.DateLastSaved = Convert.ToDateTime(.Item("Date_Last_Saved"))
                End If
                If IsDBNull(.Item("Permit_Print_Indicator")) Then
                    returnTradeNetMessage.PermitPrintIndicator = False
                Else
                    returnTradeNetMessage.PermitPrintIndicator = Convert.ToBoolean(.Item("Permit_Print_Indicator"))
                End If
                returnTradeNetMessage.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    returnTradeNetMessage.TimeStamp = CalnoRixConstant.MinDate
                Else
                    returnTradeNetMessage.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dtsTradeNetMessage = Nothing

        Return returnTradeNetMessage

    End Function

#End Region

End Class
