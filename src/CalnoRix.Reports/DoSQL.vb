' Counts message records for a user statistics report: one Shared function per message type code,
' plus one that takes the type and a document status from the caller. Each call reads the
' configured database type and widens the date range to whole days. It then builds a parameterised
' COUNT query, for SQL Server through SqlClient or for SQLite through System.Data.SQLite, runs it
' with ExecuteScalar and returns the number. The Count functions join TTEC_TED_TRADENET_MESSAGE to
' TTEC_TED_PERMIT, test the permit approval date and make the user filter optional; the
' GetTrxnCount functions read the message table alone, test Date_Received and always filter on the
' user. No state is shared between calls: each call that matches a provider opens its own
' connection, and any error caught inside the Try is shown in a message box, logged, and returned
' as a count of 0.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities
Imports TradEConnectDC


''' <summary>
''' Every member is Public Shared, so the class is used without an instance and nothing carries over
''' from one count to the next.
''' </summary>
Public Class DoSQL

#Region " Counting Traxn Update Query "

    ''' <summary>
    ''' Returns the number of joined message/permit rows whose Message_Type is IPTPMT. The count can
    ''' be narrowed to one user and to permits approved within the whole days from dteDateFrom to
    ''' dteDateTo. The dates are passed ByVal, so the normalisation below changes only local copies
    ''' and the caller's values stay as passed.
    ''' </summary>
    Public Shared Function CountIPTPMT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' The type is read before the Try, so if this lookup throws, the exception reaches the
        ' caller instead of the message box below. Any value other than SQLEXPRESS or SQLite
        ' matches no Case, so no query runs and the method returns 0.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        ' This starts at 0 and is overwritten only by a successful ExecuteScalar. The method
        ' therefore returns 0 both when nothing matches and when an exception is caught below.
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' For example, a From of 14:30 on one day becomes 00:00:00 that day, and a To of 09:15 on
        ' a later day becomes 23:59:59 that day, so both end days are covered whole. If To falls
        ' on an earlier day than From, the range matches nothing and the count is 0.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        ' Opening the connection, running the SQL and converting the result all sit inside this
        ' Try, so a failure in any of them ends in the Catch rather than reaching the caller.
        Try

            Select Case ConnStringType

                Case "SQLEXPRESS"
                    ' The connection string is looked up with the same type string that chose this
                    ' branch, so the provider and its connection string come from one setting.
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' Using disposes the SQL Server connection when the block ends, including when
                    ' ExecuteScalar throws and control jumps to the Catch.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    ' The connection must be open before ExecuteScalar, which otherwise throws and
                    ' leaves the count at 0.
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        ' The query gets up to 120 seconds before the provider raises a timeout
                        ' exception, which the Catch turns into a message box and a 0 result.
                        .CommandTimeout = 120

                        ' COUNT(A.Job_Number) counts joined rows whose message Job_Number is not
                        ' NULL. A message matched by two permit rows is counted twice, and a
                        ' message with no permit still counts once when no date range is applied.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        ' A permit row attaches only when all three columns agree; otherwise every
                        ' B column is NULL for that message.
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        ' The opening parenthesis is closed by whichever branch of the date test
                        ' runs below, so a new clause must be added before that test, or both
                        ' closing strings must be changed with it.
                        .CommandText &= "WHERE ( "
                        ' Trim and Len treat Nothing as an empty string, so a Nothing, empty or
                        ' all-space user ID drops the user filter and counts messages of every
                        ' user. When the filter is kept, the untrimmed value is what gets bound.
                        If Len(Trim(strUserID)) <> 0 Then
                            ' The trailing AND links this clause to the Message_Type test, which
                            ' is always appended next.
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        ' Message_Type is always filtered, so the parentheses after WHERE are
                        ' never left empty.
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' This test sees the values after the full-day change above, so
                        ' dteDateFrom here always ends in 00:00:00 and dteDateTo in 23:59:59. If
                        ' either one equals CalnoRixConstant.MinDate, the range clause is left out
                        ' and messages of every date are counted.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            ' The range tests a column of the LEFT-joined permit table. A message
                            ' with no matching permit has a NULL approval date, fails both
                            ' comparisons and is left out, so with a range only messages with a
                            ' permit approved inside it are counted.
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Parameters are matched by name, so adding them after the text is built
                        ' works; this literal type code is the only thing that sets this function
                        ' apart from its Count siblings.
                        .Parameters.AddWithValue("@Message_Type", "IPTPMT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' COUNT yields one row with one value, which ExecuteScalar returns. CInt
                        ' turns it into an Integer and would throw, landing in the Catch, if the
                        ' value exceeded Integer.MaxValue.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                ' This branch builds the same SQL text and binds the same names through
                ' SQLiteParameter, so a change to one branch's query needs the same change in the
                ' other to keep the two providers in step.
                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            ' SQLiteParameter takes the same @ names used in the text, so this
                            ' parameter list mirrors the SQL Server branch entry for entry.
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTPMT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' CInt converts whatever numeric type the SQLite provider returns for
                        ' COUNT, so the caller gets an Integer from either branch.
                        intCount = CInt(.ExecuteScalar)
                    End With
                    myConnection.Close()
                    myCommand.Dispose()
            End Select
        Catch ex As Exception
            ' The caught error is shown in a modal box, which blocks the calling thread until the
            ' user dismisses it. The caption names the report and the text names the count that
            ' failed.
            MessageBox.Show("Error at GetTrxnCountIPTPMT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The LogNoPrompt log entry is written only when the current Windows user is in the
            ' built-in Administrator role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ' After the message box, the exception is also passed to ErrorDatabase.LogException,
            ' whatever the user's role.
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the count, or 0 after any failure caught above.
        Return intCount
    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type IPTUPT in the same way as CountIPTPMT, with one
    ''' difference: it uses COUNT(*), so a joined row whose A.Job_Number is NULL is still counted
    ''' here.
    ''' </summary>
    Public Shared Function CountIPTUPT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' Read before the Try like the other Count functions, so an exception from this lookup
        ' goes to the caller; an unknown type gives 0.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' After this line dteDateTo is the last whole second of its day, so a permit approved at
        ' 18:00 on the To day still passes the <= test below.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try

            Select Case ConnStringType

                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The Using block disposes the SQL Server connection even when the query
                    ' throws and control leaves early for the Catch.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' With no date range, one message matched by two permits plus one message
                        ' with no permit gives COUNT(*) = 3: two joined rows for the first message
                        ' and one NULL-padded row for the second.
                        .CommandText = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' A blank or Nothing user ID leaves out this clause, so the query counts
                        ' IPTUPT rows for every user.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' The range clause is added only when neither date equals
                        ' CalnoRixConstant.MinDate after normalisation; otherwise the permit
                        ' approval date is not tested at all.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To )"
                        Else
                            ' This closes the parenthesis opened after WHERE when no range is
                            ' wanted, so the text stays balanced in both branches.
                            .CommandText &= ")"
                        End If
                        ' This type code is what separates this count from CountIPTPMT, together
                        ' with the COUNT(*) in the SELECT.
                        .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' ExecuteScalar returns the single COUNT value, which is the only result
                        ' this method keeps.
                        intCount = CInt(.ExecuteScalar)
                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                ' The SQLite branch repeats the SQL Server query and parameters, including
                ' COUNT(*), so both providers count the same joined rows.
                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This text matches the SQL Server branch, so the two must be edited
                        ' together.
                        .CommandText = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ("
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To)"
                        Else
                            .CommandText &= ")"
                        End If
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The count is stored before the connection is closed; an exception here
                        ' leaves intCount at 0.
                        intCount = CInt(.ExecuteScalar)
                    End With
                    myConnection.Close()
                    myCommand = Nothing

            End Select

        Catch ex As Exception
            ' The caption and message follow the same pattern as the other counters, so a failure
            ' can be traced to the IPTUPT count by its text.
            MessageBox.Show("Error at GetTrxnCountIPTUPT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the IPTUPT count, or 0 when the type was unknown or an error was caught.
        Return intCount
    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type INPPMT, with an optional user filter and an
    ''' optional whole-day range on Permit_Approval_Date. It returns 0 when nothing matches or when
    ''' an error is caught.
    ''' </summary>
    Public Shared Function CountINPPMT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' If this returns neither SQLEXPRESS nor SQLite, no Case matches and the method returns
        ' the 0 below without opening any database.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' Rebuilding a Date from the Year, Month and Day of a valid Date cannot fail, so this step
        ' sits outside the Try without risk of an uncaught error.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try


            Select Case ConnStringType

                ' This branch uses the SqlClient types, with AddWithValue binding each parameter
                ' from its .NET value.
                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' COUNT(A.Job_Number) skips messages whose Job_Number is NULL. Because of
                        ' the LEFT JOIN, the result can exceed the number of INPPMT messages when
                        ' several permit rows share the same Job_Number, CR_Number and User_ID.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' The user clause is added only for a non-blank ID; without it the count
                        ' covers all users' INPPMT messages.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' Both dates must differ from CalnoRixConstant.MinDate for the range to
                        ' apply; if either one matches, the full range clause is dropped rather
                        ' than only one bound.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' INPPMT is bound as a parameter rather than written into the SQL text,
                        ' like the user ID and the dates.
                        .Parameters.AddWithValue("@Message_Type", "INPPMT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' The single COUNT value becomes the method's result; a NULL or
                        ' non-numeric scalar would make CInt throw into the Catch.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"

                    ' The SQLite connection string comes from the same lookup as the SQL Server
                    ' one, keyed by the SQLite type string.
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This is the same join and COUNT(A.Job_Number) as the SQL Server branch,
                        ' so both providers skip NULL job numbers in the same way.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Binds the same INPPMT code as the SQL Server branch, so both providers
                        ' count the same message type.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "INPPMT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' ExecuteScalar runs the finished SQLite query; only its first column of
                        ' the first row is read.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' Every caught exception, whether from opening the connection, running the query or
            ' converting the result, lands here.
            MessageBox.Show("Error at GetTrxnCountINPPMT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' A result of 0 does not by itself show whether nothing matched or an error was caught;
        ' the message box and the logs tell the two apart.
        Return intCount
    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type INPUPT, using the same join, user rule and
    ''' approval-date range as CountINPPMT.
    ''' </summary>
    Public Shared Function CountINPUPT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' Read outside the Try, so an exception from the registry lookup is not shown in this
        ' method's message box.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' Setting the time to 23:59:59 makes the inclusive upper bound cover the whole To day, up
        ' to its last whole second.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try


            Select Case ConnStringType

                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The connection is disposed at End Using whether the query succeeds or
                    ' throws.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The LEFT JOIN keeps every INPUPT message row even when no permit
                        ' matches, which matters only when no date range is applied.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' Trimming is used only for this emptiness test; the value bound to
                        ' @User_ID is the one the caller passed.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' When the range clause is left out, every INPUPT row passes the date
                        ' test, whatever its Permit_Approval_Date holds, including NULL.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' The type code is the only literal that differs between this function and
                        ' its Count siblings.
                        .Parameters.AddWithValue("@Message_Type", "INPUPT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' The Integer result is copied out before the connection is closed and
                        ' disposed.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"

                    ' The SQLite connection uses the connection string stored for the SQLite type.
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This text is kept identical to the SQL Server branch so that the same
                        ' INPUPT rows are counted on either database.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Binds INPUPT under the same name that the text references.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "INPUPT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' On SQLite the same COUNT value comes back through ExecuteScalar and is
                        ' converted with CInt.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' The text names the INPUPT count, so a logged failure can be traced to this method.
            MessageBox.Show("Error at GetTrxnCountINPUPT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the INPUPT count, or 0 on an unknown database type or a caught error.
        Return intCount
    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type OUTPMT. It optionally narrows them to one user and
    ''' to permits approved between the start of the From day and the end of the To day.
    ''' </summary>
    Public Shared Function CountOUTPMT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' The database type picks the provider branch below; both branches return the same kind of
        ' count.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' For example, From and To on the same day become 00:00:00 and 23:59:59 of that day, so a
        ' one-day report covers permits approved at any whole second of it.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try


            Select Case ConnStringType

                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQL Server connection is scoped to this Using block, so it is released
                    ' before the Select ends.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The result is the number of joined rows with a non-NULL A.Job_Number,
                        ' not a distinct count of messages.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' Leaving this out for a blank ID turns the query into an all-users total
                        ' for OUTPMT.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' With the range in place, a message without a matching permit is
                        ' excluded, because its NULL approval date fails both comparisons.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' OUTPMT here is the only value that differs from the other Count
                        ' functions' parameter lists.
                        .Parameters.AddWithValue("@Message_Type", "OUTPMT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' This is the only assignment of intCount, so any earlier failure keeps
                        ' the 0 from the declaration.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQLite branch opens its own connection and builds the query a second
                    ' time for that provider.
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This repeats the SQL Server join and count so that both databases
                        ' produce the same figure.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Binds OUTPMT exactly as the SQL Server branch does.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "OUTPMT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The SQLite count is converted with CInt, like the SQL Server one.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' This shows the OUTPMT failure to the user before either log is written.
            MessageBox.Show("Error at GetTrxnCountOUTPMT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the OUTPMT count, or 0 after an unknown type or a caught error.
        Return intCount

    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type OUTUPT with the same filters as CountOUTPMT: an
    ''' optional user and an optional whole-day approval range.
    ''' </summary>
    Public Shared Function CountOUTUPT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' An unexpected database type string falls through the Select and returns 0 without any
        ' query.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' Only the To date gets a time of 23:59:59; the From date is moved to the start of its day
        ' just above.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try


            Select Case ConnStringType

                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The Using block disposes the connection if ExecuteScalar or CInt throws
                    ' before the Close below.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Counting A.Job_Number rather than all rows means that OUTUPT messages
                        ' with a NULL Job_Number add nothing to the result.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' An all-space user ID is treated as blank here, so it counts every user
                        ' rather than matching spaces.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' The range clause is used only when neither normalised date equals
                        ' CalnoRixConstant.MinDate.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' OUTUPT selects this function's message type; everything else matches the
                        ' other Count functions.
                        .Parameters.AddWithValue("@Message_Type", "OUTUPT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' The single value from COUNT becomes the method's result.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' This SQLite connection is opened and used only for this one count.
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The SQL text matches the SQL Server branch, keeping the two providers'
                        ' results aligned.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Binds OUTUPT under the name used in the text.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "OUTUPT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The SQLite result goes through the same CInt conversion as the SQL
                        ' Server branch.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' The message names the OUTUPT count, so the user and the logs can tell which counter
            ' failed.
            MessageBox.Show("Error at GetTrxnCountOUTUPT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the OUTUPT count, or 0 after an unknown type or a caught error.
        Return intCount

    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type TNPPMT, with the same optional user filter and
    ''' approval-date range as the other Count functions.
    ''' </summary>
    Public Shared Function CountTNPPMT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' The type string is matched against the exact Case labels below; a value that matches
        ' neither runs no query.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' Both bounds are inclusive, so a From and To on the same day select permits approved at
        ' any whole second of that day.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try


            Select Case ConnStringType

                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' Using releases the SQL Server connection once the block ends, whether or not
                    ' the query succeeds.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' When the range is applied, each counted row pairs a TNPPMT message with
                        ' a permit approved in it; without the range, unmatched messages count
                        ' too.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' The filter is optional: a non-blank ID narrows the count to that user,
                        ' and a blank one counts all users.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' The range is included only when both dates differ from
                        ' CalnoRixConstant.MinDate.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' TNPPMT is bound as the @Message_Type parameter value.
                        .Parameters.AddWithValue("@Message_Type", "TNPPMT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' ExecuteScalar returns the single COUNT value, converted to Integer here.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQLite connection is created from the SQLite connection string and
                    ' opened just before use.
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' This is the same query text as the SQL Server branch, so the counts
                        ' agree between providers.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Binds TNPPMT the same way as the SQL Server branch.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "TNPPMT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The converted count becomes the return value unless a later step throws.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' The caption names the report and the text names the TNPPMT count that failed.
            MessageBox.Show("Error at GetTrxnCountTNPPMT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the TNPPMT count, or 0 after an unknown type or a caught error.
        Return intCount

    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type TNPUPT, built and filtered the same way as
    ''' CountTNPPMT.
    ''' </summary>
    Public Shared Function CountTNPUPT(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' The database type is read on each call and decides which provider branch runs.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' Normalising both ends to whole days makes the range inclusive of every whole second of
        ' the From and To days.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try


            Select Case ConnStringType

                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQL Server connection is disposed when this Using block ends.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' The same join as the other Count functions: a TNPUPT message can appear
                        ' once per matching permit row.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' A blank user ID skips this clause and counts all users' TNPUPT rows.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' When either date equals CalnoRixConstant.MinDate, approval dates are not
                        ' tested and every TNPUPT row counts.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' TNPUPT is the only parameter value that differs from CountTNPPMT.
                        .Parameters.AddWithValue("@Message_Type", "TNPUPT")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' The single COUNT result becomes the return value.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQLite connection is opened only for this one query.
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Identical to the SQL Server text, so both providers count the same rows.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Binds TNPUPT under the same name as the SQL Server branch.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "TNPUPT"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The SQLite count is converted to Integer in the same way.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' The message names the TNPUPT count, so its failures can be told apart from the other
            ' counters'.
            MessageBox.Show("Error at GetTrxnCountTNPUPT: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the TNPUPT count, or 0 after an unknown type or a caught error.
        Return intCount
    End Function

    ''' <summary>
    ''' Counts joined message/permit rows of type COODCI, with the same optional user filter and
    ''' permit approval range as the other Count functions.
    ''' </summary>
    Public Shared Function CountCOODCI(ByVal strUserID As String, _
                                       ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' An unknown type string leaves this method returning 0 without running a query.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' For example, a To value at 08:00 on some day becomes 23:59:59 that day, so permits
        ' approved later that day are still counted.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try

            Select Case ConnStringType

                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQL Server connection is disposed at End Using, even when the query
                    ' throws.
                    Using myConnection As New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As New SqlClient.SqlCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Like the other Count functions, this counts joined rows with a non-NULL
                        ' A.Job_Number, not distinct messages.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        ' An empty, all-space or Nothing user ID counts COODCI rows for all users.
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        ' The approval-date range applies only when both dates differ from
                        ' CalnoRixConstant.MinDate.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' COODCI selects this function's message type.
                        .Parameters.AddWithValue("@Message_Type", "COODCI")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' The single COUNT value becomes the method's result.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"

                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQLite branch opens its own connection for this count.
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Kept identical to the SQL Server text so that both providers count the
                        ' same COODCI rows.
                        .CommandText = "SELECT COUNT(A.Job_Number) FROM TTEC_TED_TRADENET_MESSAGE A LEFT JOIN TTEC_TED_PERMIT B "
                        .CommandText &= "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText &= "WHERE ( "
                        If Len(Trim(strUserID)) <> 0 Then
                            .CommandText &= " A.User_ID = @User_ID AND "
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If
                        .CommandText &= " A.Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND B.Permit_Approval_Date >= @Date_From AND B.Permit_Approval_Date <= @Date_To) "
                        Else
                            .CommandText &= ") "
                        End If
                        ' Binds COODCI exactly as the SQL Server branch does.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "COODCI"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The SQLite result is converted to Integer like the SQL Server one.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' The message names the COODCI count, so a failure here can be traced to this method.
            MessageBox.Show("Error at GetTrxnCountCOODCI: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the COODCI count, or 0 after an unknown type or a caught error.
        Return intCount
    End Function

    ''' <summary>
    ''' Counts ERRORM rows in the message table alone, with no join to permits. It always filters on
    ''' User_ID and optionally on Date_Received over whole days. Without the join, each matching
    ''' message counts once, and the date tested is the message's own receipt date rather than a
    ''' permit approval date.
    ''' </summary>
    Public Shared Function GetTrxnCountERRORM(ByVal strUserID As String, _
                                ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' Read before the Try, so a failure in the type lookup reaches the caller rather than the
        ' Catch below.
        Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType
        Dim intCount As Integer = 0
        ' The query is built in this local string first and only then assigned to CommandText.
        Dim strQuery As String

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' The same whole-day widening is applied here, but the range below tests Date_Received
        ' rather than a permit date.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try
            Select Case ConnStringType
                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' Connection, command and adapter are each in their own Using block, so all
                    ' three are disposed when the SQL Server branch ends or throws.
                    Using myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                    Using myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                    Using myAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(myCommand)
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' User_ID is part of the fixed text and has no blank check, so an empty ID
                        ' counts only rows whose User_ID is empty rather than every user's rows.
                        strQuery = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = @User_ID AND Message_Type = @Message_Type "
                        ' The Date_Received range is added only when both normalised dates differ
                        ' from CalnoRixConstant.MinDate.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            strQuery &= " AND Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                        Else
                            ' This closes the parenthesis that the fixed part of the query opens
                            ' after WHERE.
                            strQuery &= ")"
                        End If
                        .CommandText = strQuery
                        ' The user ID is always bound, because the text always references
                        ' @User_ID.
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", "ERRORM")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' With no join, the result is the number of matching ERRORM message rows.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using
                    End Using
                    End Using

                Case "SQLite"
                    ' The SQLite branch builds the same query and binds the same four parameters.
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' Identical to the SQL Server text, including the mandatory User_ID test.
                        strQuery = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = @User_ID AND Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            strQuery &= " AND Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                        Else
                            strQuery &= ")"
                        End If
                        .CommandText = strQuery
                        ' Bound as passed, with no trimming, so a user ID with stray spaces
                        ' matches only rows stored with those spaces.
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "ERRORM"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The SQLite COUNT is converted with CInt and returned through intCount.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' A failure in either branch is reported with the ERRORM name and then logged.
            MessageBox.Show("Error at GetTrxnCountERRORM: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the ERRORM count, or 0 after an unknown type or a caught error.
        Return intCount

    End Function

    ''' <summary>
    ''' Counts message-table rows for one user, a caller-chosen Message_Type and a caller-chosen
    ''' Document_Status, with an optional whole-day Date_Received range. All three equality tests
    ''' are mandatory, so each argument must match a stored value exactly for a row to count.
    ''' </summary>
    Public Shared Function GetTrxnCountSTATUS(ByVal strUserID As String, _
                                ByVal strMessageType As String, ByVal strDocumentStatus As String, _
                                ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' Stays 0 unless ExecuteScalar completes, which is also the result for an unknown database
        ' type.
        Dim intCount As Integer = 0
        Dim strQuery As String


        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' The To date becomes the end of its day, so the inclusive Date_Received test covers the
        ' whole To day.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)


        Try

            ' #Connect to Database.
            Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType

            ' Here the database type is read inside the Try, so an exception from that lookup is
            ' shown and logged like any other failure, unlike the Count functions.
            Select Case ConnStringType
                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' Only the connection is in a Using block in this branch; it is disposed when
                    ' the block ends or throws.
                    Using myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                    Dim myAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(myCommand)
                    myConnection.Open()
                    With myCommand

                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' Message type and document status come from the caller and are bound as
                        ' parameters, so any value can be passed without changing the SQL.
                        strQuery = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status "
                        ' Without a range, all matching rows count regardless of Date_Received.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            strQuery &= " AND Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                        Else
                            ' This closes the parenthesis opened after WHERE when no date range is
                            ' used.
                            strQuery &= ")"
                        End If

                        .CommandText = strQuery
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' Document_Status is compared for exact equality, so a status the table
                        ' never holds gives 0.
                        .Parameters.AddWithValue("@Document_Status", strDocumentStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' The single COUNT value becomes the result.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQLite branch runs the same query with the same five parameters.
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand

                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' Kept identical to the SQL Server text, including the Document_Status
                        ' test.
                        strQuery = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            strQuery &= " AND Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                        Else
                            strQuery &= ")"
                        End If

                        .CommandText = strQuery
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        ' Binds the caller's status under the same name as the SQL Server branch.
                        .Parameters.Add(New SQLiteParameter("@Document_Status", strDocumentStatus))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The SQLite COUNT is converted to Integer and returned.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()

            End Select

        Catch ex As Exception
            ' The same message text is used whatever type and status were requested, so it does
            ' not show which combination failed.
            MessageBox.Show("Error at GetTrxnCountSTATUS: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the count for the given user, type and status, or 0 after an unknown database
        ' type or a caught error.
        Return intCount

    End Function

    ''' <summary>
    ''' Counts FEEMSG rows in the message table for one user, with an optional whole-day
    ''' Date_Received range. It uses the same query shape as GetTrxnCountERRORM, with a different
    ''' type code.
    ''' </summary>
    Public Shared Function GetTrxnCountFEEMSG(ByVal strUserID As String, _
                              ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As Integer

        ' Only a successful ExecuteScalar changes this 0.
        Dim intCount As Integer = 0
        Dim strQuery As String

        '#Change the From and To to full day range. 00:00:00  to 23:59:59
        dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
        ' The To date is widened to 23:59:59 so that FEEMSG messages received late on the To day
        ' are still counted.
        dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

        Try

            '#Connect to Database
            Dim ConnStringType As String = CalnoRixRegReader.getDatabaseType

            ' The database type is read inside the Try here, so a failure in that lookup is caught
            ' and logged like a query error.
            Select Case ConnStringType
                Case "SQLEXPRESS"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The connection is disposed at End Using whether the query succeeds or
                    ' throws.
                    Using myConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                    Dim myCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
                    Dim myAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(myCommand)
                    myConnection.Open()
                    With myCommand

                        .Connection = myConnection
                        .CommandTimeout = 120


                        ' No join is used, so each FEEMSG message for the user counts exactly
                        ' once.
                        strQuery = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = @User_ID AND Message_Type = @Message_Type "
                        ' The Date_Received range is used only when neither date equals
                        ' CalnoRixConstant.MinDate.
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            strQuery &= " AND Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                        Else
                            ' This closes the parenthesis opened in the fixed part of the query.
                            strQuery &= ")"
                        End If

                        .CommandText = strQuery
                        ' The user ID is always bound and always tested, so a blank ID does not
                        ' widen the count to all users.
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", "FEEMSG")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        ' The single COUNT value becomes the method's result.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
                    End Using

                Case "SQLite"
                    Dim strConnString As String = CalnoRixRegReader.getConnString(ConnStringType, "")
                    ' The SQLite branch opens its own connection for this count.
                    Dim myConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim myCommand As SQLiteCommand = New SQLiteCommand
                    myConnection.Open()
                    With myCommand

                        .Connection = myConnection
                        .CommandTimeout = 120

                        ' Identical to the SQL Server query, so both providers count the same
                        ' FEEMSG rows.
                        strQuery = "SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = @User_ID AND Message_Type = @Message_Type "
                        If dteDateTo <> CalnoRixConstant.MinDate And dteDateFrom <> CalnoRixConstant.MinDate Then
                            strQuery &= " AND Date_Received >= @Date_From AND Date_Received <= @Date_To )"
                        Else
                            strQuery &= ")"
                        End If

                        .CommandText = strQuery
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        ' Binds FEEMSG under the same name as the SQL Server branch.
                        .Parameters.Add(New SQLiteParameter("@Message_Type", "FEEMSG"))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        ' The SQLite COUNT is converted to Integer like the SQL Server result.
                        intCount = CInt(.ExecuteScalar)

                    End With
                    myConnection.Close()
                    myCommand.Dispose()
            End Select

        Catch ex As Exception
            ' The message names the FEEMSG count before the error is logged.
            MessageBox.Show("Error at GetTrxnCountFEEMSG: " & ex.Message & ". Error has been logged", "UserStatistics Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

        ' Returns the FEEMSG count, or 0 after an unknown database type or a caught error.
        Return intCount

    End Function

#End Region

End Class
