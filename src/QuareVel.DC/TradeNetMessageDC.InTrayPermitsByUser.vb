#Region " IMPORTS "

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Constants
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Structures
Imports QuareVel.DC.Classes
Imports QuareVel.DC.Utilities
Imports CalnoRix.Utilities
Imports TradEConnectDC.Utilities
Imports TradEConnectDC

#End Region

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject

#Region " METHODS "

    ''' <summary>
    ''' Lists the messages received for one CR number and user, for the in-tray grid.
    ''' strMessageType picks one fixed query by its exact display text. strDateParam picks
    ''' whether the date range applies to the received date or to the permit approval date, and
    ''' both dates are widened to whole days. The result is a new DataTable, also handed back
    ''' through ADT_Table. It stays empty for an unknown database type, for an unknown message
    ''' type, and after a database error caught here. The class derives from MarshalByRefObject,
    ''' so a caller in another application domain works on this object by reference.
    ''' </summary>
    Public Function LoadInTrayPermitRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDateParam As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, Optional ByRef ADT_Table As DataTable = Nothing) As DataTable Implements ITradeNetMessage.LoadInTrayPermitRecords

        ' Only the exact values "SQLEXPRESS" and "SQLite" select a branch. Any other value
        ' reaches the Case Else at the end, which shows a prompt and returns the empty table.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' A table passed in by the caller is replaced, not filled. The caller's variable ends
        ' up pointing at this new table, which is also the return value. It is created before
        ' any branch runs, so every early exit returns an empty table rather than Nothing.
        ADT_Table = New DataTable()

        ' Both branches hold the same message-type cases with the same joins, filters and
        ' column aliases; keep them in step when either changes. Only the concatenation
        ' operator, the table hints and the parameter class differ between them.
        Select Case strDatabaseType

            Case "SQLEXPRESS"

                Dim CON_TRDPM As SqlClient.SqlConnection
                Dim COM_TRDPM As SqlClient.SqlCommand
                Dim DAT_TRDPM As SqlClient.SqlDataAdapter
                Dim STR_ConnString As String

                ' The connection string is read for the database type found above, so each
                ' branch connects with the string configured for its own engine.
                STR_ConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                CON_TRDPM = New SqlClient.SqlConnection(STR_ConnString)
                COM_TRDPM = New SqlClient.SqlCommand()
                ' The adapter keeps a reference to this command object. The text and
                ' parameters set later inside the cases are therefore what Fill runs, even
                ' though the adapter was built first.
                DAT_TRDPM = New SqlClient.SqlDataAdapter(COM_TRDPM)

                Try

                    ' The two dates are ByVal copies, so reassigning them here does not change
                    ' the caller's values. From is cut back to midnight so the whole first day
                    ' is included. Example: a From of 14:30 on a day becomes 00:00:00 on that
                    ' day.
                    dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                    ' To is moved to the last whole second of its day so that later messages
                    ' that day still pass the <= test. Example: a To of 09:15 becomes 23:59:59
                    ' on the same day. If From falls on a later day than To, no row can match
                    ' and the table comes back empty.
                    dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                    ' The connection is opened by hand before Fill. A DataAdapter leaves an
                    ' already open connection open, so it must also be closed by hand after
                    ' Fill and on the unknown-type exit.
                    CON_TRDPM.Open()

                    ' Each case string must match the caller's display text character for
                    ' character, including the code prefix, spaces, slashes and brackets. A
                    ' string that matches no case falls through to Case Else, runs no query
                    ' and returns an empty table.
                    Select Case strMessageType

                        ' This case has no Message_Type filter. It lists every message of the
                        ' CR number and user whose Message_Status is 'R', whatever its type.
                        ' For that reason it joins every detail table any single case uses,
                        ' and it has the widest column set of all the cases.
                        Case "View All Permits/Reply Status"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                ' A CommandTimeout of 0 lets SqlClient wait without limit.
                                ' This wide query is the only one here not capped at 120
                                ' seconds.
                                .CommandTimeout = 0
                                ' No space is needed between the closing quote of 'Amendment'
                                ' and the following WHEN, because the quote ends the token.
                                ' The CASE turns each known update code into a display label.
                                ' Unknown codes, and jobs with no update row, give ''.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                                ' Document_Status is replaced by a label: 'A' shows as
                                ' Approved and 'R' as Rejected. Any other value, including
                                ' NULL, shows as ''.
                                .CommandText = .CommandText & "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, "
                                ' The join already limits C to type 'IM', so this CASE only
                                ' turns a missing importer row into '' instead of NULL. With
                                ' '+' under SQL Server's default settings, the supplier name
                                ' is NULL whenever any of its three parts is NULL.
                                .CommandText = .CommandText & "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                                .CommandText = .CommandText & "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, "
                                ' The vessel and transport id are joined with a slash.
                                ' Example: 'VSL' and '123' give 'VSL/123'. If the inbound row
                                ' exists but either part is NULL, the result is NULL. It is ''
                                ' only when no inbound transport row matched.
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                                ' WITH(NOLOCK) reads without taking shared locks, so the list
                                ' does not wait on rows being written. It can also return rows
                                ' from transactions that have not yet committed.
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                ' The header must also share A's message type, so a header the
                                ' same job holds under another message type is not picked up.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                ' The importer is keyed through the header's columns, not A's.
                                ' When no header row matched, those columns are NULL, and no
                                ' importer is shown even if a party row exists for the job.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                ' The exporter is keyed directly on A, so unlike the importer
                                ' it does not depend on a header match.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                ' E and F are the same transport table, split by direction:
                                ' 'IN' for inbound and 'OU' for outbound. A job can therefore
                                ' show one of each on a row. Several rows in one direction
                                ' give several result rows.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                ' The permit is joined on job, CR number and user only. A job
                                ' with more than one permit row gives more than one result
                                ' row.
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                ' Invoice, item and certificate rows are limited to
                                ' Sequence_Number '1'. A job with many lines still contributes
                                ' a single row from each of those tables.
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                ' Update rows have no sequence limit. Every update row of a
                                ' job produces its own result row, and DISTINCT merges only
                                ' rows whose selected values all match.
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                ' Fee rows have no limit either. A job with several fee
                                ' messages gives one row per fee unless every selected value
                                ' is the same.
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary L WITH(NOLOCK) ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details M WITH(NOLOCK) ON A.JOB_NUMBER = M.JOB_NUMBER AND A.CR_NUMBER = M.CR_NUMBER AND A.USER_ID = M.USER_ID AND M.Sequence_Number = '1' "
                                ' The parenthesis opened here is closed only inside the date
                                ' clause appended next. The status 'R' is bound as a fixed
                                ' value, not taken from the caller.
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Status = @Message_Status "

                                ' strDateParam must be one of these two exact strings. The
                                ' ORDER BY is added in the same append as the date clause.
                                If strDateParam = "Permit Received From" Then
                                    ' Both ends of the range are inclusive, which is why To
                                    ' was moved to 23:59:59. With DISTINCT, SQL Server
                                    ' requires ORDER BY items to appear in the select list,
                                    ' and A.Job_Number does.
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    ' A condition on G in the WHERE clause drops every job
                                    ' that has no permit row, because NULL never passes a
                                    ' comparison. For this filter the permit LEFT JOIN
                                    ' therefore acts like an inner join.
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                ' Parameters are matched by name, so the order of these calls
                                ' does not matter. AddWithValue infers the type from the
                                ' value: strings go as nvarchar and the Dates as datetime. A
                                ' value of Nothing is not sent as NULL. SQL Server then
                                ' reports the parameter as not supplied, and the SqlException
                                ' handler below runs.
                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Status", "R")
                                ' Both date parameters are bound in every case because either
                                ' date clause names both of them.
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With


                        ' Inbound payment permits, filtered on Message_Type 'IPTPMT' as well
                        ' as status 'R'. Only inbound columns are selected. There is no
                        ' exporter or outbound transport join, so those columns are absent
                        ' from the result.
                        Case "IPTPMT - In Payment Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                ' Capped at 120 seconds. A slower query ends in a timeout
                                ' SqlException, which goes to the handler below.
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "IPTPMT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With


                        ' Amendment updates of inbound payment permits: Message_Type 'IPTUPT'
                        ' with update code 'AME'.
                        Case "IPTUPT - In Payment Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' The WHERE clause forces the update code to 'AME', so for
                                ' every returned row this CASE yields 'Amendment' and the ELSE
                                ' never applies.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                ' Only update code 'AME' is selected by this case.
                                .Parameters.AddWithValue("@Update_Indicator_Code", "AME")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With


                        ' Full-refund updates share Message_Type 'IPTUPT' with the amendment
                        ' case. The only thing that tells them apart is update code 'FRF'.
                        Case "IPTUPT/FRF - In Payment Full Refund"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' The label here is 'FRF Full Refund', while the View All case
                                ' shows 'Full Refund' for the same code. Anything that matches
                                ' on label text must allow for both.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'FRF' THEN 'FRF Full Refund' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                ' Jobs with no 'FRF' update row are excluded, because the code
                                ' is tested in the WHERE clause rather than in the join.
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "FRF")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        ' Partial general refunds: 'IPTUPT' with update code 'PRG'.
                        Case "IPTUPT/PRG - In Payment Partial Refund General"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' The label 'Partial Refund General' differs from 'Partial
                                ' Refund (General)' in the View All case, although both come
                                ' from code 'PRG'.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund General' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "PRG")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        ' Partial specific refunds: 'IPTUPT' with update code 'PRS'. The label
                        ' 'Partial Refund Specific' differs from 'Partial Refund (Specific)'
                        ' in the View All case.
                        Case "IPTUPT/PRS - In Payment Partial Refund Specific"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund Specific' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                ' The joins in this query carry no NOLOCK hint, so they take
                                ' shared locks and can wait on writers. Only the message table
                                ' A reads without locks here.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "PRS")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        Case "INPPMT - In Non Payment Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' "
                                ' D and F are joined without the NOLOCK hint that the other
                                ' tables in this query carry.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "INPPMT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        ' Amendment updates of inbound non-payment permits: 'INPUPT' with
                        ' update code 'AME'. Jobs without an 'AME' update row are not listed.
                        Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' With the code fixed by the WHERE clause, the
                                ' Update_Indicator column is always 'Amendment' for the rows
                                ' returned.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,J.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If


                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "INPUPT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "AME")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With


                        Case "OUTPMT - Outward Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,I.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item H WITH(NOLOCK) ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details I WITH(NOLOCK) ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "OUTPMT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With


                        Case "OUTUPT - Outward Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,J.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,K.Total_Outer_Pack_Value, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "OUTUPT")
                                ' Bound before Message_Status, unlike the other cases. Binding
                                ' is by name, so the order has no effect.
                                .Parameters.AddWithValue("@Update_Indicator_Code", "AME")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With


                        Case "TNPPMT - Transhipment/Movement Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "I.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item H WITH(NOLOCK) ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary I WITH(NOLOCK) ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "


                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "TNPPMT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "TNPUPT")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "AME")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        Case "COODCI - Stand-alone Certificate of Origin Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,I.Certificate_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,H.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,H.OutHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,J.Total_Outer_Pack_Value, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J WITH(NOLOCK) ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "COODCI")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        ' Error status messages are read straight from the message table, with
                        ' no joins and no DISTINCT, so each message gives one row. There is no
                        ' Message_Status filter: every 'ERRORM' message of the CR number and
                        ' user in the range is listed.
                        Case "ERRORM - SollaVio Error Status Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' Constant columns give these rows the same names the permit
                                ' queries produce. Document_Status is the text 'ERRORM' on
                                ' every row. Columns such as Permit_Approval_Date are not
                                ' produced at all.
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'ERRORM' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' AS Message_Reference,Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WITH(NOLOCK) "
                                .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type "
                                ' strDateParam is ignored here: the range always applies to
                                ' Date_Received, and this string closes its own parenthesis.
                                .CommandText = .CommandText & "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "ERRORM")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        ' Rejections are stored with Message_Type 'STATUS', not 'STATUSR'.
                        ' They are the STATUS rows whose Document_Status is 'R'. No
                        ' Message_Status filter applies.
                        Case "STATUSR - Rejection Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' The output Document_Status is the fixed label 'Rejected',
                                ' matching the 'R' the WHERE clause selects.
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Rejected' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' AS Message_Reference,Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WITH(NOLOCK) "
                                .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status "
                                .CommandText = .CommandText & "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                ' The same Message_Type value is bound in the approval case
                                ' below. Only the Document_Status parameter separates the two
                                ' lists.
                                .Parameters.AddWithValue("@Message_Type", "STATUS")
                                .Parameters.AddWithValue("@Document_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)
                            End With


                        ' Approvals share Message_Type 'STATUS' with rejections and are picked
                        ' by Document_Status 'A'. As in the rejection case, strDateParam is
                        ' ignored and Date_Received is always used.
                        Case "STATUSA - Cancellation Approval Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' The output label is fixed to 'Approved' for every row
                                ' returned.
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Approved' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference,Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "STATUS")
                                .Parameters.AddWithValue("@Document_Status", "A")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)
                            End With


                        ' Fee collection messages: 'FEEMSG' with status 'R'. Amount, currency
                        ' and fee date come from the fee table. A job with several fee rows
                        ' gives several result rows. Exporter and outbound columns are
                        ' constant blanks.
                        Case "FEEMSG - C.A Fee Collection Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, "
                                .CommandText = .CommandText & "A.Date_Received,I.Fee_Amount,I.Fee_Currency_Code,I.Fee_Date,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                ' This case always filters on Date_Received, whatever
                                ' strDateParam says, and closes its own parenthesis.
                                .CommandText = .CommandText & "AND A.Date_Received >= @Date_From AND A.Date_Received <= @Date_To) ORDER BY A.Job_Number DESC"

                                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                                .Parameters.AddWithValue("@User_ID", strUserID)
                                .Parameters.AddWithValue("@Message_Type", "FEEMSG")
                                .Parameters.AddWithValue("@Message_Status", "R")
                                .Parameters.AddWithValue("@Date_From", dteDateFrom)
                                .Parameters.AddWithValue("@Date_To", dteDateTo)

                            End With

                        ' No query runs for an unknown message type. The connection opened
                        ' above is closed here, and the empty table is returned at once.
                        Case Else

                            CON_TRDPM.Close()

                            COM_TRDPM = Nothing
                            DAT_TRDPM = Nothing
                            CON_TRDPM = Nothing

                            Return ADT_Table

                    End Select

                    ' Fill adds the result rows to ADT_Table and takes its columns from the
                    ' query aliases. The table's columns therefore differ from one message
                    ' type to another.
                    DAT_TRDPM.Fill(ADT_Table)

                    ' Fill left the connection open because it was already open when Fill
                    ' began.
                    CON_TRDPM.Close()

                    COM_TRDPM = Nothing
                    DAT_TRDPM = Nothing
                    CON_TRDPM = Nothing

                Catch SQL_ERROR As SqlClient.SqlException

                    Me.mstrErrorMessage = ""
                    ' The SqlException number is passed as text to
                    ' CalnoRixError.GetXMLMessage. When the text it returns is blank, the
                    ' general message is shown instead.
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Convert.ToString(SQL_ERROR.Number))
                    If Len(Me.mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("InTrayPermits - Database SQL General Error.  Error has been logged.", "Load InTrayPermits Explorer")
                    Else
                        MessageBox.Show("InTrayPermits - " & Me.mstrErrorMessage, "Load InTrayPermits Explorer")
                    End If

                    ' Only users in the local Administrators role also get the LogNoPrompt
                    ' record. The ErrorDatabase entry below is written for everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQL_ERROR)
                    End If

                    ' After logging, control reaches the final Return. The caller receives a
                    ' table, empty or holding rows filled before the error, and no exception
                    ' is raised for SQL errors.
                    ErrorDatabase.LogException(SQL_ERROR)

                Catch ERR As Exception

                    ' Any exception other than SqlException leaves the method, and the caller
                    ' must handle it.
                    Throw ERR

                Finally

                    If CON_TRDPM IsNot Nothing Then
                        CON_TRDPM.Close()
                    End If

                End Try

            ' Same cases, filters and column aliases as the SQL Server branch. Strings are
            ' joined with '||' instead of '+', and there are no NOLOCK hints, because SQLite
            ' does not accept that syntax.
            Case "SQLite"

                Dim CON_TRDPM As SQLite.SQLiteConnection
                Dim COM_TRDPM As SQLite.SQLiteCommand
                Dim DAT_TRDPM As SQLite.SQLiteDataAdapter
                Dim STR_ConnString As String

                STR_ConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                CON_TRDPM = New SQLite.SQLiteConnection(STR_ConnString)
                COM_TRDPM = New SQLite.SQLiteCommand()
                ' As in the SQL Server branch, the adapter holds the command object, so the
                ' text and parameters set in the cases are what Fill runs.
                DAT_TRDPM = New SQLite.SQLiteDataAdapter(COM_TRDPM)

                Try

                    ' Here the connection is opened before the dates are adjusted. The order
                    ' does not matter, because the dates are only used as parameter values.
                    CON_TRDPM.Open()

                    ' From goes to 00:00:00 and To to 23:59:59 of their days, exactly as in
                    ' the SQL Server branch, so both engines cover the same whole days.
                    dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                    dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                    ' The case strings must stay identical to the SQL Server branch; an
                    ' unmatched string again ends in Case Else with an empty table.
                    Select Case strMessageType

                        Case "View All Permits/Reply Status"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                ' 0 here as in the SQL Server View All case; every other
                                ' SQLite case uses 120.
                                .CommandTimeout = 0
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                                .CommandText = .CommandText & "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received,M.Certificate_Type,J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, "
                                ' '||' gives NULL when any operand is NULL, so a missing name
                                ' part blanks the whole supplier name, as '+' does on SQL
                                ' Server.
                                .CommandText = .CommandText & "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                                .CommandText = .CommandText & "K.OutHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  "
                                ' No lock hints are used in this branch; a SQLite read takes
                                ' the database's own locking.
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary L ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details M ON A.JOB_NUMBER = M.JOB_NUMBER AND A.CR_NUMBER = M.CR_NUMBER AND A.USER_ID = M.USER_ID AND M.Sequence_Number = '1' "
                                ' As in the other branch, the parenthesis opened here is
                                ' closed only by the date clause appended next.
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                ' SQLiteParameter also binds by name. The Date values are
                                ' converted by the provider, so the range compares correctly
                                ' only if Date_Received is stored in the same date form.
                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' Inbound payment permits ('IPTPMT'), with the same joins and columns
                        ' as the SQL Server case.
                        Case "IPTPMT - In Payment Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "IPTPMT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With


                        ' Amendment updates of inbound payment permits ('IPTUPT', code 'AME').
                        ' The code test in the WHERE clause drops jobs with no 'AME' update
                        ' row.
                        Case "IPTUPT - In Payment Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' For returned rows this CASE always gives 'Amendment', since
                                ' the WHERE clause fixes the code.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "IPTUPT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' Full refunds ('IPTUPT', code 'FRF'). The label 'FRF Full Refund'
                        ' matches the SQL Server case, not the View All wording.
                        Case "IPTUPT/FRF - In Payment Full Refund"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'FRF' THEN 'FRF Full Refund' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "IPTUPT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator_Code", "FRF"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With


                        ' Partial general refunds ('IPTUPT', code 'PRG').
                        Case "IPTUPT/PRG - In Payment Partial Refund General"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund General' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "IPTUPT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator_Code", "PRG"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' Partial specific refunds ('IPTUPT', code 'PRS').
                        Case "IPTUPT/PRS - In Payment Partial Refund Specific"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund Specific' ELSE '' END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "IPTUPT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator_Code", "PRS"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' Inbound non-payment permits ('INPPMT'), including exporter and
                        ' outbound transport columns.
                        Case "INPPMT - In Non Payment Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                ' Two joins share one string here. Each join must keep its
                                ' leading LEFT JOIN and trailing space when the string is
                                ' split or edited.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "INPPMT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' Amendment updates of inbound non-payment permits ('INPUPT', code
                        ' 'AME').
                        Case "INPUPT - In Non Payment Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,J.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,J.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "INPUPT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        Case "OUTPMT - Outward Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,I.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                ' LEFT ends this string and JOIN starts the next one, so the
                                ' trailing space after "left" must stay. SQL keywords are not
                                ' case-sensitive, so the lower case has no effect.
                                .CommandText = .CommandText & "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A left "
                                .CommandText = .CommandText & "JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item H ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J ON  A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "OUTPMT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' Amendment updates of outward permits ('OUTUPT', code 'AME'), with
                        ' update H, item I, certificate J and summary K.
                        Case "OUTUPT - Outward Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                ' The update code is read from H here, the same letter the
                                ' WHERE clause tests.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,J.Certificate_Type,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "K.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left "
                                .CommandText = .CommandText & "JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID AND J.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary K ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "OUTUPT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' Transhipment or movement permits ('TNPPMT'), with the summary table
                        ' as I.
                        Case "TNPPMT - Transhipment/Movement Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "H.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "I.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left "
                                .CommandText = .CommandText & "JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item H ON  A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "TNPPMT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        Case "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN H.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "I.InHAWBHUCRHBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "I.OutHAWBHUCRHBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "J.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left "
                                .CommandText = .CommandText & "JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND H.Update_Indicator_Code = @Update_Indicator_Code "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "TNPUPT"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        Case "COODCI - Stand-alone Certificate of Origin Permit"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,I.Certificate_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,H.InHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,H.OutHAWBHUCRHBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,J.Total_Outer_Pack_Value, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator  FROM TTEC_TED_TRADENET_MESSAGE A left "
                                .CommandText = .CommandText & "JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_item H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_certificate_details I ON  A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID AND I.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "

                                If strDateParam = "Permit Received From" Then
                                    .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                ElseIf strDateParam = "Permit Approval Date From" Then
                                    .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number DESC"
                                End If

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "COODCI"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With


                        ' Error status messages, one row per message with no joins. Neither
                        ' Message_Status nor strDateParam affects this list.
                        Case "ERRORM - SollaVio Error Status Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'ERRORM' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' AS Message_Reference,Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A "
                                .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type "
                                .CommandText = .CommandText & "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "ERRORM"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))
                            End With

                        ' Rejections are the 'STATUS' rows with Document_Status 'R', labelled
                        ' 'Rejected'. The range always applies to Date_Received.
                        Case "STATUSR - Rejection Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Rejected' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference,Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A "
                                .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status "
                                .CommandText = .CommandText & "AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "STATUS"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Document_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))
                            End With


                        ' Approvals are the 'STATUS' rows with Document_Status 'A', labelled
                        ' 'Approved'.
                        Case "STATUSA - Cancellation Approval Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Approved' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference,Permit_Print_Indicator "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "STATUS"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Document_Status", "A"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))
                            End With


                        ' Fee collection messages ('FEEMSG', status 'R'). The range always
                        ' applies to Date_Received, and several fee rows per job give several
                        ' result rows.
                        Case "FEEMSG - C.A Fee Collection Message"

                            With COM_TRDPM
                                .Connection = CON_TRDPM
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, "
                                .CommandText = .CommandText & "A.Date_Received,I.Fee_Amount,I.Fee_Currency_Code,I.Fee_Date,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND A.Date_Received >= @Date_From AND A.Date_Received <= @Date_To) ORDER BY A.Job_Number DESC"

                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", "FEEMSG"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                            End With

                        ' An unknown message type closes the open connection and returns the
                        ' empty table without running a query.
                        Case Else

                            CON_TRDPM.Close()

                            COM_TRDPM = Nothing
                            DAT_TRDPM = Nothing
                            CON_TRDPM = Nothing

                            Return ADT_Table

                    End Select

                    ' The columns come from the aliases of whichever case ran, the same names
                    ' the SQL Server branch produces.
                    DAT_TRDPM.Fill(ADT_Table)

                    ' Closed by hand, because Fill leaves an already open connection open.
                    CON_TRDPM.Close()

                    COM_TRDPM = Nothing
                    DAT_TRDPM = Nothing
                    CON_TRDPM = Nothing

                Catch SQL_ERROR As SQLite.SQLiteException

                    ' SQLite errors show the provider's own message text. There is no lookup
                    ' by error number as in the SQL Server branch.
                    MessageBox.Show("InTrayPermits - " & SQL_ERROR.Message, "Load InTrayPermits Explorer")

                    ' As in the SQL Server branch, only members of the local Administrators
                    ' role get the extra LogNoPrompt record.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQL_ERROR)
                    End If

                    ' Every SQLite error is written to ErrorDatabase, and the method then
                    ' returns the table as it stands.
                    ErrorDatabase.LogException(SQL_ERROR)

                Catch ERR As Exception

                    ' Any exception other than SQLiteException leaves the method, and the
                    ' caller must handle it.
                    Throw ERR

                Finally

                    If CON_TRDPM IsNot Nothing Then
                        CON_TRDPM.Close()
                    End If

                End Try

            ' For an unrecognised database type, no connection is made. The user sees a
            ' prompt, and the empty table from the start is returned.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' Every path that does not throw returns here or at a Case Else return, always with
        ' the table created at the start, which ADT_Table also points to.
        Return ADT_Table

    End Function

#End Region

End Class
