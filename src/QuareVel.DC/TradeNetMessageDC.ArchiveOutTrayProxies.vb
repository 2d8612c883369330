Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Entities
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

    ''' <summary>
    ''' Returns archived messages (Message_Status R) for one CR number within a date range, newest
    ''' Job_Number first. Only SQLEXPRESS and SQLite are handled. A caught database error or any
    ''' other configured type yields a DataSet with no rows.
    ''' </summary>
    Public Function LoadArchieveProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements ITradeNetMessage.LoadArchieveProxy
        ' The returned name picks the back end and must match one of the Case strings exactly. Any
        ' other value reaches Case Else.
        Dim strDBServer = CalnoRixRegReader.getDatabaseType()
        Dim dsData As DataSet

        dsData = New DataSet
        Dim strDocumentStatus = ""

        ' STATUSA and STATUSR are not stored message types. They become Message_Type STATUS plus a
        ' Document_Status of A or R. Any other value passes through unchanged, so the ALL checks
        ' below always see the mapped value.
        Select Case strMessageType
            Case "STATUSA"
                strMessageType = "STATUS"
                strDocumentStatus = "A"
            Case "STATUSR"
                strMessageType = "STATUS"
                strDocumentStatus = "R"
            Case Else
        End Select


        Select Case strDBServer
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBServer, "")
                Dim sqlConn As SqlConnection
                Dim sqlCmd As SqlCommand
                Dim sqlDA As SqlDataAdapter
                ' The connection is built outside the Try. A connection string the provider
                ' rejects at construction is therefore not caught by the handlers below.
                sqlConn = New SqlConnection(strConnString)
                sqlCmd = New SqlCommand
                sqlDA = New SqlDataAdapter(sqlCmd)

                ' Widens the range to whole days so the Date_To day is included. For example, 5
                ' Mar 14:30 to 7 Mar 09:00 becomes 5 Mar 00:00:00 to 7 Mar 23:59:59.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    'open your connection 
                    sqlConn.Open()

                    With sqlCmd

                        ' ALL is a sentinel meaning no filter on that column, and these four
                        ' branches cover every combination of it. Document_Status is bound only
                        ' when a message type is given. Every branch keeps Message_Status R and
                        ' excludes FEEMSG, even when a type is named.
                        If strUserID = "ALL" And strMessageType = "ALL" Then
                            .Connection = sqlConn
                            ' 120 seconds, applied the same way in every branch and back end in
                            ' this class.
                            .CommandTimeout = 120
                            ' WITH(NOLOCK) reads without taking shared locks, so writers do not
                            ' block this query. It can also return rows from uncommitted
                            ' transactions.
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE  WITH(NOLOCK) "
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND Message_Status = @Message_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG') order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Status", "R")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ElseIf strUserID <> "ALL" And strMessageType <> "ALL" Then
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) "
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND User_ID= @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG' ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                            .Parameters.AddWithValue("@Message_Status", "R")
                            .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ElseIf strUserID = "ALL" And strMessageType <> "ALL" Then
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) "
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG' ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                            .Parameters.AddWithValue("@Message_Status", "R")
                            .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ElseIf strUserID <> "ALL" And strMessageType = "ALL" Then
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) "
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND User_ID= @User_ID AND Message_Status = @Message_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG') order by Job_Number desc "
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Message_Status", "R")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End If

                        ' Fill adds one table to dsData, so callers read the result from its first
                        ' table.
                        sqlDA.Fill(dsData)

                    End With

                    'close your connection 
                    sqlConn.Close()

                Catch ex As SqlException
                    ' Looks up display text by SQL Server error number. When the lookup is blank,
                    ' the generic wording is shown instead.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Load Archive Proxy - Database SQL General Error.  Error has been logged.", "LoadArchiveProxy TradeNetMessage")
                    Else
                        MessageBox.Show("Load Archive Proxy - " & mstrErrorMessage, "LoadArchiveProxy TradeNetMessage")
                    End If

                    ' The local event log is written only for administrators.
                    ' ErrorDatabase.LogException runs for every caught database error, whatever
                    ' the role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBServer, "")
                Dim sqlConn As SQLiteConnection
                Dim sqlCmd As SQLiteCommand
                Dim sqlDA As SQLiteDataAdapter
                sqlConn = New SQLiteConnection(strConnString)
                sqlCmd = New SQLiteCommand
                sqlDA = New SQLiteDataAdapter(sqlCmd)

                ' Same whole-day widening as the SQLEXPRESS branch. The two must stay identical or
                ' the back ends return different rows for one range.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    'open your connection 
                    sqlConn.Open()

                    With sqlCmd

                        If strUserID = "ALL" And strMessageType = "ALL" Then
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            ' SQLite has no table hints, so this text must not carry WITH(NOLOCK).
                            ' Apart from that, the WHERE clauses must stay in step with the
                            ' SQLEXPRESS branch above.
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE"
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND Message_Status = @Message_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG') order by Job_Number desc"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ElseIf strUserID <> "ALL" And strMessageType <> "ALL" Then
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE"
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND User_ID= @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG') order by Job_Number desc"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Document_Status", strDocumentStatus))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ElseIf strUserID = "ALL" And strMessageType <> "ALL" Then
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE"
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG') order by Job_Number desc"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Document_Status", strDocumentStatus))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ElseIf strUserID <> "ALL" And strMessageType = "ALL" Then
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT CR_Number,Job_Number,Message_Type,User_ID,Date_Received FROM TTEC_TED_TRADENET_MESSAGE"
                            .CommandText &= " WHERE (CR_Number = @CR_Number AND User_ID= @User_ID AND Message_Status = @Message_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To AND Message_Type <> 'FEEMSG') order by Job_Number desc"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End If

                        sqlDA.Fill(dsData)

                    End With

                    'close your connection 
                    sqlConn.Close()

                Catch ex As SQLiteException
                    ' SQLite errors have no number lookup, so the provider's own message is shown
                    ' as is.
                    MessageBox.Show("Load Archive Proxy - " & ex.Message, "LoadArchiveProxy TradeNetMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Dispose()
                End Try
            ' An unrecognised database type shows a prompt and returns the empty DataSet created
            ' above.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Reached both after a successful fill and after a handled error, so an empty result does
        ' not by itself mean no matching rows.
        Return dsData
    End Function

    ''' <summary>
    ''' Returns every column of the out-tray rows for one CR number and user. On a caught database
    ''' error or an unrecognised type, the DataSet comes back without data.
    ''' </summary>
    Public Function LoadOutTrayProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String) As DataSet Implements ITradeNetMessage.LoadOutTrayProxy
        Dim strDBServer = CalnoRixRegReader.getDatabaseType()
        Dim dsData As DataSet

        dsData = New DataSet

        Select Case strDBServer
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBServer, "")
                Dim MySqlconn As MySqlConnection
                Dim MySqlcmd As MySqlCommand
                Dim MySqlda As MySqlDataAdapter
                MySqlconn = New MySqlConnection(strConnString)
                MySqlcmd = New MySqlCommand
                MySqlda = New MySqlDataAdapter(MySqlcmd)

                Try
                    'open your connection 
                    MySqlconn.Open()

                    With MySqlcmd
                        .Connection = MySqlconn
                        .CommandTimeout = 120
                        ' Connector/NET binds parameters named with a ? prefix here, unlike the @
                        ' names used for SQL Server and SQLite.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Status = ?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.AddWithValue("?Message_Status", strMessageStatus)


                        MySqlda.Fill(dsData)

                    End With

                    'close your connection 
                    MySqlconn.Close()

                Catch ex As MySqlException

                    ' This branch shows no message box. The error is logged only, and the DataSet
                    ' is returned as it stands.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlconn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBServer, "")
                Dim sqlConn As SqlConnection
                Dim sqlCmd As SqlCommand
                Dim sqlDA As SqlDataAdapter
                sqlConn = New SqlConnection(strConnString)
                sqlCmd = New SqlCommand
                sqlDA = New SqlDataAdapter(sqlCmd)

                Try
                    'open your connection 
                    sqlConn.Open()

                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' Unlike the archive query, this returns every column and applies no date
                        ' or FEEMSG filter.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                        sqlDA.Fill(dsData)

                    End With

                    'close your connection 
                    sqlConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load TradeNet Message")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBServer, "")
                Dim sqlConn As SQLiteConnection
                Dim sqlCmd As SQLiteCommand
                Dim sqlDA As SQLiteDataAdapter
                sqlConn = New SQLiteConnection(strConnString)
                sqlCmd = New SQLiteCommand
                sqlDA = New SQLiteDataAdapter(sqlCmd)

                Try
                    'open your connection
                    sqlConn.Open()

                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                        sqlDA.Fill(dsData)

                    End With

                    'close your connection 
                    sqlConn.Close()

                Catch ex As SQLiteException
                    MessageBox.Show("TradeNet Message - " & ex.Message, "Load TradeNet Message")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Dispose()
                End Try
            ' Same fallback as in LoadArchieveProxy: a prompt and an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsData
    End Function

End Class
