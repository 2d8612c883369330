Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports TradEConnectShared.ReportsFunction
Imports TradEConnectDC
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports System.Data.SQLite
Imports System.Data
Imports CalnoRix.Utilities.CalnoRixRegReader

Partial Public Class frmDeletion
    Inherits Form

    ''' <summary>
    ''' Loads the current user's messages for the company shown in the status strip into a new
    ''' DataTable and binds it through a new BindingSource. One SQL text is chosen per message type,
    ''' in separate SQL Server and SQLite branches. A boolean Select column is added in front for
    ''' tick boxes, and the result and count labels are updated. Any failure while querying or
    ''' binding is shown to the user and logged, and the grid data is not replaced.
    ''' </summary>
    Private Sub LoadInTrayPermitData()
        Dim dtMessages As New DataTable
        ' With the invariant culture, the DefaultView sort applied further down and any later
        ' Select or filter expressions on this table compare text the same way on every machine.
        ' Without it they would follow the user's regional settings.
        dtMessages.Locale = System.Globalization.CultureInfo.InvariantCulture

        With Me.mobjReportSearch
            ' Widens the search range to whole days. The start is cut back to midnight, whatever
            ' time the picker carried. For example, a range picked as 3 March 14:20 to 5 March
            ' 09:00 becomes 3 March 00:00:00 to 5 March 23:59:59. The widened values are written
            ' back into mobjReportSearch, so they stay there after this call.
            .PermitApprovalDateFrom = New Date(mobjReportSearch.PermitApprovalDateFrom.Year, mobjReportSearch.PermitApprovalDateFrom.Month, mobjReportSearch.PermitApprovalDateFrom.Day, 0, 0, 0)
            ' The end moves to 23:59:59 because every query compares with an inclusive <=. A
            ' stored time later than 23:59:59 on the last day, such as 23:59:59.5, still falls
            ' outside the range.
            .PermitApprovalDateTo = New Date(mobjReportSearch.PermitApprovalDateTo.Year, mobjReportSearch.PermitApprovalDateTo.Month, mobjReportSearch.PermitApprovalDateTo.Day, 23, 59, 59)
        End With

        ' Everything below runs inside this Try, including connection opening, SQL building, Fill
        ' and binding. A failure at any of these steps ends in the Catch, and the grid keeps
        ' whatever mbsMessages held before.
        Try

            ' The returned text picks the branch. Only "SQLEXPRESS" and "SQLite" run a query. Any
            ' other value falls to Case Else, and no query runs.
            Dim strDBType As String = getDatabaseType()

            Select Case strDBType
                Case "SQLEXPRESS"
                    ' The same helper builds the connection string for both branches, keyed by the
                    ' database type string.
                    Dim strConnString As String = getConnString(strDBType, "")
                    Dim conSQL As SqlConnection = New SqlConnection(strConnString)
                    Dim cmdsql As SqlCommand = New SqlCommand
                    ' The adapter keeps a reference to cmdsql, not a copy of its text. So the
                    ' CommandText, Connection and Parameters set later in the Select Case are what
                    ' Fill runs.
                    Dim adpsql As SqlDataAdapter = New SqlDataAdapter(cmdsql)
                    ' The connection is opened here, before Fill. DataAdapter.Fill leaves an
                    ' already open connection open, so the explicit Close below is what releases
                    ' it.
                    Try
                    conSQL.Open()

                    ' Trim removes stray spaces around the selected type. The match is against the
                    ' exact texts below, including the long descriptive ones for the refund
                    ' variants. A type that matches no Case leaves the command with no text and no
                    ' connection, so Fill throws and the Catch reports it.
                    Select Case Trim(mobjReportSearch.MessageType)
                        Case "ALL"
                            With cmdsql
                                .Connection = conSQL
                                ' Allows 120 seconds for this query instead of the provider
                                ' default, because this is the widest join in the file.
                                .CommandTimeout = 120
                                ' "ALL" has no Message_Type condition. It returns every message
                                ' for this company and user whose Message_Status is 'R', across
                                ' all types, in one column set. That set is the widest here:
                                ' Update_Indicator, Document_Status and the Fee columns as well as
                                ' the party and transport columns.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                                ' Document_Status is decoded only for 'A' and 'R'; any other
                                ' stored code shows as an empty string. Under SQL Server's default
                                ' settings, string + NULL gives NULL. So if any of the three
                                ' Supplier_Manufacturer_Name parts is NULL, the joined name is
                                ' NULL rather than a partial name.
                                .CommandText = .CommandText & "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received, J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                ' Every detail table is matched on Job_Number, CR_Number and
                                ' User_ID. The header B is also matched on Message_Type. The
                                ' importer party C is joined through B, so a message with no
                                ' matching header row never shows an importer. The exporter D and
                                ' the transports E and F are joined straight to A. All joins are
                                ' LEFT JOINs, so a message with no detail rows still appears, with
                                ' NULLs or empty strings in those columns.
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                ' The CR number, user and status conditions, with the date range
                                ' on the next line, form one bracketed condition on the message
                                ' table A.
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Status = @Message_Status "
                                ' For "ALL" the range is checked against Date_Received, the date
                                ' the message arrived. The filter is named PermitApprovalDate, but
                                ' it is not compared to the approval date here. mstrSortDirection
                                ' is placed into the SQL text, not passed as a parameter. It must
                                ' hold only a sort keyword such as ASC or DESC, or be empty, which
                                ' gives ascending order.
                                .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                ' The company filter is the text currently shown in the status
                                ' strip, not a value from mobjReportSearch. If that label is
                                ' empty, only rows whose CR_Number is an empty string match.
                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                ' AddWithValue takes the parameter type from the value, so both
                                ' bounds are sent as date and time values and not as formatted
                                ' text.
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Inbound permit messages. Unlike "ALL", this query filters on the
                        ' permit's approval date. It selects no Update_Indicator, Document_Status
                        ' or Fee columns.
                        Case "IPTPMT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                ' Exporter and the two outbound columns are returned as
                                ' empty-string constants, so the grid gets the same column names
                                ' as the wider queries even though D and F are not joined here.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                ' The approval-date test on the left-joined permit G sits in
                                ' WHERE. A message with no permit row has a NULL
                                ' Permit_Approval_Date, so it fails the comparison and is not
                                ' listed, despite the LEFT JOIN.
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "IPTPMT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Inbound update messages limited to update code 'AME'.
                        Case "IPTUPT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                ' Requiring I.Update_Indicator_Code in WHERE drops messages with
                                ' no update row. It also means the CASE in the select list always
                                ' yields 'Amendment' for the rows that remain.
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "AME")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' The Case label is the full descriptive text offered for selection, not a
                        ' bare code. The Message_Type sent to the database is still "IPTUPT"; the
                        ' refund kind is carried by the update code parameter.
                        Case "IPTUPT/FRF - In Payment Full Refund"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                ' The label here reads 'FRF Full Refund', while "ALL" shows the
                                ' same code as 'Full Refund'. Both texts can appear in the grid,
                                ' depending on which type was chosen.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'FRF' THEN 'FRF Full Refund' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "FRF")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With
                        ' Same shape as the FRF query, selecting update code 'PRG'. The label
                        ' reads 'PRG Partial Refund General', while "ALL" shows 'Partial Refund
                        ' (General)'.
                        Case "IPTUPT/PRG - In Payment Partial Refund General"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRG' THEN 'PRG Partial Refund General' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "PRG")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Same shape as the FRF query, selecting update code 'PRS'. The label
                        ' reads 'PRS Partial Refund Specific', while "ALL" shows 'Partial Refund
                        ' (Specific)'.
                        Case "IPTUPT/PRS - In Payment Partial Refund Specific"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRS' THEN 'PRS Partial Refund Specific' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "IPTUPT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "PRS")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' This permit type joins both parties and both transport directions, so
                        ' Exporter and the outbound columns carry real values here instead of
                        ' constants.
                        Case "INPPMT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "INPPMT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Same joins as INPPMT plus the update table, limited to code 'AME'.
                        ' CommandTimeout is not set on this path, so SqlCommand's default of 30
                        ' seconds applies.
                        Case "INPUPT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "INPUPT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Update_Indicator_Code", "AME")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' This query has no invoice join and no Supplier_Manufacturer_Name column,
                        ' so the grid gets no supplier column for this type.
                        Case "OUTPMT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "OUTPMT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Joins the update table only to label 'AME' rows as 'Amendment'.
                        ' CommandTimeout is not set here, so the 30-second default applies.
                        Case "OUTUPT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                ' This WHERE has no Update_Indicator_Code condition. Messages with
                                ' any update code, or none, are returned, and only 'AME' gets a
                                ' label. Each distinct update code on a message gives its own row.
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "OUTUPT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Same SQL as OUTPMT apart from the Message_Type value.
                        Case "TNPPMT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "TNPPMT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Same SQL as OUTUPT apart from the Message_Type value. Here too the
                        ' update code only labels rows and does not filter them. CommandTimeout is
                        ' not set on this path.
                        Case "TNPUPT"
                            With cmdsql
                                .Connection = conSQL
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "TNPUPT")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Same parties and transports as OUTPMT. The Document_Status column is the
                        ' fixed text 'Approved', not read from A.Document_Status.
                        Case "COODCI"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,'Approved' AS Document_Status,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "COODCI")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Error messages are read from the message table alone, with no joins and
                        ' no DISTINCT. There is no Message_Status condition, so every ERRORM row
                        ' for this company and user in the Date_Received range is listed. Columns
                        ' that other types fill from joins are returned as empty strings, so the
                        ' grid's column names still line up.
                        Case "ERRORM"
                            With cmdsql
                                .Connection = conSQL
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'ERRORM' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference "
                                ' The SQL order is fixed at DESC, but the DefaultView sort set
                                ' after Fill applies mstrSortDirection. The bound grid therefore
                                ' follows mstrSortDirection, not this ORDER BY.
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "ERRORM")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' The Case label is "STATUSR", but the Message_Type matched in the
                        ' database is "STATUS". The trailing R selects Document_Status 'R'.
                        Case "STATUSR"
                            With cmdsql
                                .Connection = conSQL
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Rejected' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference "
                                ' Status messages are filtered on Document_Status instead of
                                ' Message_Status, and by Date_Received. CommandTimeout is not set
                                ' on this path.
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "STATUS")
                                .Parameters.AddWithValue("@Document_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Same query as STATUSR with Document_Status 'A'. The Document_Status
                        ' column reads the fixed text 'Approved'.
                        Case "STATUSA"
                            With cmdsql
                                .Connection = conSQL
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Approved' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "STATUS")
                                .Parameters.AddWithValue("@Document_Status ", "A")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With

                        ' Fee messages keep the inbound transport and importer but return Exporter
                        ' and the outbound columns as empty strings. Fee_Amount, Fee_Currency_Code
                        ' and Fee_Date come from the fee table.
                        Case "FEEMSG"
                            With cmdsql
                                .Connection = conSQL
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, "
                                .CommandText = .CommandText & "A.Date_Received,I.Fee_Amount,I.Fee_Currency_Code,I.Fee_Date,H.Supplier_Manufacturer_Name_1 + Supplier_Manufacturer_Name_2 + Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                ' In this query the fee table takes alias I, which the other
                                ' queries use for the update table. A message with several fee
                                ' rows gives one grid row per distinct fee.
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                ' As with "ALL", the range is checked against Date_Received, not
                                ' the permit approval date, so fee messages without a permit still
                                ' appear.
                                .CommandText = .CommandText & "AND A.Date_Received >= @Date_From AND A.Date_Received <= @Date_To) ORDER BY A.Job_Number " & mstrSortDirection & ""
                                .Parameters.AddWithValue("@CR_Number", tsStatusCRNumber.Text)
                                .Parameters.AddWithValue("@User_ID", mobjReportSearch.UserID)
                                .Parameters.AddWithValue("@Message_Type ", "FEEMSG")
                                .Parameters.AddWithValue("@Message_Status ", "R")
                                .Parameters.AddWithValue("@Date_From", mobjReportSearch.PermitApprovalDateFrom)
                                .Parameters.AddWithValue("@Date_To", mobjReportSearch.PermitApprovalDateTo)
                            End With
                    End Select

                    ' Fill creates the DataTable's columns from whichever SELECT ran, so the
                    ' column set differs by message type. For example, Update_Indicator exists
                    ' only for update types and "ALL", and the Fee columns only for "ALL" and
                    ' FEEMSG. Code that reads grid columns by name has to allow for a column being
                    ' absent.
                    adpsql.Fill(dtMessages)

                    ' Close is needed because the connection was opened by hand above. Fill does
                    ' not close a connection it did not open.
                    Finally
                    conSQL.Close()
                    conSQL.Dispose()
                    cmdsql.Dispose()
                    adpsql.Dispose()
                    End Try

                ' SQLite branch. It repeats the SQL Server queries case for case, with the SQLite
                ' provider classes and string concatenation written as ||.
                Case "SQLite"
                    Dim strConnString As String = getConnString(strDBType, "")
                    Dim conSQLite As SQLiteConnection = New SQLiteConnection(strConnString)
                    Dim cmdsqlite As SQLiteCommand = New SQLiteCommand
                    ' As in the SQL Server branch, the adapter is built on the command before any
                    ' text is set and uses the command's final state at Fill time.
                    Dim adpsqllite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdsqlite)
                    ' Opened by hand, so the adapter leaves it open, and it is closed after Fill.
                    Try
                    conSQLite.Open()

                    With Me.mobjReportSearch
                        ' The values were already set to 00:00:00 and 23:59:59 at the top of the
                        ' method, so applying the same truncation again leaves them unchanged.
                        .PermitApprovalDateFrom = New Date(mobjReportSearch.PermitApprovalDateFrom.Year, mobjReportSearch.PermitApprovalDateFrom.Month, mobjReportSearch.PermitApprovalDateFrom.Day, 0, 0, 0)
                        .PermitApprovalDateTo = New Date(mobjReportSearch.PermitApprovalDateTo.Year, mobjReportSearch.PermitApprovalDateTo.Month, mobjReportSearch.PermitApprovalDateTo.Day, 23, 59, 59)
                    End With

                    ' The same exact-text match as the SQL Server branch. An unmatched type leaves
                    ' the command empty, and Fill fails into the Catch.
                    Select Case Trim(mobjReportSearch.MessageType)
                        Case "ALL"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                ' SQLite version of "ALL": every type with Message_Status 'R',
                                ' bounded by Date_Received.
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                                .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                                ' In SQLite, + is numeric addition, so text is joined with ||. As
                                ' with +, a NULL in any of the three name parts makes the whole
                                ' supplier name NULL.
                                .CommandText = .CommandText & "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received, J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,"
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,"
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message J ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND A.Date_Received >= @Date_From and A.Date_Received <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                ' SQLiteParameter binds by the name written in the SQL text, so
                                ' these names must match the @ placeholders exactly.
                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                ' System.Data.SQLite converts a Date parameter by the connection's
                                ' DateTimeFormat setting. If the date columns are stored as text,
                                ' the >= and <= tests compare text, and they only order correctly
                                ' when the stored values use that same format.
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Inbound permit messages, filtered on the permit approval date. As in the
                        ' SQL Server branch, messages without a permit row are excluded by that
                        ' test.
                        Case "IPTPMT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTPMT"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        Case "IPTUPT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name ,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                                ' Named binding means the order in which parameters are added does
                                ' not matter. Here the update code is added before the status, the
                                ' reverse of the SQL Server branch, with no effect.
                                .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Full-refund updates, selected by code 'FRF' under Message_Type "IPTUPT".
                        ' The label text matches the SQL Server branch.
                        Case "IPTUPT/FRF - In Payment Full Refund"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'FRF' THEN 'FRF Full Refund' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                                .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "FRF"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Partial refund (general) updates, selected by code 'PRG' under
                        ' Message_Type "IPTUPT".
                        Case "IPTUPT/PRG - In Payment Partial Refund General"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRG' THEN 'PRG Partial Refund General' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                                .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "PRG"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Partial refund (specific) updates, selected by code 'PRS' under
                        ' Message_Type "IPTUPT".
                        Case "IPTUPT/PRS - In Payment Partial Refund Specific"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'PRS' THEN 'PRS Partial Refund Specific' ELSE ''END AS Update_Indicator,G.Permit_Number, "
                                .CommandText = .CommandText & "G.Permit_Approval_Date, H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""
                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "IPTUPT"))
                                .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "PRS"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Permit type with both parties and both transport directions, as in the
                        ' SQL Server INPPMT query.
                        Case "INPPMT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "INPPMT"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Same joins as INPPMT plus the update table, limited to code 'AME'.
                        ' CommandTimeout is not set on this path.
                        Case "INPUPT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                                .CommandText = .CommandText & "A.Date_Received, CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                                .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number,CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE='IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION='IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status AND I.Update_Indicator_Code = @Update_Indicator_Code "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "INPUPT"))
                                .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' No invoice join, so no supplier column for this type, as in the SQL
                        ' Server branch.
                        Case "OUTPMT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "OUTPMT"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' The update table here only supplies the 'Amendment' label. The SQL text
                        ' has no Update_Indicator_Code condition, so the update code does not
                        ' filter rows.
                        Case "OUTUPT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "OUTUPT"))
                                .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Same SQL as OUTPMT apart from the Message_Type value.
                        Case "TNPPMT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "TNPPMT"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Same SQL as OUTUPT apart from the Message_Type value.
                        Case "TNPUPT"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID LEFT JOIN ttec_ted_update I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "TNPUPT"))
                                .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", "AME"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Same shape as the SQL Server COODCI query, with a fixed 'Approved'
                        ' Document_Status column.
                        Case "COODCI"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date,'Approved' AS Document_Status,A.Date_Received,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselName,CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter,CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE '' END AS OutMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight, "
                                .CommandText = .CommandText & "A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A left JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' LEFT JOIN TTEC_TED_PARTY D ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' LEFT JOIN TTEC_TED_TRANSPORT E "
                                .CommandText = .CommandText & "ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' LEFT JOIN TTEC_TED_TRANSPORT F ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PERMIT G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND G.Permit_Approval_Date >= @Date_From and G.Permit_Approval_Date <=  @Date_To ) ORDER BY A.Job_Number " & mstrSortDirection & ""

                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "COODCI"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' Error messages read from the message table alone, with no status
                        ' condition. The later DefaultView sort decides the order the grid shows.
                        Case "ERRORM"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'ERRORM' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "ERRORM"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' The Message_Type matched is "STATUS", with Document_Status 'R', bounded
                        ' by Date_Received.
                        Case "STATUSR"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Rejected' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "STATUS"))
                                .Parameters.Add(New SQLiteParameter("@Document_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        ' The Message_Type matched is "STATUS", with Document_Status 'A', bounded
                        ' by Date_Received.
                        Case "STATUSA"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT Job_Number,User_ID,Message_Type,'' as Declaration_Type,'' as Permit_Number ,'Approved' AS Document_Status,"
                                .CommandText = .CommandText & "Date_Received,'' AS Importer,'' AS InMAWBOUCROBL_Number,'' AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight,Message_Status,'' as Message_Reference "
                                .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE AS A WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Document_Status = @Document_Status AND Date_Received >= @Date_From AND Date_Received <= @Date_To) ORDER BY Job_Number DESC"
                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "STATUS"))
                                .Parameters.Add(New SQLiteParameter("@Document_Status", "A"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                        Case "FEEMSG"
                            With cmdsqlite
                                .Connection = conSQLite
                                .CommandTimeout = 120
                                .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,G.Permit_Number,G.Permit_Approval_Date, "
                                .CommandText = .CommandText & "A.Date_Received,I.Fee_Amount,I.Fee_Currency_Code,I.Fee_Date,H.Supplier_Manufacturer_Name_1 || Supplier_Manufacturer_Name_2 || Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name,CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number, "
                                .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight,'' AS Exporter,'' AS OutMAWBOUCROBL_Number,'' AS OutVesselFlight ,A.Message_Status,B.Message_Reference FROM TTEC_TED_TRADENET_MESSAGE A "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                                .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                                .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message I ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                                .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID AND A.Message_Type = @Message_Type AND A.Message_Status = @Message_Status "
                                .CommandText = .CommandText & "AND A.Date_Received >= @Date_From AND A.Date_Received <= @Date_To) ORDER BY A.Job_Number " & mstrSortDirection & ""
                                .Parameters.Add(New SQLiteParameter("@CR_Number", tsStatusCRNumber.Text))
                                .Parameters.Add(New SQLiteParameter("@User_ID", mobjReportSearch.UserID))
                                .Parameters.Add(New SQLiteParameter("@Message_Type", "FEEMSG"))
                                .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))
                                .Parameters.Add(New SQLiteParameter("@Date_From", mobjReportSearch.PermitApprovalDateFrom))
                                .Parameters.Add(New SQLiteParameter("@Date_To", mobjReportSearch.PermitApprovalDateTo))
                            End With

                    End Select

                    ' As in the SQL Server branch, the columns produced depend on which SELECT
                    ' ran.
                    adpsqllite.Fill(dtMessages)
                    Finally
                    conSQLite.Close()
                    conSQLite.Dispose()
                    cmdsqlite.Dispose()
                    adpsqllite.Dispose()
                    End Try

                ' No query runs. The method returns here, and the grid keeps whatever
                ' mbsMessages held before.
                Case Else
                    MessageBox.Show("Please check configuration.")
                    Exit Sub
            End Select

            ' BindingSource over a DataTable shows the table's DefaultView, so this sort decides
            ' the order the grid displays. It overrides the SQL ORDER BY, including the fixed DESC
            ' of the error and status queries. If Job_Number comes back as text, the sort is by
            ' characters, so "10" sorts before "9".
            dtMessages.DefaultView.Sort = "Job_Number " & mstrSortDirection

            Dim dcCount As DataColumn = Nothing
            ' The tick-box column is added after Fill so it is not part of any SQL and is never
            ' sent back to the database. It is typed Boolean so a bound grid can show it as a
            ' check box.
            dcCount = dtMessages.Columns.Add("Select", System.Type.GetType("System.Boolean"))
            ' Moves the tick-box column to position 0, so it is the first column whatever the
            ' query returned.
            dcCount.SetOrdinal(0)
            ' Rows created after this point start unticked.
            dtMessages.Columns("Select").DefaultValue = False

            ' Marks every row Unchanged. Later ticking then shows up as Modified, and the ticked
            ' rows can be found through the row state.
            dtMessages.AcceptChanges()
            ' A new BindingSource is created on every load. A control still bound to the previous
            ' instance keeps showing the old data until it is bound to this one.
            mbsMessages = New BindingSource
            mbsMessages.DataSource = dtMessages

            ' Count is the number of rows in the sorted view. Zero shows the "No records found."
            ' message, and any other count hides it.
            If mbsMessages.Count = 0 Then
                lblSearchResultInfo.Text = "No records found."
                lblSearchResultInfo.Visible = True
            Else
                lblSearchResultInfo.Visible = False
            End If
            ' The total is shown even when it is zero, so the label always reflects the last
            ' search.
            lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString
        Catch ex As Exception
            ' Hides the result message so a "No records found." text from an earlier search does
            ' not sit beside the error.
            lblSearchResultInfo.Visible = False
            ' The message box is modal, so the logging below only runs after the user dismisses
            ' it, even though the text already says the error has been logged.
            MessageBox.Show("Error at LoadPermits: " & ex.Message & ". Error has been logged", "DeletePermit Report", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ''LOG the error
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                ' The local event log entry is written only when the Windows user is in the
                ' built-in Administrators role.
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' This call runs for every user, whatever their role.
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
            ' Setting the local variable to Nothing does not free the table. When binding
            ' succeeded, mbsMessages.DataSource still holds it and the grid keeps showing it.
            dtMessages = Nothing
        End Try
    End Sub

End Class
