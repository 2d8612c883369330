Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base
Imports System.Data.Common

Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

#Region "Load In Tray TradeNet Message"

    ''' <summary>
    ''' Returns replies with Message_Status 'R' for one CR number and user, sorted by Job_Number
    ''' descending rather than by Date_Received. On a database error the user sees a message box and
    ''' gets back the table without an exception.
    ''' </summary>
    Public Function LoadInTraySearchRecords(ByVal strCRNumber As String, _
                                            ByVal strUserID As String, _
                                            ByVal strMessageType As String, _
                                            ByVal strDateParam As String, _
                                            ByVal dteDateFrom As DateTime, _
                                            ByVal dteDateTo As DateTime, _
                                            ByVal strJobNumber As String, _
                                            ByVal strPermitNumber As String, _
                                            ByVal strImporterName As String, _
                                            ByVal strExporterName As String, _
                                            ByVal strSupplierManufacturerName As String, _
                                            ByVal strInVesselName As String, _
                                            ByVal strOutVesselName As String, _
                                            ByVal strInFlightNumber As String, _
                                            ByVal strOutFlightNumber As String, _
                                            Optional ByRef ADT_Table As DataTable = Nothing) As DataTable Implements ITradeNetMessage.LoadInTraySearchRecords

        ' The match is on the exact strings "SQLEXPRESS" and "SQLite". Any other value falls
        ' through to Case Else.
        Dim strdatabaseType As String = CalnoRixRegReader.getDatabaseType() ' change according to database type defined in the registry
        ' A new table is made before the branch, so the caller always gets a table. It is empty
        ' when the database type is unknown or the query fails. Any table passed ByRef is
        ' replaced, not filled.
        ADT_Table = New System.Data.DataTable

        Select Case strdatabaseType

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlConnection1 As New SqlConnection(strConn)
                Dim sqlCommand1 As New SqlCommand
                Dim da As New SqlDataAdapter(sqlCommand1)

                Try
                    sqlConnection1.Open()

                    With sqlCommand1
                        .Connection = sqlConnection1
                        ' 120 seconds allows for the eleven left joins on larger inboxes.
                        .CommandTimeout = 120
                        ' DISTINCT only merges rows whose selected columns are all equal. A job
                        ' with several permit, update, fee, party or transport rows still returns
                        ' one row per combination, so the grid can show the same job more than
                        ' once.
                        .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                        .CommandText += "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received, J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, "
                        ' With '+', one NULL name part makes the whole Supplier_Manufacturer_Name
                        ' NULL under default SQL Server settings, rather than skipping that part.
                        .CommandText += "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                        .CommandText += "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, "
                        ' Vessel and transport ID are joined with '/', e.g. "SEA STAR" and "V123"
                        ' give "SEA STAR/V123". The value is NULL if either part is NULL.
                        .CommandText += "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                        .CommandText += "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, "
                        .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,K.OutHAWBHUCRHBL_Number, "
                        .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                        ' NOLOCK reads uncommitted data, so rows being written at the same moment
                        ' may appear or be missed.
                        .CommandText += "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                        .CommandText += "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                        ' The importer join keys on the header alias B, not A, so an importer
                        ' appears only when a header row matched on job, CR number, user and
                        ' message type. Without a header row, Importer stays empty even when an
                        ' 'IM' party exists.
                        .CommandText += "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                        .CommandText += "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                        .CommandText += "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                        .CommandText += "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                        .CommandText += "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                        ' Only the invoice with Sequence_Number '1' is joined, so supplier data
                        ' comes from the first invoice alone. The item join uses the same rule for
                        ' the house bill numbers.
                        .CommandText += "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                        .CommandText += "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_fee_message J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                        .CommandText += "LEFT JOIN ttec_ted_item K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                        .CommandText += "LEFT JOIN ttec_ted_summary L WITH(NOLOCK) ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                        ' Each filter below must use a parameter name not used elsewhere on this
                        ' command. That is why the direction parameters have separate names for
                        ' flight and vessel, in and out.
                        .CommandText += "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID "

                        ' Len(Trim(...)) is 0 for Nothing, empty or all-blank input, so those
                        ' filters are skipped. When a filter applies, the untrimmed value is what
                        ' gets sent.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText += "AND A.Job_Number = @Job_Number "
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strPermitNumber)) > 0 Then
                            .CommandText += "AND G.Permit_Number = @Permit_Number "
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' A condition on C in the WHERE clause drops jobs with no importer
                            ' row. The left join then acts as an inner join whenever this filter
                            ' is set. The same holds for every filter on D, E, F, G and H below.
                            .CommandText += " AND C.Party_Name_1 LIKE @Party_Name_1 AND C.Type = @Type "
                            ' Wildcards are added on both sides, so "ACME" becomes "%ACME%" and
                            ' matches anywhere in the name. A '%' or '_' typed by the user also
                            ' acts as a wildcard.
                            .Parameters.AddWithValue("@Party_Name_1", "%" & strImporterName & "%")
                            .Parameters.AddWithValue("@Type", "IM")
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText += " AND D.Party_Name_1 LIKE @Exporter_Party_Name_1 AND D.Type = @Exporter_Type "
                            .Parameters.AddWithValue("@Exporter_Party_Name_1", "%" & strExporterName & "%")
                            .Parameters.AddWithValue("@Exporter_Type", "EX")
                        End If

                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            ' Only the first of the three supplier name parts is searched, though
                            ' the result column joins all three.
                            .CommandText += " AND H.Supplier_Manufacturer_Name_1 LIKE @SupplierManufacturerName "
                            .Parameters.AddWithValue("@SupplierManufacturerName", "%" & strSupplierManufacturerName & "%")
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' The flight filter matches Transport_ID, the part shown after '/' in
                            ' the vessel/flight column.
                            .CommandText += " AND E.Transport_ID LIKE @Transport_ID AND E.Direction = @Direction "
                            .Parameters.AddWithValue("@Transport_ID", "%" & strInFlightNumber & "%")
                            .Parameters.AddWithValue("@Direction", "IN")
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText += " AND F.Transport_ID LIKE @Out_Transport_ID AND F.Direction = @Out_Direction "
                            .Parameters.AddWithValue("@Out_Transport_ID", "%" & strOutFlightNumber & "%")
                            .Parameters.AddWithValue("@Out_Direction", "OU")
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText += " AND E.Vessel_Name LIKE @Vessel_Name AND E.Direction = @In_Vessel_Direction "
                            .Parameters.AddWithValue("@Vessel_Name", "%" & strInVesselName & "%")
                            .Parameters.AddWithValue("@In_Vessel_Direction", "IN")
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText += " AND F.Vessel_Name LIKE @Out_Vessel_Name AND F.Direction = @Out_Vessel_Direction "
                            .Parameters.AddWithValue("@Out_Vessel_Name", "%" & strOutVesselName & "%")
                            .Parameters.AddWithValue("@Out_Vessel_Direction", "OU")
                        End If

                        ' This closes the parenthesis opened in the base WHERE clause, so every
                        ' optional filter stays ANDed inside it. @User_ID is used twice but added
                        ' once, and the status is fixed to 'R'.
                        .CommandText += " AND A.Message_Status = @Message_Status AND A.User_ID = @User_ID) ORDER BY A.Job_Number DESC"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Status", "R")

                    End With

                    da.Fill(ADT_Table)
                    sqlCommand1 = Nothing
                    sqlConnection1.Close()
                Catch sqlEx As SqlException
                    mstrErrorMessage = ""
                    ' The SQL error number is looked up for a message defined for this database
                    ' type. An empty result falls back to the general message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strdatabaseType, sqlEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load Permit TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " + mstrErrorMessage, "Load Permit TradeNet Message")
                    End If
                    ' The local log is written only for administrators. The database error log
                    ' below is written for everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)

                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exp As Exception
                    Throw exp
                Finally
                    sqlConnection1.Close()
                End Try

            ' This branch must stay in step with the SQL Server query. It differs only in the '||'
            ' concatenation and the missing NOLOCK hints.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strdatabaseType, "")
                Dim sqlLiteConnection1 As New SQLiteConnection(strConn)
                Dim sqlCommand1 As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(sqlCommand1)

                Try
                    sqlLiteConnection1.Open()

                    With sqlCommand1
                        .Connection = sqlLiteConnection1
                        .CommandTimeout = 120
                        .CommandText = "SELECT DISTINCT A.Job_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                        .CommandText += "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                        .CommandText += "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received, J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, "
                        ' '||' is the SQLite form of the '+' concatenation in the SQL Server
                        ' branch. Here too, one NULL part makes the whole name NULL.
                        .CommandText += "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                        .CommandText += "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, "
                        .CommandText += "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                        .CommandText += "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, "
                        .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,K.OutHAWBHUCRHBL_Number, "
                        .CommandText += "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                        .CommandText += "FROM TTEC_TED_TRADENET_MESSAGE A "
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
                        .CommandText += "WHERE (A.CR_Number = @CR_Number AND A.User_ID = @User_ID "

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText += "AND A.Job_Number = @Job_Number "
                            .Parameters.Add(New SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        If Len(Trim(strPermitNumber)) > 0 Then
                            .CommandText += "AND G.Permit_Number = @Permit_Number "
                            .Parameters.Add(New SQLiteParameter("@Permit_Number", strPermitNumber))
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText += " AND C.Party_Name_1 LIKE @Party_Name_1 AND C.Type = @Type "
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1", "%" & strImporterName & "%"))
                            .Parameters.Add(New SQLiteParameter("@Type", "IM"))
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText += " AND D.Party_Name_1 LIKE @Exporter_Party_Name_1 AND D.Type = @Exporter_Type "
                            .Parameters.Add(New SQLiteParameter("@Exporter_Party_Name_1", "%" & strExporterName & "%"))
                            .Parameters.Add(New SQLiteParameter("@Exporter_Type", "EX"))
                        End If

                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            .CommandText += " AND H.Supplier_Manufacturer_Name_1 LIKE @SupplierManufacturerName "
                            .Parameters.Add(New SQLiteParameter("@SupplierManufacturerName", "%" & strSupplierManufacturerName & "%"))
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText += " AND E.Transport_ID LIKE @Transport_ID AND E.Direction = @Direction "
                            .Parameters.Add(New SQLiteParameter("@Transport_ID", "%" & strInFlightNumber & "%"))
                            .Parameters.Add(New SQLiteParameter("@Direction", "IN"))
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText += " AND F.Transport_ID LIKE @Out_Transport_ID AND F.Direction = @Out_Direction "
                            .Parameters.Add(New SQLiteParameter("@Out_Transport_ID", "%" & strOutFlightNumber & "%"))
                            .Parameters.Add(New SQLiteParameter("@Out_Direction", "OU"))
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText += " AND E.Vessel_Name LIKE @Vessel_Name AND E.Direction = @In_Vessel_Direction "
                            .Parameters.Add(New SQLiteParameter("@Vessel_Name", "%" & strInVesselName & "%"))
                            .Parameters.Add(New SQLiteParameter("@In_Vessel_Direction", "IN"))
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText += " AND F.Vessel_Name LIKE @Out_Vessel_Name AND F.Direction = @Out_Vessel_Direction "
                            .Parameters.Add(New SQLiteParameter("@Out_Vessel_Name", "%" & strOutVesselName & "%"))
                            .Parameters.Add(New SQLiteParameter("@Out_Vessel_Direction", "OU"))
                        End If

                        ' Keep this in step with the SQL Server branch: the status is fixed to 'R'
                        ' and @User_ID is used twice.
                        .CommandText += " AND A.Message_Status = @Message_Status and A.User_ID = @User_ID) ORDER BY A.Job_Number DESC"

                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Status", "R"))


                    End With

                    da.Fill(ADT_Table)
                    sqlLiteConnection1.Close()
                    sqlCommand1 = Nothing
                Catch sqlEx As SQLiteException
                    ' SQLite errors show the exception text directly, with no lookup by error
                    ' number.
                    MessageBox.Show("TradeNet Message - " + sqlEx.Message, "Load Permit TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                        CalnoRixExceptionEvent.LogNoPrompt(sqlEx)

                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlEx)
                Catch exp As Exception
                    Throw exp
                Finally
                    sqlLiteConnection1.Close()
                End Try

            ' An unknown type shows a message and returns the empty table made above.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' The same instance assigned to the ByRef argument is returned.
        Return ADT_Table

    End Function

#End Region

End Class
