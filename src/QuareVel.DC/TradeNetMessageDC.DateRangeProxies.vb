Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities
Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

    ''' <summary>
    ''' Loads messages joined to their permits, with optional user, message-type and approval-date
    ''' filters.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet Implements ITradeNetMessage.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsDataProxy As New DataSet

        ' "MySQL" has an empty branch and this Select has no Case Else. Both that type and any
        ' unknown type return an empty DataSet with no message.
        Select Case strDatabaseType
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SqlConnection = New SqlConnection(strConn)
                Dim MyCommand As SqlCommand = New SqlCommand
                Dim daDataProxy As SqlDataAdapter = New SqlDataAdapter(MyCommand)
                Try
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        ' CommandTimeout is in seconds. A query running past two minutes raises a
                        ' SqlException, which the handler below shows and logs.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows from uncommitted
                        ' transactions can appear. The SQLite query has no such hint. The join
                        ' needs CR_Number, Job_Number and User_ID to agree, so a message with no
                        ' matching permit is dropped. A message that matches several permits comes
                        ' back once per permit.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) ON " & _
                                        "(a.CR_Number = b.CR_Number AND a.Job_Number = b.Job_Number AND a.User_ID = b.User_ID)"
                        ' WHERE 1=1 lets each optional filter below be appended as " AND ..."
                        ' whether or not an earlier filter was added.
                        .CommandText &= " WHERE 1=1"
                        ' The length of the trimmed ID acts as a Boolean. A blank, all-space or
                        ' Nothing ID adds no user filter, so messages of all users are returned.
                        If Len(Trim(strUserID)) Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        ' "ALL" matches any Message_Type ending in PMT or UPT, and any other value
                        ' is an exact match. Nothing falls to Case Else and is sent as "", so it
                        ' matches only an empty Message_Type.
                        Select Case strMessageType
                            Case "ALL"
                                .CommandText &= " AND (a.Message_Type LIKE '%PMT' OR a.Message_Type LIKE '%UPT')"
                            Case Else
                                .CommandText &= " AND a.Message_Type = @Message_Type"
                                .Parameters.AddWithValue("@Message_Type", If(strMessageType, ""))
                        End Select
                        ' The approval-date filter applies only when both dates are set. If either
                        ' equals CalnoRixConstant.MinDate, no date range is used at all. And does not
                        ' short-circuit, so both comparisons always run.
                        If Not dteDateTo = CalnoRixConstant.MinDate And Not dteDateFrom = CalnoRixConstant.MinDate Then
                            ' From is cut to midnight and To is pushed to 23:59:59 so the range
                            ' covers whole days. A To of 15:30 on some day becomes 23:59:59 that
                            ' day, so rows stamped later that afternoon are still returned.
                            dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                            dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND b.Permit_Approval_Date >= @Date_From AND b.Permit_Approval_Date <= @Date_To"
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End If
                    End With
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch oExc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The error number picks friendly text from CalnoRixError. An empty lookup falls
                    ' back to the generic message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, oExc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Load Proxy - Database SQL General Error.  Error has been logged.", _
                                                   "LoadProxy TradeNetMessage")
                    Else
                        MessageBox.Show("Load Proxy - " & mstrErrorMessage, "LoadProxy TradeNetMessage")
                    End If
                    ' The extra exception-event log runs only for members of the Windows
                    ' Administrators role. ErrorDatabase logs every case.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExc)
                    ErrorDatabase.LogException(oExc)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SQLiteConnection = New SQLiteConnection(strConn)
                Dim MyCommand As SQLiteCommand = New SQLiteCommand
                Dim daDataProxy As SQLiteDataAdapter = New SQLiteDataAdapter(MyCommand)
                Try
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' This repeats the SQL Server query without lock hints. Change filters in
                        ' both branches together.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b ON " & _
                                        "(a.CR_Number = b.CR_Number AND a.Job_Number = b.Job_Number AND a.User_ID = b.User_ID)"
                        .CommandText &= " WHERE 1=1"
                        If Len(Trim(strUserID)) Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        Select Case strMessageType
                            Case "ALL"
                                .CommandText &= " AND (a.Message_Type LIKE '%PMT' OR a.Message_Type LIKE '%UPT')"
                            Case Else
                                .CommandText &= " AND a.Message_Type = @Message_Type"
                                .Parameters.AddWithValue("@Message_Type", If(strMessageType, ""))
                        End Select
                        If Not dteDateTo = CalnoRixConstant.MinDate And Not dteDateFrom = CalnoRixConstant.MinDate Then
                            dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                            dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND b.Permit_Approval_Date >= @Date_From AND b.Permit_Approval_Date <= @Date_To"
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End If
                    End With
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Load Proxy - " & ex.Message, "LoadProxy TradeNetMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
        End Select
        ' The returned DataSet is never Nothing. It holds no table when no query ran.
        Return dsDataProxy
    End Function

    ''' <summary>
    ''' Loads messages for one job, CR, user and status that were submitted within the date range.
    ''' </summary>
    Public Function LoadSentProxy(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                  ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet Implements ITradeNetMessage.LoadSentProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsDataProxy As New DataSet

        ' "MySQL" returns an empty DataSet with no prompt. An unknown type shows a configuration
        ' prompt and also returns an empty DataSet.
        Select Case strDatabaseType
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SqlConnection = New SqlConnection(strConn)
                Dim MyCommand As SqlCommand = New SqlCommand
                Dim daDataProxy As SqlDataAdapter = New SqlDataAdapter(MyCommand)

                ' Here both dates are always applied, with no MinDate check. From starts at
                ' midnight and To ends at 23:59:59, so the last day is included whole.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' Every filter is required and exact, so a blank argument is matched
                        ' literally, not skipped. The date range is compared against
                        ' Date_Submitted.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status AND " & _
                                            "Date_Submitted >= @Date_From AND Date_Submitted <= @Date_To )"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch oExc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, oExc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Load Proxy - Database SQL General Error.  Error has been logged.", _
                                                   "LoadProxy TradeNetMessage")
                    Else
                        MessageBox.Show("Load Proxy - " & mstrErrorMessage, "LoadProxy TradeNetMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExc)
                    ErrorDatabase.LogException(oExc)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SQLiteConnection = New SQLiteConnection(strConn)
                Dim MyCommand As SQLiteCommand = New SQLiteCommand
                Dim daDataProxy As SQLiteDataAdapter = New SQLiteDataAdapter(MyCommand)
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status AND " & _
                                            "Date_Submitted >= @Date_From AND Date_Submitted <= @Date_To )"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Load Proxy - " & ex.Message, "LoadProxy TradeNetMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsDataProxy
    End Function

    ''' <summary>
    ''' Loads messages by CR, user and status. Depending on mstrDateParam, they are filtered either
    ''' by receipt date or by permit approval date.
    ''' </summary>
    Public Function LoadAllProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String, _
                                 ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByVal mstrDateParam As String) As DataSet Implements ITradeNetMessage.LoadAllProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsDataProxy As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SqlConnection = New SqlConnection(strConn)
                Dim MyCommand As SqlCommand = New SqlCommand
                Dim daDataProxy As SqlDataAdapter = New SqlDataAdapter(MyCommand)

                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    MyConnection.Open()
                    ' mstrDateParam selects the date column and must equal one of the two labels
                    ' after trimming. The received-date query filters Date_Received on the message
                    ' table alone, with no join.
                    If mstrDateParam.Trim = "Permit Received From" Then
                        With MyCommand
                            .Connection = MyConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND " & _
                                                "User_ID = @User_ID AND Message_Status = @Message_Status AND " & _
                                                "Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf mstrDateParam.Trim = "Permit Approval Date From" Then
                        With MyCommand
                            .Connection = MyConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) ON " & _
                                            "(a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID AND " & _
                                            "a.Job_Number = b.Job_Number AND a.CR_Number = @CR_Number AND Message_Status = @Message_Status"
                            .CommandText &= " AND a.User_ID = @User_ID AND b.Permit_Approval_Date >= @Date_From AND " & _
                                            "b.Permit_Approval_Date <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    End If
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch oExc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, oExc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Load Proxy - Database SQL General Error.  Error has been logged.", _
                                                   "LoadProxy TradeNetMessage")
                    Else
                        MessageBox.Show("Load Proxy - " & mstrErrorMessage, "LoadProxy TradeNetMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExc)
                    ErrorDatabase.LogException(oExc)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SQLiteConnection = New SQLiteConnection(strConn)
                Dim MyCommand As SQLiteCommand = New SQLiteCommand
                Dim daDataProxy As SQLiteDataAdapter = New SQLiteDataAdapter(MyCommand)

                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    MyConnection.Open()
                    ' These labels must match the SQL Server branch exactly, or the two engines
                    ' select differently.
                    If mstrDateParam.Trim = "Permit Received From" Then
                        With MyCommand
                            .Connection = MyConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND " & _
                                                "User_ID = @User_ID AND Message_Status = @Message_Status AND " & _
                                                "Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    ElseIf mstrDateParam.Trim = "Permit Approval Date From" Then
                        With MyCommand
                            .Connection = MyConnection
                            .CommandTimeout = 120
                            .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b ON " & _
                                            "(a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID AND " & _
                                            "a.Job_Number = b.Job_Number AND a.CR_Number = @CR_Number AND Message_Status = @Message_Status"
                            ' User_ID is compared both in the join condition and here. Both refer
                            ' to a.User_ID, which the join has already tied to b.User_ID.
                            .CommandText &= " AND a.User_ID = @User_ID AND b.Permit_Approval_Date >= @Date_From AND " & _
                                            "b.Permit_Approval_Date <= @Date_To)"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                            .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With
                    End If
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Load Proxy - " & ex.Message, "LoadProxy TradeNetMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsDataProxy
    End Function

    ''' <summary>
    ''' Loads messages of one type under one CR_Number whose permits were approved within the date
    ''' range, across all users.
    ''' </summary>
    Public Function LoadUserIDProxy(ByVal strCRNumber As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet Implements ITradeNetMessage.LoadUserIDProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsDataProxy As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SqlConnection = New SqlConnection(strConn)
                Dim MyCommand As SqlCommand = New SqlCommand
                Dim daDataProxy As SqlDataAdapter = New SqlDataAdapter(MyCommand)

                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' The join matches only on CR_Number and Job_Number, not User_ID, so
                        ' messages of every user are returned for permits under this CR and job. A
                        ' message appears once for each permit row it matches.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) ON " & _
                            "(a.CR_Number = b.CR_Number AND a.Job_Number = b.Job_Number ) WHERE a.Message_Type = @Message_Type"
                        .CommandText &= " AND A.CR_NUMBER = @CR_Number AND b.Permit_Approval_Date >= @Date_From AND b.Permit_Approval_Date <= @Date_To"
                        ' Nothing arguments are sent as empty strings. They then match only empty
                        ' values rather than dropping the filter.
                        .Parameters.AddWithValue("@Message_Type", If(strMessageType, ""))
                        .Parameters.AddWithValue("@CR_Number", If(strCRNumber, ""))
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch oExc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, oExc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("LoadUserID Proxy - Database SQL General Error.  Error has been logged.", _
                                                   "LoadUserID Proxy TradeNetMessage")
                    Else
                        MessageBox.Show("LoadUserID Proxy - " & mstrErrorMessage, "LoadUserID Proxy TradeNetMessage")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(oExc)
                    ErrorDatabase.LogException(oExc)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MyConnection As SQLiteConnection = New SQLiteConnection(strConn)
                Dim MyCommand As SQLiteCommand = New SQLiteCommand
                Dim daDataProxy As SQLiteDataAdapter = New SQLiteDataAdapter(MyCommand)

                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b ON " & _
                            "(a.CR_Number = b.CR_Number AND a.Job_Number = b.Job_Number ) WHERE a.Message_Type = @Message_Type"
                        .CommandText &= " AND A.CR_NUMBER = @CR_Number AND b.Permit_Approval_Date >= @Date_From AND b.Permit_Approval_Date <= @Date_To"
                        .Parameters.AddWithValue("@Message_Type", If(strMessageType, ""))
                        .Parameters.AddWithValue("@CR_Number", If(strCRNumber, ""))
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    daDataProxy.Fill(dsDataProxy)
                    MyCommand = Nothing
                    MyConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("LoadUserID Proxy - " & ex.Message, "LoadUserID Proxy TradeNetMessage")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch oExc As Exception
                    Throw oExc
                Finally
                    MyConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsDataProxy
    End Function

End Class
