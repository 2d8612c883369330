Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports TradEConnectDC
Imports CalnoRix.Utilities

Imports QuareVel.Shared

Partial Public Class TradeNetMessageDC
    Inherits System.MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.ITradeNetMessage


#Region "Load InTray listing of permits"
    ''' <summary>
    ''' Returns rows from TTEC_TED_TRADENET_MESSAGE for one CR number with detail columns from
    ''' the joined tables. strMessageType picks one of the fixed queries below. strDateParam
    ''' picks whether the date range applies to the received date or the permit approval date.
    ''' The range covers whole days, and both ends are included. A table passed in ADT_Table is
    ''' thrown away and replaced. The returned table and the ByRef argument are the same new
    ''' object. An unknown message type or database type gives an empty table with no columns.
    ''' After a database error the table is returned as it stands once the error has been shown
    ''' and logged.
    ''' </summary>
    Public Function LoadInTrayPermitRecords(ByVal strCRNumber As String, ByVal strMessageType As String, ByVal strDateParam As String, _
                                    ByVal dteDateFrom As Date, ByVal dteDateTo As Date, _
                                    Optional ByRef ADT_Table As DataTable = Nothing) As DataTable

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' A fresh table is made on every call, so rows from an earlier call never carry over.
        ' Fill adds the columns of whichever query runs, so the column set depends on
        ' strMessageType.
        ADT_Table = New DataTable

        'Database - MSSQL
        If strDatabaseType = "SQLEXPRESS" Then
            Dim mstrConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim mcnDBConnection As New SqlConnection(mstrConString)
            Dim mcmdCommand As New SqlCommand
            ' The adapter holds this same command object as its select command. The
            ' connection, text and parameters set on it in the cases below are what Fill uses,
            ' even though they are set after the adapter is built.
            Dim madpAdapter As New SqlDataAdapter(mcmdCommand)

            Try
                'load date from as 00:00 hour and date to as 23:59 hour
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' Dates are widened to whole days. For example, From at 14:30 becomes that day
                ' at 00:00:00, and To at 09:15 becomes its day at 23:59:59. If From and To are
                ' the same day, the range covers that one day. The parameters are ByVal, so
                ' the caller's values are not changed.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                ' The connection is opened before Fill. Fill then leaves it open, so the
                ' explicit Close after Fill is what releases it on the normal path.
                mcnDBConnection.Open()

                Select Case strMessageType
                    Case "View All Permits/Reply Status"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            ' In SqlCommand a timeout of 0 means no limit. This all-types
                            ' query, with thirteen joins, may run as long as it needs, while
                            ' the single-type cases stop after 120 seconds.
                            .CommandTimeout = 0
                            ' Update codes become readable labels. Any other code, or no
                            ' update row at all, gives an empty string rather than NULL. There
                            ' is no space before WHEN at the next fragment, but the closing
                            ' quote of 'Amendment' separates the tokens.
                            .CommandText = _
                                 "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                            .CommandText = .CommandText & _
                                 "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                            .CommandText = .CommandText & _
                                 "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                            .CommandText = .CommandText & _
                                 "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                            ' Document_Status 'A' becomes 'Approved' and 'R' becomes
                            ' 'Rejected'. Anything else, including NULL, becomes ''. The CASE
                            ' on C.TYPE gives '' instead of NULL when no importer row matched.
                            ' With '+' on SQL Server, a NULL in any of the three supplier name
                            ' parts makes the whole Supplier_Manufacturer_Name NULL under the
                            ' default CONCAT_NULL_YIELDS_NULL setting.
                            .CommandText = .CommandText & _
                                 "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, " & _
                                 "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                            ' InVesselFlight joins vessel name and transport ID with a slash,
                            ' so 'ALPHA' and 'V01' give 'ALPHA/V01'. A NULL in either part
                            ' makes the concatenation NULL. A missing transport row gives ''.
                            .CommandText = .CommandText & _
                                "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, " & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, " & _
                                "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                            ' WITH(NOLOCK) makes SQL Server read without taking shared locks.
                            ' The list does not wait on open writes, but a row another
                            ' transaction is still writing may appear or be missed.
                            .CommandText = .CommandText & _
                                "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            ' The header join also matches MESSAGE_TYPE, so a header row
                            ' stored under a different message type for the same job is not
                            ' picked up. In that case Declaration_Type and Message_Reference
                            ' come back NULL.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            ' Party C is joined through header B, not message A. When no
                            ' header row matched, the importer name is blank even if a party
                            ' row with TYPE 'IM' exists for the job.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            ' The exporter party D is joined from message A directly, unlike
                            ' importer C, so it does not depend on a header row being present.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            ' E and F read the same transport table, one per direction. More
                            ' than one 'IN' or 'OU' row for a job multiplies the result rows.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            ' The permit join has no sequence filter. A job with two permit
                            ' rows produces two result rows, and DISTINCT removes only rows
                            ' that are identical in every selected column.
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            ' Sequence_Number is compared with the text '1', which restricts
                            ' the invoice join to its first line. Without it, every invoice
                            ' line would add a result row for the job.
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            ' The update join has no sequence filter. A job with several
                            ' update rows appears once per distinct Update_Indicator label.
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            ' Fee rows are joined without a sequence filter. Each fee row with
                            ' a different amount, currency or date adds a result row for the
                            ' job.
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_fee_message J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            ' Item K is limited to sequence '1'. That keeps the HAWB numbers
                            ' to the first item and one row per job.
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_item K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_summary L WITH(NOLOCK) ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                            ' Certificate details M are also limited to sequence '1'.
                            ' Certificate_Type therefore comes from the first certificate line
                            ' only.
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_certificate_details M WITH(NOLOCK) ON A.JOB_NUMBER = M.JOB_NUMBER AND A.CR_NUMBER = M.CR_NUMBER AND A.USER_ID = M.USER_ID AND M.Sequence_Number = '1' "
                            ' This opens a parenthesis that only the date clause below closes.
                            ' Any change to this WHERE text has to keep that pairing.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Status = @Message_Status "

                            ' Only these two values add the date condition. The approval-date
                            ' choice compares G.Permit_Approval_Date, so jobs with no matching
                            ' ttec_ted_permit row are left out, whatever their received date.
                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            ' SqlClient binds these parameters by name, so their order does
                            ' not need to match their order in the text. AddWithValue sends
                            ' strings as nvarchar and the Date values as datetime.
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            ' This case has no Message_Type condition. It lists every message
                            ' type for the CR number whose Message_Status is 'R'.
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' This is the in-payment permit list. There are no exporter or outward
                    ' columns, and Message_Type must be 'IPTPMT'.
                    Case "IPTPMT - In Payment Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            ' 120 seconds, after which SqlClient raises a timeout SqlException
                            ' that goes to the handler below.
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                            .CommandText = .CommandText & _
                                "A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            ' Unlike the all-types case, the message type is fixed by a
                            ' parameter here, so only 'IPTPMT' rows with status 'R' are
                            ' returned.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "IPTPMT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Amendments arrive under message type 'IPTUPT'. The other IPTUPT cases
                    ' below share that type and differ only in the update code they require.
                    Case "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                                "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            ' Only code 'AME' is listed here. IPTUPT rows with other codes,
                            ' such as 'CNL', are not returned by this case.
                            .Parameters.AddWithValue("@Update_Indicator_Code", "AME") 'Amendment only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Full refunds share message type 'IPTUPT' with amendments. They are told
                    ' apart only by update code 'FRF' on the joined update row.
                    Case "IPTUPT/FRF - In Payment Full Refund"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            ' The label here is 'FRF Full Refund', while the all-types case
                            ' shows 'Full Refund' for the same code. The filter below makes
                            ' this label appear on every row.
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'FRF' THEN 'FRF Full Refund' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                                "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                            .CommandText = .CommandText & _
                                "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            ' As in the amendment case, requiring the update code drops jobs
                            ' that have no update row.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            ' This code, together with Message_Type 'IPTUPT', defines the
                            ' full-refund list.
                            .Parameters.AddWithValue("@Update_Indicator_Code", "FRF")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Partial refund (general) is update code 'PRG' on an 'IPTUPT' message.
                    ' The label here is 'Partial Refund General'.
                    Case "IPTUPT/PRG - In Payment Partial Refund General"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund General' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                                "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                            .CommandText = .CommandText & _
                                "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            ' 'PRG' selects general partial refunds only. Specific partial
                            ' refunds are listed by the next case.
                            .Parameters.AddWithValue("@Update_Indicator_Code", "PRG")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Partial refund (specific) is update code 'PRS' on an 'IPTUPT' message,
                    ' labelled 'Partial Refund Specific'.
                    Case "IPTUPT/PRS - In Payment Partial Refund Specific"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                               "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund Specific' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                               "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                            .CommandText = .CommandText & _
                               "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                               "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                            .CommandText = .CommandText & _
                               "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                               "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                               "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            .CommandText = .CommandText & _
                               "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "


                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                        "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            ' 'PRS' selects specific partial refunds only.
                            .Parameters.AddWithValue("@Update_Indicator_Code", "PRS")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Non-payment permits also carry exporter and outward transport columns,
                    ' so parties D and transport F are joined as well as C and E.
                    Case "INPPMT - In Non Payment Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                            .CommandText = .CommandText & _
                                "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                            .CommandText = .CommandText & _
                                "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            ' Only 'INPPMT' rows with status 'R' are returned.
                            .Parameters.AddWithValue("@Message_Type", "INPPMT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Non-payment amendments use message type 'INPUPT' with update code 'AME'.
                    Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                            .CommandText = .CommandText & _
                                "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                            .CommandText = .CommandText & _
                                "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,J.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            ' Requiring I.Update_Indicator_Code drops jobs with no update row.
                            ' The Update_Indicator column is then always 'Amendment'.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "INPUPT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            ' Only 'AME' rows are listed. Other update codes under 'INPUPT'
                            ' are not returned.
                            .Parameters.AddWithValue("@Update_Indicator_Code", "AME") 'Amendment only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' The outward permit list has no invoice join, so there is no
                    ' Supplier_Manufacturer_Name column. Certificate_Type comes from
                    ' certificate details I, first line only.
                    Case "OUTPMT - Outward Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,I.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item H WITH(NOLOCK) ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_certificate_details I WITH(NOLOCK) ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "OUTPMT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    Case "OUTUPT - Outward Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            ' The Update_Indicator CASE reads H here, matching the update join
                            ' below.
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,J.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, "
                            .CommandText = .CommandText & _
                                "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,K.Total_Outer_Pack_Value, "
                            .CommandText = .CommandText & _
                                "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_certificate_details J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            ' Requiring H.Update_Indicator_Code drops jobs with no update row.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "OUTUPT")
                            ' This is added before @Message_Status, unlike the other cases.
                            ' That is harmless because SqlClient matches parameters by name.
                            .Parameters.AddWithValue("@Update_Indicator_Code", "AME") 'Amendment only
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    Case "TNPPMT - Transhipment/Movement Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "I.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item H WITH(NOLOCK) ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary I WITH(NOLOCK) ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            ' Only 'TNPPMT' rows with status 'R' are returned.
                            .Parameters.AddWithValue("@Message_Type", "TNPPMT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120

                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            ' Requiring H.Update_Indicator_Code drops jobs with no update row.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "TNPUPT")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            ' Only 'AME' is listed, so other update codes under 'TNPUPT' are
                            ' not returned.
                            .Parameters.AddWithValue("@Update_Indicator_Code", "AME") 'Amendment only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' The stand-alone certificate list reads Certificate_Type from certificate
                    ' details I, first line only. There is no invoice or update join.
                    Case "COODCI - Stand-alone Certificate of Origin Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,I.Certificate_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,H.InHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,H.OutHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,J.Total_Outer_Pack_Value, "
                            .CommandText = .CommandText & _
                                "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_certificate_details I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            ' Only 'COODCI' rows with status 'R' are returned.
                            .Parameters.AddWithValue("@Message_Type", "COODCI")
                            .Parameters.AddWithValue("@Message_Status", "R") 'Received permit only
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Error messages are read from the message table alone. The empty-string
                    ' columns provide the same column names the permit queries return.
                    ' Document_Status is always the text 'ERRORM'.
                    Case "ERRORM - SollaVio Error Status Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            ' DISTINCT is not needed here because no join can duplicate rows.
                            .CommandText = _
                                "SELECT Job_Number,CR_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'ERRORM' AS Document_Status,"
                            .CommandText = .CommandText & _
                                "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' AS Message_Reference,Permit_Print_Indicator "
                            .CommandText = .CommandText & _
                                "FROM TTEC_TED_TRADENET_MESSAGE AS A WITH(NOLOCK) "
                            ' There is no Message_Status condition, so error messages of any
                            ' status are listed.
                            .CommandText = .CommandText & _
                                "WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type "
                            ' strDateParam is not consulted here. The range always applies to
                            ' Date_Received, because there is no permit table to take an
                            ' approval date from.
                            .CommandText = .CommandText & _
                                "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "ERRORM")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Rejections and cancellation approvals share stored message type
                    ' 'STATUS'. This case keeps those with Document_Status 'R' and labels them
                    ' 'Rejected'.
                    Case "STATUSR - Rejection Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT Job_Number,CR_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Rejected' AS Document_Status,"
                            .CommandText = .CommandText & _
                                "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' AS Message_Reference,Permit_Print_Indicator "
                            .CommandText = .CommandText & _
                                "FROM TTEC_TED_TRADENET_MESSAGE AS A WITH(NOLOCK) "
                            ' This case filters on Document_Status instead of Message_Status,
                            ' so STATUS rows of any message status are included.
                            .CommandText = .CommandText & _
                                "WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type AND Document_Status = @Document_Status "
                            ' As with error messages, the range always applies to
                            ' Date_Received, whatever strDateParam holds.
                            .CommandText = .CommandText & _
                                "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            ' The stored type is 'STATUS', not the 'STATUSR' shown in the case
                            ' label. The R/A split comes only from @Document_Status.
                            .Parameters.AddWithValue("@Message_Type", "STATUS")
                            ' 'R' selects rejections. The next case uses 'A' on the same
                            ' message type.
                            .Parameters.AddWithValue("@Document_Status", "R")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Cancellation approvals are 'STATUS' messages with Document_Status 'A',
                    ' and every row is labelled 'Approved'.
                    Case "STATUSA - Cancellation Approval Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT Job_Number,CR_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Approved' AS Document_Status,"
                            .CommandText = .CommandText & _
                                "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,"
                            .CommandText = .CommandText & _
                                "'' as Message_Reference,Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE AS A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                "WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To) "
                            .CommandText = .CommandText & _
                                "ORDER BY Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "STATUS")
                            ' 'A' selects approvals. Rejections on the same message type are
                            ' listed by the case above.
                            .Parameters.AddWithValue("@Document_Status", "A")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' Fee collection messages take amount, currency and date from
                    ' ttec_ted_fee_message. Exporter and outward columns are empty strings so
                    ' the column names line up with the permit lists.
                    Case "FEEMSG - C.A Fee Collection Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                 "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, "
                            .CommandText = .CommandText & _
                                 "A.Date_Received,I.Fee_Amount,I.Fee_Currency_Code,I.Fee_Date,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                 "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            ' There is no sequence filter on fee rows, so several fee rows for
                            ' one job give several result rows.
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_fee_message I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                            ' The fee list always filters on Date_Received and ignores
                            ' strDateParam.
                            .CommandText = .CommandText & _
                                "AND A.Date_Received >= @Date_From AND A.Date_Received <= @Date_To) ORDER BY A.Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@Message_Type", "FEEMSG")
                            ' Only fee messages with status 'R' are listed.
                            .Parameters.AddWithValue("@Message_Status", "R")
                            .Parameters.AddWithValue("@Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Date_To", dteDateTo)
                        End With

                    ' An unrecognised message type runs no query. The connection is closed and
                    ' the new, column-less table is returned at once.
                    Case Else
                        mcnDBConnection.Close()
                        mcmdCommand = Nothing
                        madpAdapter = Nothing 'Dispose Adapter
                        mcnDBConnection = Nothing 'Dispose Connection

                        Return ADT_Table
                End Select

                ' Fill creates the columns from the query and adds the rows. If the query
                ' matches nothing, the table has columns but no rows.
                madpAdapter.Fill(ADT_Table)
                ' The connection was opened explicitly, so Fill did not close it.
                mcnDBConnection.Close()

                'Release resources
                mcmdCommand = Nothing
                madpAdapter = Nothing 'Dispose Adapter
                mcnDBConnection = Nothing 'Dispose Connection

            Catch objSQLError As System.Data.SqlClient.SqlException
                mcnDBConnection.Close()
                ' Cleared first so that text from an earlier error is never shown for this
                ' one.
                mstrErrorMessage = ""
                ' The message text is looked up by the SqlException error number, for example
                ' a timeout or a login failure. An empty result means no entry was found.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLError.Number.ToString)
                ' If the lookup gave nothing usable, a general message is shown instead. The
                ' error is logged either way.
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("InTrayPermits - Database SQL General Error.  Error has been logged.", "Load InTrayPermits Explorer")
                Else
                    MessageBox.Show("InTrayPermits - " & mstrErrorMessage, "Load InTrayPermits Explorer")
                End If

                'Logs to Utilities Database
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    ' This extra log is written only when the current Windows user is in the
                    ' Administrators role.
                    Call CalnoRixExceptionEvent.LogNoPrompt(objSQLError)
                End If

                ' Every SqlException is written to the error database, whatever the user's
                ' role. The method then goes on to return the table.
                Call TradEConnectDC.ErrorDatabase.LogException(objSQLError)

            Catch objError As Exception
                ' Any exception other than SqlException reaches the caller, and no table is
                ' returned.
                Throw objError
            Finally
                If mcnDBConnection IsNot Nothing Then mcnDBConnection.Close()
            End Try

        ElseIf strDatabaseType = "SQLite" Then
            ' The SQLite branch runs the same set of queries. Any change to a query above must
            ' be repeated here in SQLite syntax.
            Dim mstrConString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim mcnDBConnection As New SQLiteConnection(mstrConString)
            Dim mcmdCommand As New SQLiteCommand
            ' As above, the adapter keeps this command object, so the settings made in the
            ' cases reach Fill.
            Dim madpAdapter As New SQLiteDataAdapter(mcmdCommand)

            Try
                ' Here the connection opens before the dates are widened. Nothing uses the
                ' dates in between, so the order has no effect.
                mcnDBConnection.Open()

                'load date from as 00:00 hour and date to as 23:59 hour
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' Same whole-day widening as the SQL Server branch: From becomes 00:00:00 and
                ' To becomes 23:59:59 of their days.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Select Case strMessageType
                    Case "View All Permits/Reply Status"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            ' This uses the same timeout value as the SQL Server all-types
                            ' case. The other SQLite cases use 120.
                            .CommandTimeout = 0
                            ' SQLite has no WITH(NOLOCK) table hint, so every table reference
                            ' in this branch omits it.
                            .CommandText = _
                                 "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                            .CommandText = .CommandText & _
                                 "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                            .CommandText = .CommandText & _
                                 "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                            .CommandText = .CommandText & _
                                 "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                            ' '||' is used because '+' in SQLite is numeric addition and would
                            ' not join text. A NULL name part still makes the whole supplier
                            ' name NULL.
                            .CommandText = .CommandText & _
                                 "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, " & _
                                 "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                            ' InVesselFlight is built with '||', so 'ALPHA' and 'V01' give
                            ' 'ALPHA/V01'. A NULL part gives NULL, as on SQL Server.
                            .CommandText = .CommandText & _
                                "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, " & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, " & _
                                "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                            .CommandText = .CommandText & _
                                "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A "
                            ' As on SQL Server, the header must match MESSAGE_TYPE as well as
                            ' the job keys.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            ' Importer C goes through header B, so no header row means a blank
                            ' importer.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            ' No sequence filter on permit, so several permit rows per job
                            ' give several rows.
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            ' The text '1' limits the invoice join to its first line.
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            ' Multiple update rows for one job each add a row, since there is
                            ' no sequence filter.
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_fee_message J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_item K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_summary L ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_certificate_details M ON A.JOB_NUMBER = M.JOB_NUMBER AND A.CR_NUMBER = M.CR_NUMBER AND A.USER_ID = M.USER_ID AND M.Sequence_Number = '1' "
                            ' The parenthesis opened here is closed only by the date clause
                            ' below.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Status = @Message_Status "

                            ' As on SQL Server, filtering on G.Permit_Approval_Date drops jobs
                            ' with no permit row.
                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            ' The named SQLite parameters bind by name, so their order does
                            ' not matter.
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            ' There is no message type filter in this case, only status 'R',
                            ' so all message types are listed.
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' The DateTime values are bound using the connection's date
                            ' format. Date_Received must be stored in that same format for >=
                            ' and <= to compare correctly.
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the in-payment permit list, with the same joins and
                    ' aliases as the SQL Server case.
                    Case "IPTPMT - In Payment Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            ' Supplier name parts are joined with '||'.
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                            .CommandText = .CommandText & _
                                "A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            ' Message type, status and date range all have to match.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTPMT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    Case "IPTUPT - In Payment Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                                "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            ' The update code in WHERE drops jobs without an update row, as in
                            ' the SQL Server case.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' Only 'AME' rows under 'IPTUPT' are returned.
                            .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the full refund list, update code 'FRF' on message type
                    ' 'IPTUPT'.
                    Case "IPTUPT/FRF - In Payment Full Refund"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            ' The label is 'FRF Full Refund', and the filter below makes it
                            ' appear on every row.
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'FRF' THEN 'FRF Full Refund' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                                "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' 'FRF' alone separates full refunds from the other IPTUPT lists.
                            .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "FRF"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the general partial refund list, update code 'PRG'.
                    Case "IPTUPT/PRG - In Payment Partial Refund General"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                               "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund General' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                               "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                               "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                               "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                               "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                               "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            .CommandText = .CommandText & _
                               "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "


                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' 'PRG' selects general partial refunds only.
                            .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "PRG"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the specific partial refund list, update code 'PRS'.
                    Case "IPTUPT/PRS - In Payment Partial Refund Specific"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund Specific' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                            .CommandText = .CommandText & _
                                "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' 'PRS' selects specific partial refunds only.
                            .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "PRS"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the non-payment permit list, with both importer/exporter
                    ' and inward/outward transport.
                    Case "INPPMT - In Non Payment Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                            .CommandText = .CommandText & _
                                "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                            .CommandText = .CommandText & _
                                "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            ' Importer C through header B and exporter D from message A, in
                            ' one statement.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            ' Inward E and outward F joins, one direction each, in one
                            ' statement.
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            ' Only 'INPPMT' rows with status 'R' are returned.
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "INPPMT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the non-payment amendment list, message type 'INPUPT'
                    ' with code 'AME'.
                    Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                            .CommandText = .CommandText & _
                                "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                            .CommandText = .CommandText & _
                                "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,J.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            ' Permit and invoice joins are joined by a line continuation, so
                            ' both go into one statement. The trailing space inside the first
                            ' string keeps the two joins apart.
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID " _
                                & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            ' Requiring the update code drops jobs without an update row.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "INPUPT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' Only 'AME' is listed under 'INPUPT'.
                            .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    Case "OUTPMT - Outward Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,I.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item H ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            ' Certificate details and summary joins are combined by a line
                            ' continuation. The trailing space inside the first string keeps
                            ' them apart.
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_certificate_details I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' " _
                                & "LEFT JOIN ttec_ted_summary J ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            ' Only 'OUTPMT' rows with status 'R' are returned.
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "OUTPMT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    Case "OUTUPT - Outward Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,J.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                            .CommandText = .CommandText & _
                                "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_certificate_details J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                            ' Requiring H.Update_Indicator_Code drops jobs with no update row.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "OUTUPT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' Only 'AME' is listed under 'OUTUPT'.
                            .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    Case "TNPPMT - Transhipment/Movement Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                            ' The outward vessel column and the FROM clause are joined by a
                            ' line continuation. The space after the comma keeps the tokens
                            ' apart.
                            .CommandText = .CommandText & _
                                "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, " _
                                & "I.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item H ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            ' Only 'TNPPMT' rows with status 'R' are returned.
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "TNPPMT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                "I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, " _
                                & "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_update H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            ' Requiring the update code drops jobs with no update row.
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "TNPUPT"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            ' Only 'AME' is listed under 'TNPUPT'.
                            .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the stand-alone certificate list. Certificate_Type comes
                    ' from certificate details I, first line only.
                    Case "COODCI - Stand-alone Certificate of Origin Permit"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,I.Certificate_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,H.InHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,H.OutHAWBHUCRHBL_Number, "
                            .CommandText = .CommandText & _
                                "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,J.Total_Outer_Pack_Value, "
                            .CommandText = .CommandText & _
                                "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_item H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_certificate_details I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_summary J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                            If strDateParam = "Permit Received From" Then
                                .CommandText = .CommandText & _
                                    "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            ElseIf strDateParam = "Permit Approval Date From" Then
                                .CommandText = .CommandText & _
                                    "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                            End If

                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            ' Only 'COODCI' rows with status 'R' are returned.
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "COODCI"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the error message list. It uses one table, any message
                    ' status, and always the received date.
                    Case "ERRORM - SollaVio Error Status Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT Job_Number,CR_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'ERRORM' AS Document_Status,"
                            .CommandText = .CommandText & _
                                "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' AS Message_Reference,Permit_Print_Indicator "
                            .CommandText = .CommandText & _
                                "FROM TTEC_TED_TRADENET_MESSAGE AS A "
                            ' No Message_Status condition, so errors of every status are
                            ' listed.
                            .CommandText = .CommandText & _
                                "WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type "
                            .CommandText = .CommandText & _
                                "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "ERRORM"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the rejection list: stored type 'STATUS' with
                    ' Document_Status 'R'.
                    Case "STATUSR - Rejection Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT Job_Number,CR_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Rejected' AS Document_Status,"
                            .CommandText = .CommandText & _
                                "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference,Permit_Print_Indicator "
                            .CommandText = .CommandText & _
                                "FROM TTEC_TED_TRADENET_MESSAGE AS A "
                            .CommandText = .CommandText & _
                                "WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type AND Document_Status = @Document_Status  "
                            ' There is no space before the ORDER BY fragment that follows. The
                            ' closing parenthesis at the end of this text is what separates
                            ' the two, so it must stay last.
                            .CommandText = .CommandText & _
                                "AND Date_Received >= @Date_From AND Date_Received <= @Date_To)"
                            .CommandText = .CommandText & _
                                "ORDER BY Job_Number DESC"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            ' The stored message type is 'STATUS'. Document_Status decides
                            ' between rejections and approvals.
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "STATUS"))
                            .Parameters.Add(New SQLiteParameter("@Document_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the cancellation approval list: stored type 'STATUS' with
                    ' Document_Status 'A'.
                    Case "STATUSA - Cancellation Approval Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                "SELECT Job_Number,CR_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Approved' AS Document_Status,"
                            .CommandText = .CommandText & _
                                "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference,Permit_Print_Indicator "
                            .CommandText = .CommandText & _
                                "FROM TTEC_TED_TRADENET_MESSAGE AS A "
                            .CommandText = .CommandText & _
                                "WHERE (CR_Number = @CR_Number AND Message_Type = @Message_Type AND Document_Status = @Document_Status "
                            .CommandText = .CommandText & _
                                "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "STATUS"))
                            ' 'A' selects approvals. 'R' on the same type is the rejection
                            ' list.
                            .Parameters.Add(New SQLiteParameter("@Document_Status", "A"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' SQLite form of the fee collection list. Fee columns come from I, and the
                    ' outward and exporter columns are empty strings.
                    Case "FEEMSG - C.A Fee Collection Message"
                        'message received
                        With mcmdCommand
                            .Connection = mcnDBConnection
                            .CommandTimeout = 120
                            .CommandText = _
                                 "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, "
                            .CommandText = .CommandText & _
                                 "A.Date_Received,I.Fee_Amount,I.Fee_Currency_Code,I.Fee_Date,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                            .CommandText = .CommandText & _
                                 "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                            .CommandText = .CommandText & _
                                "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                            ' Fee rows are joined without a sequence filter, so several fee
                            ' rows per job give several result rows.
                            .CommandText = .CommandText & _
                                 "LEFT JOIN ttec_ted_fee_message I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                            .CommandText = .CommandText & _
                                "WHERE (A.CR_Number = @CR_Number AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                            ' The fee list always filters on Date_Received.
                            .CommandText = .CommandText & _
                                "AND A.Date_Received >= @Date_From AND A.Date_Received <= @Date_To) ORDER BY A.Job_Number DESC"
                            .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                            .Parameters.Add(New SQLiteParameter("@Message_Type", "FEEMSG"))
                            .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                            .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                        End With

                    ' An unrecognised message type runs no query, and an empty table with no
                    ' columns is returned.
                    Case Else
                        mcnDBConnection.Close()
                        mcmdCommand = Nothing
                        madpAdapter = Nothing 'Dispose Adapter
                        mcnDBConnection = Nothing 'Dispose Connection

                        Return ADT_Table
                End Select

                ' Fill creates the columns from whichever query ran and adds its rows.
                madpAdapter.Fill(ADT_Table)
                ' The connection was opened explicitly, so it is closed here rather than by
                ' Fill.
                mcnDBConnection.Close()

                'Release resources
                mcmdCommand = Nothing
                madpAdapter = Nothing 'Dispose Adapter
                mcnDBConnection = Nothing 'Dispose Connection

            Catch objSQLError As SQLiteException
                mcnDBConnection.Close()
                ' SQLite errors show the exception text directly. There is no lookup by error
                ' number as in the SQL Server branch.
                MessageBox.Show("InTrayPermits - " & objSQLError.Message, "Load InTrayPermits Explorer")

                'Logs to Utilities Database
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                    ' The extra log is written only for users in the Administrators role.
                    Call CalnoRixExceptionEvent.LogNoPrompt(objSQLError)
                End If

                ' Every SQLiteException goes to the error database, and the method then
                ' returns the table as it stands.
                Call TradEConnectDC.ErrorDatabase.LogException(objSQLError)

            Catch objError As Exception
                ' Exceptions other than SQLiteException reach the caller without a table being
                ' returned.
                Throw objError
            Finally
                If mcnDBConnection IsNot Nothing Then mcnDBConnection.Close()
            End Try
        Else

            ' Only "SQLEXPRESS" and "SQLite" are recognised. For any other value, including an
            ' empty one, the user sees this message and gets back the empty, column-less
            ' table.
            MessageBox.Show("Please check configuration.")
        End If

        'Return DataTable
        Return ADT_Table

    End Function
#End Region
End Class
