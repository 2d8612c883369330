Imports TradEConnectDC
Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlDataAdapter
Imports System.Data.DataTable
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Constants
Imports QuareVel.Shared.Enums
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Utilities
Imports QuareVel.Shared.ValueObjects

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

#Region " Fields "

#End Region

#Region " Methods "

    ''' <summary>
    ''' This method allows user to load In-Tray LastReceived Records
    ''' </summary>
    Public Function LoadInTrayLastReceivedRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                                                  ByVal strMessageType As String, ByVal strDateParam As String, ByVal dteDateFrom As Date, _
                                                  ByVal dteDateTo As Date, Optional ByRef dteLastDateReceived As Date = #12:00:00 AM#, _
                                                  Optional ByRef ADT_Table As DataTable = Nothing) As DataTable _
                                                  Implements ITradeNetMessage.LoadInTrayLastReceivedRecords

        ' The configured database type chooses which provider and SQL dialect are used.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dteReceivedDate As Date
        Dim dteMaxDateTo As Date
        Dim strReceivedDate As String = String.Empty
        ' The table is replaced at the start, so anything the caller passed in is never filled.
        ' The same new table is both returned and handed back through ADT_Table.
        ADT_Table = New DataTable()

        Select Case strDatabaseType

            Case "SQLEXPRESS"

                Dim strConnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLSScon As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnstring)
                Dim SQLSScmd As New SqlClient.SqlCommand
                Dim SQLSSda As New SqlClient.SqlDataAdapter(SQLSScmd)
                Dim SQLSSdt As DataTable = New DataTable()

                Try
                    SQLSScon.Open()

                    'Get the max Date_Received from ttec_ted_tradenet_message
                    With SQLSScmd
                        .Connection = SQLSScon
                        ' Both queries allow up to 120 seconds each before timing out.
                        .CommandTimeout = 120
                        ' NOLOCK reads without taking shared locks, so rows from uncommitted
                        ' writes can be counted.
                        .CommandText = "SELECT MAX(Date_Received) AS Date_Received FROM ttec_ted_tradenet_message WITH(NOLOCK) "
                        .CommandText += " WHERE CR_NUMBER = @CR_Number AND USER_ID = @User_ID AND Message_Status = 'R'"
                        ' A Nothing argument is replaced with an empty string so that the
                        ' parameter always carries a value.
                        .Parameters.AddWithValue("@CR_Number", If(strCRNumber, String.Empty))
                        .Parameters.AddWithValue("@User_ID", If(strUserID, String.Empty))
                    End With
                    SQLSSda.Fill(SQLSSdt)

                    If SQLSSdt.Rows.Count > 0 Then
                        strReceivedDate = SQLSSdt.Rows(0).Item(0).ToString()
                    End If

                    ' MAX over no matching rows still returns one row holding NULL. Its string
                    ' form is empty, so the caller gets an empty table with no columns.
                    If strReceivedDate.ToString() = "" Then
                        ADT_Table = New DataTable()
                        Return ADT_Table
                    End If

                    ' The received date makes a round trip through its string form, and CDate
                    ' parses it with the current culture settings.
                    dteReceivedDate = CDate(strReceivedDate)
                    dteMaxDateTo = dteDateTo
                    ' The caller's dteDateFrom is discarded here. The range always starts at
                    ' midnight on the day of the latest received message, so a last receipt at
                    ' 14:35 gives a start of 00:00:00 on that same day.
                    dteDateFrom = New Date(dteReceivedDate.Year, dteReceivedDate.Month, dteReceivedDate.Day, 0, 0, 0)
                    ' The end is pushed to 23:59:59 on the chosen end day so that messages
                    ' received later that day still fall inside the inclusive range.
                    dteDateTo = New Date(dteMaxDateTo.Year, dteMaxDateTo.Month, dteMaxDateTo.Day, 23, 59, 59)
                    ' The caller receives the midnight start of the last receipt day through this
                    ' ByRef argument, not the exact time of the last receipt.
                    dteLastDateReceived = dteDateFrom


                    ' A fresh command is needed because the first one already holds @CR_Number and
                    ' @User_ID. Adding them again to the same command would duplicate the
                    ' parameter names.
                    SQLSScmd = New SqlClient.SqlCommand
                    With SQLSScmd
                        .Connection = SQLSScon
                        .CommandTimeout = 120
                        'Build SQL Command
                        .CommandText = "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                        ' Codes not listed here, and jobs with no update row, show an empty
                        ' Update_Indicator.
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                        .CommandText += "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, " & _
                                        "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer," & _
                                        "H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                        .CommandText += "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, " & _
                                        "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, " & _
                                        "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter," & _
                                        "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                        .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value," & _
                                        "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator " & _
                                        "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                        .CommandText += "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                        ' The importer is joined through the header row, so it appears only when a
                        ' header with the same message type exists. The exporter is joined
                        ' directly on the message.
                        .CommandText += "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                        .CommandText += "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                        .CommandText += "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                        .CommandText += "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                        .CommandText += "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                        .CommandText += "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_fee_message J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_item K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                        .CommandText += "LEFT JOIN ttec_ted_summary L WITH(NOLOCK) ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_certificate_details M WITH(NOLOCK) ON A.JOB_NUMBER = M.JOB_NUMBER AND A.CR_NUMBER = M.CR_NUMBER AND A.USER_ID = M.USER_ID AND M.Sequence_Number = '1' "
                        .CommandText += "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Status = @Message_Status "
                        ' strDateParam must match one of these two strings exactly. The chosen
                        ' branch also closes the parenthesis opened in the WHERE clause and sets
                        ' the ordering.
                        If strDateParam = "Permit Received From" Then
                            .CommandText += "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                        ElseIf strDateParam = "Permit Approval Date From" Then
                            .CommandText += "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                        End If

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' This keeps the same received-status filter that the MAX query used, so
                        ' the date range and the result rows cover the same messages.
                        .Parameters.AddWithValue("@Message_Status", "R")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    ' The adapter was built around the MAX query command, so SelectCommand must be
                    ' switched or Fill would run that query again.
                    SQLSSda.SelectCommand = SQLSScmd
                    SQLSSda.Fill(ADT_Table)
                    SQLSScmd = Nothing
                    SQLSScon.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The error text is looked up by SQL error number. A blank result means no
                    ' text was found, and the generic message is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load Permit TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load Permit TradeNet Message")
                    End If
                    ' The local exception log is written only when the user is an administrator.
                    ' The database log below is always written.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ' log to the database log 
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLSScon.Close()
                End Try

            ' This branch runs the same two queries as the SQL Server branch, using || for
            ' concatenation and without table hints.
            Case "SQLite"

                Dim strConnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLSQLcon As New SQLite.SQLiteConnection(strConnstring)
                Dim SQLSQLcmd As New SQLite.SQLiteCommand
                Dim SQLSQLda As New SQLite.SQLiteDataAdapter(SQLSQLcmd)
                Dim SQLSQLdt As DataTable = New DataTable()

                Try
                    SQLSQLcon.Open()

                    'Get the max Date_Received from ttec_ted_tradenet_message
                    With SQLSQLcmd
                        .Connection = SQLSQLcon
                        .CommandTimeout = 120
                        .CommandText = "SELECT MAX(Date_Received) AS Date_Received FROM ttec_ted_tradenet_message"
                        .CommandText += " WHERE CR_NUMBER = @CR_Number AND USER_ID = @User_ID AND Message_Status = 'R'"
                        ' A Nothing argument is replaced with an empty string so that the
                        ' parameter always carries a value.
                        .Parameters.AddWithValue("@CR_Number", If(strCRNumber, String.Empty))
                        .Parameters.AddWithValue("@User_ID", If(strUserID, String.Empty))
                    End With
                    SQLSQLda.Fill(SQLSQLdt)

                    If SQLSQLdt.Rows.Count > 0 Then
                        strReceivedDate = SQLSQLdt.Rows(0).Item(0).ToString()
                    End If

                    If strReceivedDate.ToString() = "" Then
                        ADT_Table = New DataTable()
                        Return ADT_Table
                    End If

                    dteReceivedDate = CDate(strReceivedDate)
                    dteMaxDateTo = dteDateTo
                    dteDateFrom = New Date(dteReceivedDate.Year, dteReceivedDate.Month, dteReceivedDate.Day, 0, 0, 0)
                    dteDateTo = New Date(dteMaxDateTo.Year, dteMaxDateTo.Month, dteMaxDateTo.Day, 23, 59, 59)
                    dteLastDateReceived = dteDateFrom


                    SQLSQLcmd = New SQLite.SQLiteCommand
                    With SQLSQLcmd
                        .Connection = SQLSQLcon
                        .CommandTimeout = 120
                        'Build SQL Command
                        .CommandText = "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                        .CommandText += "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, " & _
                                        "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer," & _
                                        "H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                        .CommandText += "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, " & _
                                        "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, " & _
                                        "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter," & _
                                        "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                        .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value," & _
                                        "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator " & _
                                        "FROM TTEC_TED_TRADENET_MESSAGE A "
                        .CommandText += "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                        .CommandText += "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                        .CommandText += "LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                        .CommandText += "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                        .CommandText += "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                        .CommandText += "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                        .CommandText += "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_fee_message J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_item K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                        .CommandText += "LEFT JOIN ttec_ted_summary L ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_certificate_details M ON A.JOB_NUMBER = M.JOB_NUMBER AND A.CR_NUMBER = M.CR_NUMBER AND A.USER_ID = M.USER_ID AND M.Sequence_Number = '1' "
                        .CommandText += "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Status = @Message_Status "
                        If strDateParam = "Permit Received From" Then
                            .CommandText += "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                        ElseIf strDateParam = "Permit Approval Date From" Then
                            .CommandText += "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                        End If

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", "R")
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    SQLSQLda.SelectCommand = SQLSQLcmd
                    SQLSQLda.Fill(ADT_Table)
                    SQLSQLcon.Close()
                    SQLSQLcmd = Nothing

                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message, because no lookup by error
                    ' number is done for this database type.
                    MessageBox.Show("TradeNet Message - " & ex.Message, "Load Permit TradeNet Message")
                    ' The local exception log is written only when the user is an administrator.
                    ' The database log below is always written.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ' log to the database log 
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    SQLSQLcon.Close()
                End Try

            ' An unrecognised database type only shows a message, and the empty table created
            ' above is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return ADT_Table

    End Function

#End Region

End Class
