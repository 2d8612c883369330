Imports CalnoRix.Utilities

Partial Public Class frmSubmittedDeclaration

    ''' <summary>
    ''' Loads the declarations of the company shown in the status strip that hold a permit, with
    ''' their parties, transports, first item, first invoice, cargo places and summary, under the
    ''' criteria of mobjReportSearch ("ALL" drops the user or message type filter, a blank text its
    ''' filter, and the approval dates cover whole days). The columns are the ones the grid binds
    ''' and WriteSubmittedDecReportXML reads.
    ''' </summary>
    Private Sub LoadSubmittedDeclarationData()
        Dim strSQL As String
        Dim lstParameters As New List(Of Object) From {"@CR_Number", tsStatusCRNumber.Text}

        strSQL = "SELECT A.Job_Number, A.User_ID, A.Message_Type, B.Declaration_Type, G.Permit_Number, " & _
                 "COALESCE(G.Permit_Approval_Date_Time, G.Permit_Approval_Date) AS Permit_Approval_Date_Time, B.Previous_Permit_Number, " & _
                 "IM.Party_Name_1 AS ImporterName, EX.Party_Name_1 AS ExporterName, CG.Party_Name_1 AS InCarrierAgentName, " & _
                 "CA.Party_Name_1 AS OutCarrierAgentName, CN.Party_Name_1 AS ConsigneeName, H.Invoice_Number, " & _
                 "TI.Vessel_Name AS InVesselName, TI.Transport_ID AS InVesselFlightNumber, TI.Arrival_date AS Arrival_Date, I.Country_Origin, " & _
                 "TI.Loading_Port AS PortOfLoading, TI.MAWBOUCROBL_Number AS InMAWBOUCROBL_Number, I.InHAWBHUCRHBL_Number, " & _
                 "TOU.Vessel_Name AS OutVesselName, TOU.Transport_ID AS OutVesselFlightNumber, TOU.Departure_date AS Departure_Date, " & _
                 "TOU.Final_Destination_Country AS CountryofDestination, TOU.Discharge_Port AS PortOfDischarge, " & _
                 "TOU.MAWBOUCROBL_Number AS OutMAWBOUCROBL_Number, I.OutHAWBHUCRHBL_Number, " & _
                 "K.Release_Location_Name_Address AS PlaceOfRelease, K.Receipt_Location_Name_Address AS PlaceOfReceipt, " & _
                 "COALESCE(S.Total_Customs_Duty_Amount, 0) AS TotalCustomsDutyAmount, COALESCE(S.Total_Excise_Duty_Amount, 0) AS TotalExciseDutyAmount, " & _
                 "COALESCE(S.Total_CIF_FOB_Amount, 0) AS TotalCIFFOBAmount, COALESCE(S.Total_Goods_Services_Tax_Amount, 0) AS TotalGSTAmount, " & _
                 "COALESCE(S.Total_Amount_Payable, 0) AS TotalAmountPaid, COALESCE(S.Total_Other_Tax_Amount, 0) AS TotalOtherTaxAmount, " & _
                 "COALESCE(S.Number_Of_Items, 0) AS TotalNumberOfItems, I.Goods_Services_Tax_Percent AS GSTRate, G.Certificate_Number AS CertificateNumber, " & _
                 "COALESCE(S.Total_Outer_Pack_Value, 0) AS TotalOuterPackValue, S.Total_Outer_Pack_UOM AS TotalOuterPackUOM, " & _
                 "COALESCE(S.Total_Gross_Weight_Value, 0) AS TotalGrossWeightValue, S.Total_Gross_Weight_UOM AS TotalGrossWeightUOM, R.Remarks " & _
                 "FROM TTEC_TED_TRADENET_MESSAGE A " & _
                 "INNER JOIN TTEC_TED_PERMIT G ON G.Job_Number = A.Job_Number AND G.CR_Number = A.CR_Number AND G.User_ID = A.User_ID " & _
                 "LEFT JOIN TTEC_TED_HEADER B ON B.Job_Number = A.Job_Number AND B.CR_Number = A.CR_Number AND B.User_ID = A.User_ID AND B.Message_Type = A.Message_Type "
        For Each strParty As String In {"IM", "EX", "CG", "CA", "CN"}
            strSQL &= "LEFT JOIN TTEC_TED_PARTY " & strParty & " ON " & strParty & ".Job_Number = A.Job_Number AND " & strParty & ".CR_Number = A.CR_Number AND " & _
                      strParty & ".User_ID = A.User_ID AND " & strParty & ".Type = '" & strParty & "' "
        Next
        strSQL &= "LEFT JOIN TTEC_TED_TRANSPORT TI ON TI.Job_Number = A.Job_Number AND TI.CR_Number = A.CR_Number AND TI.User_ID = A.User_ID AND TI.Direction = 'IN' " & _
                  "LEFT JOIN TTEC_TED_TRANSPORT TOU ON TOU.Job_Number = A.Job_Number AND TOU.CR_Number = A.CR_Number AND TOU.User_ID = A.User_ID AND TOU.Direction = 'OU' " & _
                  "LEFT JOIN TTEC_TED_ITEM I ON I.Job_Number = A.Job_Number AND I.CR_Number = A.CR_Number AND I.User_ID = A.User_ID AND I.Sequence_Number = 1 " & _
                  "LEFT JOIN TTEC_TED_INVOICE H ON H.Job_Number = A.Job_Number AND H.CR_Number = A.CR_Number AND H.User_ID = A.User_ID AND H.Sequence_Number = 1 " & _
                  "LEFT JOIN TTEC_TED_CARGO K ON K.Job_Number = A.Job_Number AND K.CR_Number = A.CR_Number AND K.User_ID = A.User_ID " & _
                  "LEFT JOIN TTEC_TED_SUMMARY S ON S.Job_Number = A.Job_Number AND S.CR_Number = A.CR_Number AND S.User_ID = A.User_ID " & _
                  "LEFT JOIN TTEC_TED_HEADER_REMARKS R ON R.Job_Number = A.Job_Number AND R.CR_Number = A.CR_Number AND R.User_ID = A.User_ID AND R.Sequence_Number = 1 " & _
                  "WHERE A.CR_Number = @CR_Number"

        With mobjReportSearch
            If Trim(.UserID) <> "ALL" Then
                strSQL &= " AND A.User_ID = @User_ID"
                lstParameters.AddRange({"@User_ID", Trim(.UserID)})
            End If
            If Len(Trim(.MessageType)) <> 0 AndAlso Trim(.MessageType) <> "ALL" Then
                strSQL &= " AND A.Message_Type = @Message_Type"
                lstParameters.AddRange({"@Message_Type", Trim(.MessageType)})
            End If
            If Len(Trim(.DeclarationType)) <> 0 AndAlso Trim(.DeclarationType) <> "ALL" Then
                strSQL &= " AND B.Declaration_Type = @Declaration_Type"
                lstParameters.AddRange({"@Declaration_Type", Trim(.DeclarationType)})
            End If
            For Each aobjFilter As Object() In {New Object() {"IM.Party_Name_1", .ImporterName}, New Object() {"EX.Party_Name_1", .ExporterName}, _
                                                New Object() {"CG.Party_Name_1", .InCarrierAgent}, New Object() {"CA.Party_Name_1", .OutCarrierAgent}, _
                                                New Object() {"TI.Vessel_Name", .InVesselName}, New Object() {"TOU.Vessel_Name", .OutVesselName}, _
                                                New Object() {"TI.Transport_ID", .InFlightNumber}, New Object() {"TOU.Transport_ID", .OutFlightNumber}}
                If Len(Trim(aobjFilter(1))) <> 0 Then
                    Dim strParameter As String = "@Filter" & lstParameters.Count
                    strSQL &= " AND " & CStr(aobjFilter(0)) & " LIKE " & strParameter
                    lstParameters.AddRange({strParameter, "%" & Trim(aobjFilter(1)) & "%"})
                End If
            Next
            If .PermitApprovalDateFrom <> CalnoRixConstant.MinDate AndAlso .PermitApprovalDateTo <> CalnoRixConstant.MinDate Then
                strSQL &= " AND G.Permit_Approval_Date >= @Date_From AND G.Permit_Approval_Date <= @Date_To"
                lstParameters.AddRange({"@Date_From", .PermitApprovalDateFrom.Date, "@Date_To", .PermitApprovalDateTo.Date.AddDays(1).AddSeconds(-1)})
            End If
        End With
        strSQL &= " ORDER BY A.Job_Number " & mstrSortDirection

        Try
            lblSearchResultInfo.Visible = True
            lblSearchResultInfo.Text = "Loading records..."
            lblSearchResultInfo.Update()

            mdtSubmittedDec = FillTable(strSQL, lstParameters.ToArray)
            mbsMessages = New BindingSource
            mbsMessages.DataSource = mdtSubmittedDec

            lblSearchResultInfo.Text = "No records found."
            lblSearchResultInfo.Visible = (mbsMessages.Count = 0)
            lblTotalRecord.Text = "Total Record Found : " & mbsMessages.Count.ToString
        Catch ex As Exception
            ' The previous search's results are dropped, so they are not shown or printed as
            ' this one's.
            mbsMessages = New BindingSource
            lblTotalRecord.Text = "Total Record Found : 0"
            lblSearchResultInfo.Visible = False
            MessageBox.Show("Error at LoadSubmittedDeclaration: " & ex.Message & ". Error has been logged", "Submitted Declaration Report", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
