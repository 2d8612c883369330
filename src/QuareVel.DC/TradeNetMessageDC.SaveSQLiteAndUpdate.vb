Imports CalnoRix.Utilities
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Windows.Forms
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

    '''***************************************************************************************
    ''' <name>TradeNetMessage save(tr, sTradeNetMessage)</name>
    ''' <summary>
    ''' Save the method parameters into the TradeNetMessage object.
    ''' Save the TradeNetMessage object to the database.
    ''' </summary>
    ''' <param name="TradeNetMessage">tr, structTradeNetMessage</param>
    '''*************************************************************************************** 
    <CLSCompliant(False)> Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sTradeNetMessage As structTradeNetMessage) Implements ITradeNetMessage.Save
        ' Inserts one row into the SQLite table only, whatever database type is configured. The
        ' structure's values are first copied into this object's properties. Duplicate keys and
        ' constraint failures arrive as an SQLiteException and are handled below.
        Dim cmd As New SQLiteCommand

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
            With cmd
                ' The command uses the caller's connection and transaction. Nothing here commits,
                ' rolls back or closes them, so the row becomes permanent only when the caller
                ' commits.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO " & _
                               "TTEC_TED_TRADENET_MESSAGE" & _
                            " ( " & _
                               "Job_Number" & _
                               ", CR_Number" & _
                               ", User_ID" & _
                               ", Message_Type" & _
                               ", Message_Status" & _
                               ", Document_Status" & _
                               ", Sent_Interchange_Number" & _
                               ", Received_Interchange_Number" & _
                               ", Date_Created" & _
                               ", Date_Submitted" & _
                               ", Date_Received" & _
                               ", Date_Last_Saved" & _
                                ", Task_ID" & _
                                ", Time_Stamp" & _
                                ", Permit_Print_Indicator" & _
                            ") " & _
                            "VALUES " & _
                            "( " & _
                                "@Job_Number" & _
                                ", @CR_Number" & _
                                ", @User_ID" & _
                                ", @Message_Type" & _
                                ", @Message_Status" & _
                                ", @Document_Status" & _
                                ", @Sent_Interchange_Number" & _
                                ", @Received_Interchange_Number" & _
                                ", @Date_Created" & _
                                ", @Date_Submitted" & _
                                ", @Date_Received" & _
                                ", @Date_Last_Saved" & _
                                ", @Task_ID" & _
                                ", @Time_Stamp" & _
                                 ", @Permit_Print_Indicator" & _
                            ")"
                ' Parameters are matched by name, so the order in which they are added need not
                ' follow the column list.
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Message_Status", MessageStatus)
                .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                ' A date equal to CalnoRixConstant.MinDate is stored as NULL. The match must be
                ' exact. For example, a message not yet received carries MinDate in DateReceived
                ' and gets a NULL Date_Received, while any other value is written as given.
                If DateTime.Compare(DateCreated, CalnoRixConstant.MinDate) = 0 Then
                    .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Created", DateCreated)
                End If
                If DateTime.Compare(DateSubmitted, CalnoRixConstant.MinDate) = 0 Then
                    .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                End If
                If DateTime.Compare(DateReceived, CalnoRixConstant.MinDate) = 0 Then
                    .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Received", DateReceived)
                End If
                If DateTime.Compare(DateLastSaved, CalnoRixConstant.MinDate) = 0 Then
                    .Parameters.AddWithValue("@Date_Last_Saved", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Date_Last_Saved", DateLastSaved)
                End If
                ' The column receives 1 for True and 0 for False rather than a boolean value.
                If PermitPrintIndicator = True Then
                    .Parameters.AddWithValue("@Permit_Print_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Permit_Print_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Time_Stamp records the moment of this insert. The TimeStamp copied from the
                ' structure is not written.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)


                ' An SQLiteException raised here is shown and logged below and then rethrown, so
                ' the caller learns that the row was not added and should not commit the
                ' transaction.
                .ExecuteNonQuery()
            End With
            cmd = Nothing

        Catch EX As SQLiteException
            MessageBox.Show("TradeNet Message - " & EX.Message, "Save TradeNet Message")
            ' Only a user in the Windows Administrators role also gets the LogNoPrompt entry.
            ' ErrorDatabase.LogException runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(EX)
            End If
            ErrorDatabase.LogException(EX)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    '''*************************************************************************************** 
    ''' <name>Update(ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ITradeNetMessage.Update</name>
    ''' <summary>
    ''' This method performs the update function for this object.
    ''' </summary>
    ''' <param name="sTradeNetMessage">
    ''' This structure contains the information for the object.  It's first utilized to update the
    ''' properties of this class, and then writes to the database
    ''' </param>
    ''' <param name="strJobNumber">
    ''' Key for the TradeNetMessage object
    ''' </param>
    ''' <param name="strCRNumber">
    ''' Key for the TradeNetMessage object
    ''' </param>
    ''' <param name="strUserID">
    ''' Key for the TradeNetMessage object
    ''' </param>
    '''*************************************************************************************** 
    Public Sub Update(ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, ByRef strUserID As String) Implements ITradeNetMessage.Update
        ' Update writes to whichever database the configuration names, opening its own connection
        ' on each call and using no transaction. Save, by contrast, writes only to SQLite inside a
        ' transaction the caller supplies.
        Dim strCalnoRixDatabaseType As String
        strCalnoRixDatabaseType = CalnoRixRegReader.getDatabaseType()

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
        PermitPrintIndicator = sTradeNetMessage.PermitPrintIndicator

        ' The configured type must equal one of these three names. Any other value shows a prompt
        ' and updates nothing, without raising an error, so the caller cannot tell it from a
        ' successful update.
        Select Case strCalnoRixDatabaseType
            Case "MySQL"
                Dim MySqldb As String = CalnoRixRegReader.getConnString(strCalnoRixDatabaseType, "")
                Dim MySqlconn As New MySqlConnection(MySqldb)
                Dim mySqlCmd As New MySqlCommand

                Try
                    MySqlconn.Open()
                    With mySqlCmd
                        .Connection = MySqlconn
                        ' The statement may run for up to 120 seconds before the provider abandons
                        ' it.
                        .CommandTimeout = 120
                        .CommandText = _
                                "UPDATE " & _
                                   "TTEC_TED_TRADENET_MESSAGE " & _
                                "SET " & _
                                    "Message_Type = ?Message_Type" & _
                                    ", Message_Status = ?Message_Status" & _
                                    ", Document_Status = ?Document_Status" & _
                                    ", Sent_Interchange_Number = ?Sent_Interchange_Number" & _
                                    ", Received_Interchange_Number = ?Received_Interchange_Number" & _
                                    ", Date_Created = ?Date_Created" & _
                                    ", Date_Submitted = ?Date_Submitted" & _
                                    ", Date_Received = ?Date_Received" & _
                                    ", Date_Last_Saved = ?Date_Last_Saved" & _
                                    ", Task_ID = ?Task_ID" & _
                                    ", Time_Stamp = ?Time_Stamp" & _
                                    ", Permit_Print_Indicator = ?Permit_Print_Indicator " & _
                                "WHERE " & _
                                "(" & _
                                 "Job_Number = ?Job_Number" & _
                                " AND CR_Number = ?CR_Number" & _
                                " AND User_ID = ?User_ID" & _
                                ")"

                        ' MySQL marks parameters with ? instead of @. The name in the SQL text and
                        ' the name added here must agree for each value to bind.
                        .Parameters.Add("?Message_Type", MessageType)
                        .Parameters.Add("?Message_Status", MessageStatus)
                        .Parameters.Add("?Document_Status", DocumentStatus)
                        .Parameters.Add("?Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.Add("?Received_Interchange_Number", ReceivedInterchangeNumber)
                        If DateTime.Compare(DateCreated, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.Add("?Date_Created", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Created", DateCreated)
                        End If
                        If DateTime.Compare(DateSubmitted, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.Add("?Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Submitted", DateSubmitted)
                        End If
                        If DateTime.Compare(DateReceived, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.Add("?Date_Received", DBNull.Value)
                        Else
                            .Parameters.Add("?Date_Received", DateReceived)
                        End If
                        If DateTime.Compare(DateLastSaved, CalnoRixConstant.MinDate) = 0 Then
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
                        ' As in Save, Time_Stamp is set to the moment of this update rather than
                        ' to the structure's TimeStamp.
                        .Parameters.Add("?Time_Stamp", DateTime.Now)
                        ' The WHERE keys come from the three arguments, not from the structure.
                        ' The row matched can therefore differ from the JobNumber, CRNumber and
                        ' UserID copied into the properties above. The key columns are not in the
                        ' SET list, so an update never moves a row to a new key.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                        ' The affected row count is discarded, here and in the other two branches.
                        ' If no row has the three keys, nothing is written and no error is raised.
                        .ExecuteNonQuery()
                    End With
                    mySqlCmd = Nothing
                    MySqlconn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlconn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim sqlexpressdb As String = CalnoRixRegReader.getConnString(strCalnoRixDatabaseType, "")
                Dim SqlExpressconn As New SqlConnection(sqlexpressdb)
                Dim sqlExpressCmd As New SqlCommand

                Try
                    SqlExpressconn.Open()
                    With sqlExpressCmd
                        .Connection = SqlExpressconn
                        .CommandTimeout = 120
                        .CommandText = _
                                   "UPDATE " & _
                                       "TTEC_TED_TRADENET_MESSAGE " & _
                                    "SET " & _
                                        "Message_Type = @Message_Type" & _
                                        ", Message_Status = @Message_Status" & _
                                        ", Document_Status = @Document_Status" & _
                                        ", Sent_Interchange_Number = @Sent_Interchange_Number" & _
                                        ", Received_Interchange_Number = @Received_Interchange_Number" & _
                                        ", Date_Created = @Date_Created" & _
                                        ", Date_Submitted = @Date_Submitted" & _
                                        ", Date_Received = @Date_Received" & _
                                        ", Date_Last_Saved = @Date_Last_Saved" & _
                                        ", Task_ID = @Task_ID" & _
                                        ", Time_Stamp = @Time_Stamp" & _
                                        ", Permit_Print_Indicator = @Permit_Print_Indicator " & _
                                    "WHERE " & _
                                    "(" & _
                                     "Job_Number = @Job_Number" & _
                                    " AND CR_Number = @CR_Number" & _
                                    " AND User_ID = @User_ID" & _
                                    ")"

                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Message_Status", MessageStatus)
                        .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                        .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                        If DateTime.Compare(DateCreated, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Created", DateCreated)
                        End If
                        If DateTime.Compare(DateSubmitted, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                        End If
                        If DateTime.Compare(DateReceived, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Received", DateReceived)
                        End If
                        If DateTime.Compare(DateLastSaved, CalnoRixConstant.MinDate) = 0 Then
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
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With
                    sqlExpressCmd = Nothing
                    SqlExpressconn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects a prepared message. When none is found,
                    ' the user sees a general text instead, and the exception is logged either
                    ' way.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("TradeNet Message - " & "Database SQL General Error.  Error has been logged.", "Update TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Update TradeNet Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SqlExpressconn.Close()
                End Try
            Case "SQLite"
                Dim sqliteConnectionString As String = CalnoRixRegReader.getConnString(strCalnoRixDatabaseType, "")
                ' With no transaction, this update commits by itself and is not grouped with any
                ' insert made through Save on another connection.
                Dim SQLiteconn As New SQLiteConnection(sqliteConnectionString)
                Dim cmd As New SQLiteCommand

                Try
                    SQLiteconn.Open()
                    With cmd
                        .Connection = SQLiteconn
                        .CommandTimeout = 120
                        .CommandText = _
                                   "UPDATE " & _
                                       "TTEC_TED_TRADENET_MESSAGE " & _
                                    "SET " & _
                                        "Message_Type = @Message_Type" & _
                                        ", Message_Status = @Message_Status" & _
                                        ", Document_Status = @Document_Status" & _
                                        ", Sent_Interchange_Number = @Sent_Interchange_Number" & _
                                        ", Received_Interchange_Number = @Received_Interchange_Number" & _
                                        ", Date_Created = @Date_Created" & _
                                        ", Date_Submitted = @Date_Submitted" & _
                                        ", Date_Received = @Date_Received" & _
                                        ", Date_Last_Saved = @Date_Last_Saved" & _
                                        ", Task_ID = @Task_ID" & _
                                        ", Time_Stamp = @Time_Stamp" & _
                                        ", Permit_Print_Indicator = @Permit_Print_Indicator " & _
                                    "WHERE " & _
                                    "(" & _
                                     "Job_Number = @Job_Number" & _
                                    " AND CR_Number = @CR_Number" & _
                                    " AND User_ID = @User_ID" & _
                                    ")"

                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Message_Status", MessageStatus)
                        .Parameters.AddWithValue("@Document_Status", DocumentStatus)
                        .Parameters.AddWithValue("@Sent_Interchange_Number", SentInterchangeNumber)
                        .Parameters.AddWithValue("@Received_Interchange_Number", ReceivedInterchangeNumber)
                        If DateTime.Compare(DateCreated, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.AddWithValue("@Date_Created", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Created", DateCreated)
                        End If
                        If DateTime.Compare(DateSubmitted, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.AddWithValue("@Date_Submitted", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Submitted", DateSubmitted)
                        End If
                        If DateTime.Compare(DateReceived, CalnoRixConstant.MinDate) = 0 Then
                            .Parameters.AddWithValue("@Date_Received", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Date_Received", DateReceived)
                        End If
                        If DateTime.Compare(DateLastSaved, CalnoRixConstant.MinDate) = 0 Then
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
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    SQLiteconn.Close()
                Catch EX As SQLiteException
                    MessageBox.Show("TradeNet Message - " & EX.Message, "Update TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(EX)
                    End If
                    ErrorDatabase.LogException(EX)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLiteconn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

End Class
