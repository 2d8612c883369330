Imports QuareVel.Shared.Interfaces
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports TradEConnectDC
Imports QuareVel.Shared
Imports QuareVel.Shared.BusinessClasses
Imports CalnoRix.Utilities

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

    ''' <summary>
    ''' Loads every received message for a CR number, starting at the day of its latest receipt and
    ''' ending on the day of dteDateTo. The date filter is chosen by strDateParam. The method
    ''' returns the table and also hands it back through ADT_Table.
    ''' </summary>
    Public Function LoadInTrayLastReceivedRecords(ByVal strCRNumber As String, ByVal strMessageType As String, _
                                                  ByVal strDateParam As String, _
                                                  ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime, _
                                                  Optional ByRef dteLastDateReceived As DateTime = Nothing, _
                                                  Optional ByRef ADT_Table As DataTable = Nothing) As DataTable
        'Return all message records for that CR with latest date received

        Dim strDatabase As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim strLastDateReceived As String = String.Empty

        Dim dteDateReceivedFrom As DateTime
        Dim dteDateReceivedTo As DateTime

        ' The caller's table is always replaced with a new one, so an error or an empty result
        ' never returns the rows passed in.
        ADT_Table = New DataTable

        Select Case strDatabase
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase, "")
                Dim myConn As New SqlConnection(strConnString)
                Dim myComm As New SqlCommand
                Dim myDA As New SqlDataAdapter(myComm)
                Dim myDT As New DataTable
                Try
                    myConn.Open()
                    With myComm
                        .Connection = myConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT MAX(Date_Received) AS Date_Received FROM ttec_ted_tradenet_message WITH(NOLOCK) "
                        ' The 'R' status here must match the @Message_Status value used in the
                        ' detail query. Otherwise the latest date could come from messages the
                        ' list does not show.
                        .CommandText += " WHERE CR_NUMBER = @CR_Number AND Message_Status = 'R'"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    End With
                    myDA.Fill(myDT)
                    If myDT.Rows.Count > 0 Then
                        strLastDateReceived = myDT.Rows(0).Item(0).ToString
                    End If

                    ' MAX over no matching rows still yields one row holding DBNull, and its
                    ' ToString is empty. A company with no received messages therefore gets an
                    ' empty table with no columns.
                    If strLastDateReceived.ToString = "" Then
                        ADT_Table = New DataTable
                        Return ADT_Table
                    Else
                        ' The date makes a round trip through a string, so CDate must parse it
                        ' under the same current culture that formatted it.
                        dteLastDateReceived = CDate(strLastDateReceived)

                        ' The window starts at midnight of the latest receipt day, not at its
                        ' exact time. A latest receipt at 16:20:05 gives 00:00:00 that day, so
                        ' every message received earlier that same day is also returned.
                        dteDateReceivedFrom = New DateTime(dteLastDateReceived.Year, dteLastDateReceived.Month, dteLastDateReceived.Day, 0, 0, 0)
                        ' The end keeps only the date part of dteDateTo and uses 23:59:59, so the
                        ' whole end day is included. A value later than 23:59:59 with fractional
                        ' seconds falls outside the range.
                        dteDateReceivedTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                        ' The caller gets back the midnight start of the window through this ByRef
                        ' argument, not the exact latest receipt time.
                        dteLastDateReceived = dteDateReceivedFrom

                        myComm = New SqlCommand
                        With myComm
                            .Connection = myConn
                            .CommandTimeout = 120
                            ' DISTINCT removes only fully identical rows. Several permit, update,
                            ' fee or summary rows for one job still give several result rows,
                            ' because only the invoice, item and certificate joins are limited to
                            ' Sequence_Number 1.
                            .CommandText = "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                            .CommandText += "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                            .CommandText += "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                            .CommandText += "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                            ' The three supplier name parts are joined with +. If any one part is
                            ' NULL the whole name becomes NULL.
                            .CommandText += "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                            .CommandText += "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                            .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText += "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            ' The importer joins through the header alias B, not A. With no
                            ' matching header row the importer stays empty.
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
                            .CommandText += "WHERE (A.CR_Number = @CR_Number AND A.Message_Status = @Message_Status "
                            ' Only these two exact captions add the date filter, the closing
                            ' parenthesis of the WHERE clause and the ORDER BY.
                            If strDateParam = "Permit Received From" Then
                                .CommandText += "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                ' Both filter modes use the same bounds, which come from the
                                ' latest receipt date. An outer-joined row with no permit has a
                                ' NULL approval date and fails this comparison, so it drops out.
                                .CommandText += "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Status", "R")
                            .Parameters.AddWithValue("@Date_From", dteDateReceivedFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateReceivedTo)
                        End With
                        ' The adapter is given the new command. The connection is already open,
                        ' and Fill leaves an open connection open.
                        myDA.SelectCommand = myComm
                        myDA.Fill(ADT_Table)
                        myComm = Nothing
                    End If
                    myConn.Close()
                Catch ex As SqlException
                    ' The text shown is looked up by the SQL Server error number. A blank lookup
                    ' falls back to the general message. After the error the method returns
                    ' whatever ADT_Table holds.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabase, ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        Windows.Forms.MessageBox.Show("TradeNet Message - " & _
                                            "Database SQL General Error.  Error has been logged.", "Load Permit TradeNet Message")
                    Else
                        Windows.Forms.MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load Permit TradeNet Message")
                    End If

                    ' Event logging happens only for administrators. ErrorDatabase logging happens
                    ' for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch oEx As Exception

                    ' Errors that are not SqlException reach the caller with no message box and no
                    ' logging.
                    Throw oEx
                Finally
                    myConn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase, "")
                Dim myConn As New SQLiteConnection(strConnString)
                Dim myComm As New SQLiteCommand
                Dim myDA As New SQLiteDataAdapter(myComm)
                Dim myDT As New DataTable
                Try
                    myConn.Open()

                    With myComm
                        .Connection = myConn
                        .CommandTimeout = 120
                        ' This mirrors the SQL Server query without the NOLOCK hints, which SQLite
                        ' does not accept.
                        .CommandText = "SELECT MAX(Date_Received) AS Date_Received FROM ttec_ted_tradenet_message"
                        .CommandText += " WHERE CR_NUMBER = @CR_Number AND Message_Status = 'R'"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    End With
                    myDA.Fill(myDT)

                    If myDT.Rows.Count > 0 Then
                        strLastDateReceived = myDT.Rows(0).Item(0).ToString
                    End If

                    If strLastDateReceived.ToString = "" Then
                        ADT_Table = New DataTable
                        Return ADT_Table
                    Else

                        dteLastDateReceived = CDate(strLastDateReceived)

                        dteDateReceivedFrom = New DateTime(dteLastDateReceived.Year, dteLastDateReceived.Month, dteLastDateReceived.Day, 0, 0, 0)
                        dteDateReceivedTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                        dteLastDateReceived = dteDateReceivedFrom

                        myComm = New SQLiteCommand
                        With myComm
                            .Connection = myConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                            .CommandText += "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                            .CommandText += "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                            .CommandText += "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                            ' SQLite joins strings with || instead of +, because + there is
                            ' numeric addition. A NULL part still makes the whole name NULL.
                            .CommandText += "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                            .CommandText += "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                            .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A "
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
                            .CommandText += "WHERE (A.CR_Number = @CR_Number AND A.Message_Status = @Message_Status "
                            If strDateParam = "Permit Received From" Then
                                .CommandText += "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText += "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Status", "R")
                            .Parameters.AddWithValue("@Date_From", dteDateReceivedFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateReceivedTo)
                        End With
                        myDA.SelectCommand = myComm
                        myDA.Fill(ADT_Table)
                        myConn.Close()
                        myComm = Nothing
                    End If
                Catch ex As SQLiteException
                    ' Only the provider's own message is shown here. There is no lookup by error
                    ' number as in the SQL Server branch.
                    Windows.Forms.MessageBox.Show("TradeNet Message - " & _
                                               ex.Message, "Load Permit TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch oEx As Exception

                    Throw oEx
                Finally
                    myConn.Close()
                End Try

            ' An unrecognised database type shows a message and returns the empty table created
            ' above.
            Case Else
                Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
        Return ADT_Table
    End Function

End Class
