Imports System.Windows.Forms
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Interfaces

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

#Region "Private Variables"
#End Region


#Region "Methods"

#Region "Public Methods"

    ''' <summary>
    ''' Loads the out-tray messages for one CR number and user, with a given status, whose
    ''' Date_Created lies within whole days from dteDateFrom to dteDateTo. The newest job numbers
    ''' come first. A database error is shown and logged, and whatever was filled before it is
    ''' returned. All other exceptions are rethrown.
    ''' </summary>
    Public Function LoadOutTray(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String, _
                                ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet _
                                Implements ITradeNetMessage.LoadOutTray
        ' The database type is read again on every call and must match one of the Case labels
        ' exactly.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dstMessage As New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cnnMySQL As New MySql.Data.MySqlClient.MySqlConnection(strConnection)
                Dim cmdMySQL As New MySql.Data.MySqlClient.MySqlCommand
                Dim adpMySQL As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMySQL)

                Try
                    cnnMySQL.Open()
                    With cmdMySQL
                        .Connection = cnnMySQL
                        ' The timeout is in seconds.
                        .CommandTimeout = 120
                        ' The placeholders use the ? prefix, and the names added below must match
                        ' them exactly.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND " & _
                                       "User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    adpMySQL.Fill(dstMessage)

                    ' This clears only the local variable, and the adapter still holds the
                    ' command.
                    cmdMySQL = Nothing
                    cnnMySQL.Close()

                Catch SQLex As MySql.Data.MySqlClient.MySqlException
                    ' The extra log entry is written only for members of the local Administrators
                    ' role. ErrorDatabase logs the exception for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnMySQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cnnSQLE As New SqlClient.SqlConnection(strConnection)
                Dim cmdSQLE As New SqlClient.SqlCommand
                Dim adpSQLE As New SqlClient.SqlDataAdapter(cmdSQLE)
                ' Widens the range to whole days, from midnight on the first day to 23:59:59 on
                ' the last. For example, a From value of 14:30 becomes 00:00:00 that day, and a To
                ' value of 09:15 becomes 23:59:59, so the time of day the caller passes has no
                ' effect.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnnSQLE.Open()

                    With cmdSQLE
                        .Connection = cnnSQLE
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so this query does not
                        ' wait on writers. It may also return rows from transactions that are not
                        ' yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID AND Message_Status = @Message_Status AND " + _
                                        "Date_Created >= @Date_From AND Date_Created <= @Date_To ) order by Job_Number desc"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With

                    adpSQLE.Fill(dstMessage)

                    cmdSQLE = Nothing
                    cnnSQLE.Close()

                Catch SQLex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The message shown to the user is looked up by SQL Server error number. Empty
                    ' or whitespace-only text falls back to the general message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load TradeNet Message")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnSQLE.Close()
                End Try

            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cnnSQLite As New SQLite.SQLiteConnection(strConnection)
                Dim cmdSQLite As New SQLite.SQLiteCommand
                Dim adpSQLite As New SQLite.SQLiteDataAdapter(cmdSQLite)
                ' Same whole-day widening as the SQL Server branch.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cnnSQLite.Open()
                    With cmdSQLite
                        .Connection = cnnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID AND Message_Status = @Message_Status AND " + _
                                        "Date_Created >= @Date_From AND Date_Created <= @Date_To ) order by Job_Number desc"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        ' The provider converts these Date values to its own stored form. The
                        ' range test is only correct if Date_Created is stored in that same form.
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With

                    adpSQLite.Fill(dstMessage)

                    cmdSQLite = Nothing
                    cnnSQLite.Close()

                Catch SQLiteex As System.Data.SQLite.SQLiteException
                    ' The SQLite branch has no lookup table and shows the provider's own message
                    ' text.
                    MessageBox.Show("TradeNet Message - " & SQLiteex.Message, "Load TradeNet Message")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLiteex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLiteex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnSQLite.Close()
                End Try

            ' An unrecognised database type shows a message and returns an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The result is never Nothing. It is empty when nothing matched, the type was unknown, or
        ' a database error was caught.
        Return dstMessage
    End Function

    ''' <summary>
    ''' Loads messages for one CR number, or for every user when strUserID is "ALL". The status
    ''' decides which date column the range applies to. The newest job numbers come first. Database
    ''' errors are shown and logged rather than thrown.
    ''' </summary>
    Public Function LoadReplyProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String, _
                            ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements ITradeNetMessage.LoadReplyProxy
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dstReply As New DataSet

        Select Case strDBType
            Case "MySQL"

            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cnnSQLE As New SqlClient.SqlConnection(strConnection)
                Dim cmdSQLE As New SqlClient.SqlCommand
                Dim adpSQLE As New SqlClient.SqlDataAdapter(cmdSQLE)
                Try
                    cnnSQLE.Open()

                    ' The status must be "S" or "R" and the user ID is compared exactly with
                    ' "ALL". "S" filters on Date_Submitted and "R" on Date_Received. "ALL" drops
                    ' the User_ID condition. Any other status leaves the command without text, so
                    ' SQL Server Fill raises an error that is not an SqlException and reaches the
                    ' caller.
                    If strUserID <> "ALL" And strMessageStatus = "S" Then
                        With cmdSQLE
                            .Connection = cnnSQLE
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND " & _
                                           "User_ID = @User_ID AND Message_Status = @MessageStatus AND " + _
                                            "Date_Submitted >= @DateFrom AND Date_Submitted <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            ' The dates are used exactly as the caller passes them, time of day
                            ' included. Unlike LoadOutTray, nothing widens them to whole days.
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    ElseIf strUserID <> "ALL" And strMessageStatus = "R" Then
                        With cmdSQLE
                            .Connection = cnnSQLE
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND " & _
                                           "User_ID = @User_ID AND Message_Status = @MessageStatus AND " + _
                                            "Date_Received >= @DateFrom AND Date_Received <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    ElseIf strUserID = "ALL" And strMessageStatus = "R" Then
                        With cmdSQLE
                            .Connection = cnnSQLE
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND " & _
                                           "Message_Status = @MessageStatus AND " + _
                                            "Date_Received >= @DateFrom AND Date_Received <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    ElseIf strUserID = "ALL" And strMessageStatus = "S" Then
                        With cmdSQLE
                            .Connection = cnnSQLE
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND " & _
                                           "Message_Status = @MessageStatus AND " + _
                                            "Date_Submitted >= @DateFrom AND Date_Submitted <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    End If

                    adpSQLE.Fill(dstReply)

                    cmdSQLE = Nothing
                    cnnSQLE.Close()

                Catch SQLEx As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Load ReplyProxy - Database SQL General Error.  Error has been logged.", "LoadReplyProxy TradeNetMessage")
                    Else
                        MessageBox.Show("Load ReplyProxy - " & mstrErrorMessage, "LoadReplyProxy TradeNetMessage")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnSQLE.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cnnSQLite As New SQLite.SQLiteConnection(strConnection)
                Dim cmdSQLite As New SQLite.SQLiteCommand
                Dim adpSQLite As New SQLite.SQLiteDataAdapter(cmdSQLite)
                Try
                    cnnSQLite.Open()

                    ' Same four cases as the SQL Server branch. "S" uses Date_Submitted, "R" uses
                    ' Date_Received, and "ALL" removes the User_ID condition.
                    If strUserID <> "ALL" And strMessageStatus = "S" Then
                        With cmdSQLite
                            .Connection = cnnSQLite
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND " & _
                                           "User_ID = @User_ID AND Message_Status = @MessageStatus AND " + _
                                            "Date_Submitted >= @DateFrom AND Date_Submitted <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    ElseIf strUserID <> "ALL" And strMessageStatus = "R" Then
                        With cmdSQLite
                            .Connection = cnnSQLite
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND " & _
                                           "User_ID = @User_ID AND Message_Status = @MessageStatus AND " + _
                                            "Date_Received >= @DateFrom AND Date_Received <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    ElseIf strUserID = "ALL" And strMessageStatus = "R" Then
                        With cmdSQLite
                            .Connection = cnnSQLite
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND " & _
                                           "Message_Status = @MessageStatus AND " + _
                                            "Date_Received >= @DateFrom AND Date_Received <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    ElseIf strUserID = "ALL" And strMessageStatus = "S" Then
                        With cmdSQLite
                            .Connection = cnnSQLite
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND " & _
                                           "Message_Status = @MessageStatus AND " + _
                                            "Date_Submitted >= @DateFrom AND Date_Submitted <= @DateTo ) order by Job_Number desc"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@MessageStatus", strMessageStatus)
                            .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                            .Parameters.AddWithValue("@DateTo", dteDateTo)
                        End With
                    End If

                    adpSQLite.Fill(dstReply)

                    cmdSQLite = Nothing
                    cnnSQLite.Close()

                Catch SQLiteEx As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Load ReplyProxy - " & SQLiteEx.Message, "LoadReplyProxy TradeNetMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnSQLite.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dstReply
    End Function

    ''' <summary>
    ''' Loads the message rows linked to a permit number through TTEC_TED_PERMIT. Only columns from
    ''' the message table are returned. Database errors are shown and logged rather than thrown.
    ''' </summary>
    Public Function LoadPermitRpt(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strPreviousPermitNo As String) As DataSet Implements ITradeNetMessage.LoadPermitRpt
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dstReply As New DataSet

        Select Case strDBType
            Case "MySQL"


            Case "SQLEXPRESS"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cnnSQLE As New SqlClient.SqlConnection(strConnection)
                Dim cmdSQLE As New SqlClient.SqlCommand
                Dim adpSQLE As New SqlClient.SqlDataAdapter(cmdSQLE)
                Try
                    cnnSQLE.Open()
                    With cmdSQLE
                        .Connection = cnnSQLE
                        .CommandTimeout = 120
                        ' Only the permit number filters the result. Because this is an inner
                        ' join, a message appears once for each permit row that matches on
                        ' CR_Number, User_ID and Job_Number, so it can be returned more than once.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) " +
                                       "JOIN TTEC_TED_PERMIT b WITH(NOLOCK) " +
                                       "ON (a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID AND a.Job_Number = b.Job_Number " +
                                       "AND b.Permit_Number = @Permit_Number )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Permit_Number", strPreviousPermitNo)
                    End With

                    adpSQLE.Fill(dstReply)

                    cmdSQLE = Nothing
                    cnnSQLE.Close()

                Catch SQLEx As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNetMessage")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load TradeNetMessage")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnSQLE.Close()
                End Try

            Case "SQLite"
                Dim strConnection As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cnnSQLite As New SQLite.SQLiteConnection(strConnection)
                Dim cmdSQLite As New SQLite.SQLiteCommand
                Dim adpSQLite As New SQLite.SQLiteDataAdapter(cmdSQLite)
                Try
                    cnnSQLite.Open()
                    With cmdSQLite
                        .Connection = cnnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a " +
                                       "JOIN TTEC_TED_PERMIT b " +
                                       "ON (a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID AND a.Job_Number = b.Job_Number " +
                                       "AND b.Permit_Number = @Permit_Number )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Permit_Number", strPreviousPermitNo)
                    End With

                    adpSQLite.Fill(dstReply)

                    cmdSQLite = Nothing
                    cnnSQLite.Close()

                Catch SQLiteEx As System.Data.SQLite.SQLiteException
                    MessageBox.Show("TradeNet Message - " & SQLiteEx.Message, "Load TradeNetMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(SQLiteEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnSQLite.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dstReply
    End Function

#End Region

#End Region
End Class
