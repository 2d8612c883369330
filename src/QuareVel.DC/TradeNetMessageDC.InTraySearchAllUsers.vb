Imports System.Data.SqlClient
Imports QuareVel.Shared
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Classes
Imports Business.Rules.Base.SharedFunctions
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixError
Imports TradEConnectDC

Partial Public Class TradeNetMessageDC
    Inherits System.MarshalByRefObject
    Implements Global.QuareVel.Shared.Interfaces.ITradeNetMessage

#Region "Declarations"

    ''' <summary>
    ''' Returns the messages with status 'R' for one CR number, narrowed by whichever filters are
    ''' non-blank and sorted by job number descending; the same table is also handed back through
    ''' ADT_Table. SQL Server and SQLite errors are shown and logged here and the table is returned
    ''' empty, while any other exception goes to the caller.
    ''' </summary>
    Public Function LoadInTraySearchRecords(ByVal strCRNumber As String, ByVal strMessageType As String, _
                                            ByVal strDateParam As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, _
                                            ByVal strJobNumber As String, ByVal strPermitNumber As String, ByVal strImporterName As String, _
                                            ByVal strExporterName As String, ByVal strSupplierManufacturerName As String, _
                                            ByVal strInVesselName As String, ByVal strOutVesselName As String, _
                                            ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, _
                                            Optional ByRef ADT_Table As DataTable = Nothing) As DataTable
        Dim DBType As String = CalnoRixRegReader.getDatabaseType()

        ' The caller's table is always replaced, so on a database error or an unknown database
        ' type the caller gets an empty table, never Nothing.
        ADT_Table = New DataTable

        ' The type string must match exactly; anything other than "SQLEXPRESS" or "SQLite" falls
        ' through to the configuration message.
        Select Case DBType
            Case "SQLEXPRESS"
                Dim CurrentSQLConnect As String = CalnoRixRegReader.getConnString(DBType, "")
                Dim oCnn As New SqlConnection(CurrentSQLConnect)
                Dim oCmd As New SqlCommand
                Dim ADT_adapter As New SqlDataAdapter(oCmd)


                Try
                    oCnn.Open()

                    With oCmd
                        .Connection = oCnn
                        ' Raises the 30-second default to cover the many joins and LIKE scans.
                        .CommandTimeout = 120

                        ' DISTINCT only removes rows identical in every column; several permit,
                        ' update, fee or summary rows for one job still give one row per
                        ' combination.
                        .CommandText = "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment' "
                        .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                        .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                        .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                        .CommandText = .CommandText & "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received, J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, "
                        ' The three name parts are joined with no separator, and under SQL
                        ' Server's default settings a NULL in any part makes the whole column
                        ' NULL.
                        .CommandText = .CommandText & "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 + H.Supplier_Manufacturer_Name_2 + H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                        ' With no inbound transport row the CASE yields '' rather than NULL, while
                        ' columns taken straight from K stay NULL.
                        .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, "
                        .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME + '/' + E.Transport_ID) ELSE '' END AS InVesselFlight, "
                        .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, "
                        .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,K.OutHAWBHUCRHBL_Number, "
                        .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME + '/' + F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
                        ' NOLOCK lets the search read rows that other transactions have not yet
                        ' committed instead of waiting on their locks.
                        .CommandText = .CommandText & "FROM TTEC_TED_TRADENET_MESSAGE A WITH(NOLOCK) "
                        .CommandText = .CommandText & "LEFT JOIN TTEC_TED_HEADER B WITH(NOLOCK) ON A.JOB_NUMBER = B.JOB_NUMBER AND A.CR_NUMBER = B.CR_NUMBER AND A.USER_ID = B.USER_ID AND A.MESSAGE_TYPE = B.MESSAGE_TYPE "
                        ' The importer is joined through header B rather than A, so a message with
                        ' no header row of the same message type shows an empty importer and can
                        ' never match the importer filter.
                        .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY C WITH(NOLOCK) ON B.JOB_NUMBER = C.JOB_NUMBER AND B.CR_NUMBER = C.CR_NUMBER AND B.USER_ID = C.USER_ID AND C.TYPE = 'IM' "
                        .CommandText = .CommandText & "LEFT JOIN TTEC_TED_PARTY D WITH(NOLOCK) ON A.JOB_NUMBER = D.JOB_NUMBER AND A.CR_NUMBER = D.CR_NUMBER AND A.USER_ID = D.USER_ID AND D.TYPE = 'EX' "
                        .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT E WITH(NOLOCK) ON A.JOB_NUMBER = E.JOB_NUMBER AND A.CR_NUMBER = E.CR_NUMBER AND A.USER_ID = E.USER_ID AND E.DIRECTION = 'IN' "
                        .CommandText = .CommandText & "LEFT JOIN TTEC_TED_TRANSPORT F WITH(NOLOCK) ON A.JOB_NUMBER = F.JOB_NUMBER AND A.CR_NUMBER = F.CR_NUMBER AND A.USER_ID = F.USER_ID AND F.DIRECTION = 'OU' "
                        .CommandText = .CommandText & "LEFT JOIN ttec_ted_permit G WITH(NOLOCK) ON A.JOB_NUMBER = G.JOB_NUMBER AND A.CR_NUMBER = G.CR_NUMBER AND A.USER_ID = G.USER_ID "
                        ' Restricting invoice H and item K to Sequence_Number '1' keeps their many
                        ' lines from multiplying the result rows.
                        .CommandText = .CommandText & "LEFT JOIN ttec_ted_invoice H WITH(NOLOCK) ON A.JOB_NUMBER = H.JOB_NUMBER AND A.CR_NUMBER = H.CR_NUMBER AND A.USER_ID = H.USER_ID AND H.Sequence_Number = '1' "
                        .CommandText = .CommandText & "LEFT JOIN ttec_ted_update I WITH(NOLOCK) ON A.JOB_NUMBER = I.JOB_NUMBER AND A.CR_NUMBER = I.CR_NUMBER AND A.USER_ID = I.USER_ID "
                        .CommandText = .CommandText & "LEFT JOIN ttec_ted_fee_message J WITH(NOLOCK) ON A.JOB_NUMBER = J.JOB_NUMBER AND A.CR_NUMBER = J.CR_NUMBER AND A.USER_ID = J.USER_ID "
                        .CommandText = .CommandText & "LEFT JOIN ttec_ted_item K WITH(NOLOCK) ON A.JOB_NUMBER = K.JOB_NUMBER AND A.CR_NUMBER = K.CR_NUMBER AND A.USER_ID = K.USER_ID AND K.Sequence_Number = '1' "
                        .CommandText = .CommandText & "LEFT JOIN ttec_ted_summary L WITH(NOLOCK) ON A.JOB_NUMBER = L.JOB_NUMBER AND A.CR_NUMBER = L.CR_NUMBER AND A.USER_ID = L.USER_ID "
                        ' The WHERE clause opens a parenthesis that only the status condition
                        ' appended before ORDER BY closes, so every optional filter added in
                        ' between must begin with AND and must not close it.
                        .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number "


                        ' Len(Trim(Nothing)) is 0, so a Nothing or blank argument skips the
                        ' filter; the value itself is passed untrimmed, so surrounding spaces take
                        ' part in the exact match.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & "AND A.Job_Number = @Job_Number "
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strPermitNumber)) > 0 Then
                            .CommandText = .CommandText & "AND G.Permit_Number = @Permit_Number "
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' These conditions sit in WHERE, not in the join, so once an importer
                            ' name is given, messages with no importer row drop out as if C were
                            ' an inner join.
                            .CommandText = .CommandText & " AND C.Party_Name_1 LIKE @Party_Name_1 AND C.Type = @Type "
                            ' The term is wrapped in % for a contains match, e.g. "ACME" becomes
                            ' "%ACME%"; any % or _ the user types also acts as a wildcard.
                            .Parameters.AddWithValue("@Party_Name_1", "%" & strImporterName & "%")
                            .Parameters.AddWithValue("@Type", "IM")
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText = .CommandText & " AND D.Party_Name_1 LIKE @Exporter_Name AND D.Type = @Exporter_Type "
                            .Parameters.AddWithValue("@Exporter_Name", "%" & strExporterName & "%")
                            .Parameters.AddWithValue("@Exporter_Type", "EX")
                        End If

                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            ' Only the first of the three supplier name parts is searched, while
                            ' the displayed Supplier_Manufacturer_Name joins all three, so a term
                            ' found only in parts 2 or 3 matches nothing.
                            .CommandText = .CommandText & " AND H.Supplier_Manufacturer_Name_1 LIKE @SupplierManufacturerName "
                            .Parameters.AddWithValue("@SupplierManufacturerName", "%" & strSupplierManufacturerName & "%")
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText = .CommandText & " AND E.Transport_ID LIKE @Transport_ID AND E.Direction = @Direction "
                            .Parameters.AddWithValue("@Transport_ID", "%" & strInFlightNumber & "%")
                            .Parameters.AddWithValue("@Direction", "IN")
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText = .CommandText & " AND F.Transport_ID LIKE @Out_Transport_ID AND F.Direction = @Out_Direction "
                            .Parameters.AddWithValue("@Out_Transport_ID", "%" & strOutFlightNumber & "%")
                            .Parameters.AddWithValue("@Out_Direction", "OU")
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            ' Each block uses its own parameter names (@Direction,
                            ' @In_Vessel_Direction) because the inbound flight and vessel filters
                            ' can both be set on E; reusing a name would add the same parameter
                            ' twice.
                            .CommandText = .CommandText & " AND E.Vessel_Name LIKE @Vessel_Name AND E.Direction = @In_Vessel_Direction "
                            .Parameters.AddWithValue("@Vessel_Name", "%" & strInVesselName & "%")
                            .Parameters.AddWithValue("@In_Vessel_Direction", "IN")
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText = .CommandText & " AND F.Vessel_Name LIKE @Out_Vessel_Name AND F.Direction = @Out_Vessel_Direction "
                            .Parameters.AddWithValue("@Out_Vessel_Name", "%" & strOutVesselName & "%")
                            .Parameters.AddWithValue("@Out_Vessel_Direction", "OU")
                        End If

                        ' Only status 'R' rows are listed, whatever filters were given.
                        .CommandText = .CommandText & " AND A.Message_Status = @Message_Status ) ORDER BY A.Job_Number DESC"

                        ' Parameters bind by name, so adding the CR number and status after the
                        ' optional ones does not matter.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@Message_Status", "R")

                    End With

                    ADT_adapter.Fill(ADT_Table)
                    oCmd = Nothing
                    oCnn.Close()
                Catch oExcept As SqlException
                    mstrErrorMessage = ""

                    ' The text is looked up by database type and SQL error number; a blank result
                    ' falls back to the generic message below.
                    mstrErrorMessage = GetXMLMessage(DBType, oExcept.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load Permit TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, "Load Permit TradeNet Message")
                    End If

                    ' The extra exception event is logged only for users in the Windows
                    ' Administrators role; ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        ' Log Exception in the database
                        CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    End If

                    ErrorDatabase.LogException(oExcept)
                Catch oExcept As Exception
                    Throw oExcept
                Finally
                    oCnn.Close()
                End Try

            ' This branch repeats the SQL Server query with || for concatenation and without
            ' NOLOCK hints; column and filter changes must be made in both branches.
            Case "SQLite"
                Dim CurrentSQLConnect As String = CalnoRixRegReader.getConnString(DBType, "")
                Dim oCnn As New SQLite.SQLiteConnection(CurrentSQLConnect)
                Dim oCmd As New SQLite.SQLiteCommand
                Dim ADT_adapter As New SQLite.SQLiteDataAdapter(oCmd)


                Try
                    oCnn.Open()

                    With oCmd
                        .Connection = oCnn
                        .CommandTimeout = 120

                        .CommandText = "SELECT DISTINCT A.Job_Number,A.CR_Number,A.User_ID,A.Message_Type,B.Declaration_Type,CASE WHEN I.Update_Indicator_Code = 'AME' THEN 'Amendment'"
                        .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'AMR' THEN 'Amendment and Refund' WHEN  I.Update_Indicator_Code = 'CNL' THEN 'Cancellation' "
                        .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'FRF' THEN 'Full Refund' WHEN  I.Update_Indicator_Code = 'PRS' THEN 'Partial Refund (Specific)' "
                        .CommandText = .CommandText & "WHEN  I.Update_Indicator_Code = 'PRG' THEN 'Partial Refund (General)' ELSE '' END AS Update_Indicator,G.Permit_Number,G.Permit_Approval_Date, "
                        .CommandText = .CommandText & "CASE WHEN A.Document_Status = 'A' THEN 'Approved' WHEN A.Document_Status = 'R' THEN 'Rejected' ELSE ''END AS Document_Status,A.Date_Received, J.Fee_Amount,J.Fee_Currency_Code,J.Fee_Date, "
                        ' In SQLite, || also yields NULL when any operand is NULL.
                        .CommandText = .CommandText & "CASE WHEN C.TYPE = 'IM' THEN C.Party_Name_1 ELSE '' END AS Importer,H.Supplier_Manufacturer_Name_1 || H.Supplier_Manufacturer_Name_2 || H.Supplier_Manufacturer_Name_3 AS Supplier_Manufacturer_Name, "
                        .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN E.MAWBOUCROBL_Number ELSE '' END AS InMAWBOUCROBL_Number,K.InHAWBHUCRHBL_Number, "
                        .CommandText = .CommandText & "CASE WHEN E.DIRECTION = 'IN' THEN (E.VESSEL_NAME || '/' || E.Transport_ID) ELSE '' END AS InVesselFlight, "
                        .CommandText = .CommandText & "CASE WHEN D.TYPE = 'EX' THEN D.Party_Name_1 ELSE '' END AS Exporter, "
                        .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN F.MAWBOUCROBL_Number ELSE ''END AS OutMAWBOUCROBL_Number,K.OutHAWBHUCRHBL_Number, "
                        .CommandText = .CommandText & "CASE WHEN F.DIRECTION = 'OU' THEN (F.VESSEL_NAME || '/' || F.Transport_ID) ELSE '' END AS OutVesselFlight,L.Total_Outer_Pack_Value,A.Message_Status,B.Message_Reference,A.Permit_Print_Indicator "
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
                        .CommandText = .CommandText & "WHERE (A.CR_Number = @CR_Number "


                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & "AND A.Job_Number = @Job_Number "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        If Len(Trim(strPermitNumber)) > 0 Then
                            .CommandText = .CommandText & "AND G.Permit_Number = @Permit_Number "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Number", strPermitNumber))
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText = .CommandText & " AND C.Party_Name_1 LIKE @Party_Name_1 AND C.Type = @Type "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", "%" & strImporterName & "%"))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Type", "IM"))
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText = .CommandText & " AND D.Party_Name_1 LIKE @Exporter_Name AND D.Type = @Exporter_Type "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Exporter_Name", "%" & strExporterName & "%"))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Exporter_Type", "EX"))
                        End If

                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            .CommandText = .CommandText & " AND H.Supplier_Manufacturer_Name_1 LIKE @SupplierManufacturerName "
                            .Parameters.Add(New SQLite.SQLiteParameter("@SupplierManufacturerName", "%" & strSupplierManufacturerName & "%"))
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText = .CommandText & " AND E.Transport_ID LIKE @Transport_ID AND E.Direction = @Direction "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Transport_ID", "%" & strInFlightNumber & "%"))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Direction", "IN"))
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText = .CommandText & " AND F.Transport_ID LIKE @Out_Transport_ID AND F.Direction = @Out_Direction "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Out_Transport_ID", "%" & strOutFlightNumber & "%"))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Out_Direction", "OU"))
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText = .CommandText & " AND E.Vessel_Name LIKE @Vessel_Name AND E.Direction = @In_Vessel_Direction "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Vessel_Name", "%" & strInVesselName & "%"))
                            .Parameters.Add(New SQLite.SQLiteParameter("@In_Vessel_Direction", "IN"))
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText = .CommandText & " AND F.Vessel_Name LIKE @Out_Vessel_Name AND F.Direction = @Out_Vessel_Direction "
                            .Parameters.Add(New SQLite.SQLiteParameter("@Out_Vessel_Name", "%" & strOutVesselName & "%"))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Out_Vessel_Direction", "OU"))
                        End If

                        .CommandText = .CommandText & " AND A.Message_Status = @Message_Status ) ORDER BY A.Job_Number DESC"

                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "R"))

                    End With

                    ADT_adapter.Fill(ADT_Table)
                    oCnn.Close()
                    oCmd = Nothing
                Catch oExcept As SQLite.SQLiteException
                    ' Unlike the SQL Server branch, the raw SQLite message is shown with no
                    ' lookup.
                    MessageBox.Show("TradeNet Message - " & oExcept.Message, "Load Permit TradeNet Message")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        ' Log Exception in the database
                        CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    End If

                    ErrorDatabase.LogException(oExcept)
                Catch oExcept As Exception
                    Throw oExcept
                Finally
                    oCnn.Close()
                End Try

            Case Else
                ' The empty table created above is still returned.
                MessageBox.Show("Please check configuration.")

        End Select

        Return ADT_Table
    End Function


#End Region

End Class
