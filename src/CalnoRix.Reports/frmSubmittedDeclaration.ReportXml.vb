Imports CalnoRix.Utilities
Imports CalnoRix.XMLSerializer
Imports CalnoRix.Views
Imports CrystalDecisions.CrystalReports.Engine

Imports System.Text
Imports System.Xml
Imports System.IO
Imports System.Collections.Specialized

Partial Public Class frmSubmittedDeclaration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the submitted-declaration XML from dt and writes it to a fixed file in the database
    ''' directory. mobjReportSearch must already be set, and tsStatusCRNumber must hold the company
    ''' CR number. dt must have every column read below. dt is disposed in Finally, so the caller
    ''' must not use it after this call.
    ''' </summary>
    Private Sub WriteSubmittedDecReportXML(ByVal dt As DataTable)

        Dim sbr As StringBuilder
        Dim strFileName As String

        Dim objSR As StreamWriter
        Dim strCompanyName As String

        ' Totals start as "0.00" so that Val reads 0 before the first row is added.
        Dim strTotalCustDuty As String = "0.00"
        Dim strTotalExDuty As String = "0.00"
        Dim strTotalCIFFOBAmt As String = "0.00"
        Dim strTotalGSTAmt As String = "0.00"
        Dim strTotalAmtPaid As String = "0.00"
        Dim strTotalOtherTaxAmt As String = "0.00"
        ' The outer pack total starts as "0" because it is written without decimals in the footer.
        Dim strTotalOuterPackValue As String = "0"

        Dim strTotalGrossWeightValue As String = "0.00"

        Dim strPlaceOfRelateCode As String
        Dim strDBType As String

        Dim objCmd As SqlClient.SqlCommand
        Dim objConn As SqlClient.SqlConnection
        Dim strSQL As String

        Dim objSQLiteCmd As SQLite.SQLiteCommand
        Dim objSQLiteConn As SQLite.SQLiteConnection
        Dim strSQLiteSQL As String
        Dim dr As DataRow

        Dim strXMLData As String

        Dim colSubmittedDec As StringCollection
        colSubmittedDec = New System.Collections.Specialized.StringCollection
        sbr = New StringBuilder
        Try
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ' The bar's maximum equals the row count, and one PerformStep runs per row. The bar
            ' therefore fills exactly when the last TradeNetMessage is written. With zero rows,
            ' the maximum is 0 and the loop does not run.
            ToolStripProgressBar1.Maximum = dt.Rows.Count

            ' The dateTime attribute joins year, month, day, hour and minute with no zero padding.
            ' Month 3 and day 7 give "37", and month 10 and day 1 also give "101", so the
            ' attribute's length varies. The instanceIdentifier attribute is always 0.
            sbr.Append("<?xml version=""1.0"" encoding=""UTF-8""?><TradenetDeclaration xmlns=""urn:sollavio:tn:schema:xsd:TradenetDeclaration"" xmlns:cbc=""urn:sollavio:tn:schema:xsd:CommonBasicComponents-2"" xmlns:cac=""urn:sollavio:tn:schema:xsd:CommonAggregateComponents-2"" xmlns:inp=""urn:sollavio:tn:schema:xsd:InNonPayment"" xmlns:ipt=""urn:sollavio:tn:schema:xsd:InPayment"" xmlns:out=""urn:sollavio:tn:schema:xsd:OutwardDeclaration"" xmlns:tnp=""urn:sollavio:tn:schema:xsd:TranshipmentMovement"" xmlns:coo=""urn:sollavio:tn:schema:xsd:CertificateOfOrigin"" dateTime=""" & DateTime.Now.Year & DateTime.Now.Month & DateTime.Now.Day & DateTime.Now.Hour & DateTime.Now.Minute & """ instanceIdentifier=""" & 0 & """>")

            sbr.Append("<SubmittedDeclarationReport>")
            sbr.Append("<ReportHeader>")
            ' The CR number is written as it appears in the status label, untrimmed. The company
            ' lookup below uses the trimmed text.
            sbr.Append("<CompanyUENNumber>" + tsStatusCRNumber.Text + "</CompanyUENNumber>")

            strDBType = CalnoRixRegReader.getDatabaseType
            ' Only "SQLEXPRESS" and "SQLite" run a query here. Any other database type leaves
            ' strCompanyName unset, and the report then gets an empty CompanyName element.
            Select Case strDBType
                Case "SQLEXPRESS"
                    strSQL = CalnoRixRegReader.getConnString(strDBType, "")
                    objConn = New SqlClient.SqlConnection(strSQL)
                    objCmd = New SqlClient.SqlCommand

                    objConn.Open()
                    Try
                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' SQL Server joins the two name parts with "+". The SQLite branch below
                        ' uses "||" for the same result.
                        .CommandText = "SELECT Company_Name_1 + Company_Name_2 FROM ttec_configuration_code WHERE Company_CR_Number = @CRNumber"
                        ' The trimmed CR number is the lookup key. Leading or trailing spaces in
                        ' the label do not stop a match.
                        .Parameters.AddWithValue("@CRNumber", tsStatusCRNumber.Text.Trim)
                        strCompanyName = CStr(.ExecuteScalar)
                    End With
                    Finally
                    objConn.Close()
                    objCmd.Dispose()
                    End Try
                Case "SQLite"
                    strSQLiteSQL = CalnoRixRegReader.getConnString(strDBType, "")

                    objSQLiteConn = New SQLite.SQLiteConnection(strSQLiteSQL)
                    objSQLiteCmd = New SQLite.SQLiteCommand

                    objSQLiteConn.Open()
                    Try
                    With objSQLiteCmd
                        .Connection = objSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT Company_Name_1 || Company_Name_2 FROM ttec_configuration_code WHERE Company_CR_Number = @CRNumber"
                        .Parameters.AddWithValue("@CRNumber", tsStatusCRNumber.Text.Trim)
                        strCompanyName = CStr(.ExecuteScalar)
                    End With
                    Finally
                    objSQLiteConn.Close()
                    objSQLiteCmd.Dispose()
                    End Try
            End Select

            ' An empty CompanyName element is still written, so the header always has the same set
            ' of elements.
            If String.IsNullOrEmpty(strCompanyName) = True Then
                sbr.Append("<CompanyName>" + "" + "</CompanyName>")
            Else
                ' "&" must be escaped first. If it ran after the other replacements, the "&" in
                ' "&quot;", "&lt;" and the rest would be escaped a second time.
                strXMLData = strCompanyName.Replace("&", "&amp;").Trim
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<CompanyName>" + strXMLData + "</CompanyName>")
            End If

            ' UserID is trimmed and escaped the same way as the company name before it is written.
            strXMLData = mobjReportSearch.UserID.Replace("&", "&amp;").Trim
            strXMLData = strXMLData.Replace("""", "&quot;")
            strXMLData = strXMLData.Replace("'", "&apos;")
            strXMLData = strXMLData.Replace("<", "&lt;")
            strXMLData = strXMLData.Replace(">", "&gt;")
            sbr.Append("<UserID>" + strXMLData + "</UserID>")


            sbr.Append("<MessageType>" + mobjReportSearch.MessageType + "</MessageType>")
            sbr.Append("<DeclarationType>" + mobjReportSearch.DeclarationType + "</DeclarationType>")


            sbr.Append("<DateFrom>" & mobjReportSearch.PermitApprovalDateFrom & "</DateFrom>")
            sbr.Append("<DateTo>" & mobjReportSearch.PermitApprovalDateTo & "</DateTo>")

            sbr.Append("</ReportHeader>")

            ' Each DataRow becomes one TradeNetMessage, in the order the rows appear in dt.
            ' Duplicate permits are not dropped from this list, only from the totals.
            For Each dr In dt.Rows
                sbr.Append("<TradeNetMessage>")
                sbr.Append("<Job_Number>" + dr("Job_Number").ToString + "</Job_Number>")
                sbr.Append("<Permit_Number>" + dr("Permit_Number").ToString + "</Permit_Number>")
                sbr.Append("<Permit_Approval_Date>" + dr("Permit_Approval_Date_Time").ToString + "</Permit_Approval_Date>")
                sbr.Append("<Previous_Permit_Number>" + dr("Previous_Permit_Number").ToString + "</Previous_Permit_Number>")
                strXMLData = dr("ImporterName").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<ImporterName>" + strXMLData + "</ImporterName>")
                strXMLData = dr("ExporterName").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<ExporterName>" + strXMLData + "</ExporterName>")
                strXMLData = dr("InCarrierAgentName").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<InCarrierAgentName>" + strXMLData + "</InCarrierAgentName>")

                strXMLData = dr("OutCarrierAgentName").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<OutCarrierAgentName>" + strXMLData + "</OutCarrierAgentName>")

                strXMLData = dr("ConsigneeName").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<ConsigneeName>" + strXMLData + "</ConsigneeName>")

                strXMLData = dr("Invoice_Number").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<Invoice_Number>" + strXMLData + "</Invoice_Number>")

                strXMLData = dr("InVesselName").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<InVesselName>" + strXMLData + "</InVesselName>")

                strXMLData = dr("InVesselFlightNumber").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<InVesselFlightNumber>" + strXMLData + "</InVesselFlightNumber>")

                sbr.Append("<ArrivalDate>" + dr("Arrival_Date").ToString + "</ArrivalDate>")
                sbr.Append("<Country_Origin>" + dr("Country_Origin").ToString + "</Country_Origin>")

                strXMLData = dr("PortOfLoading").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<PortOfLoading>" + strXMLData + "</PortOfLoading>")

                strXMLData = dr("InMAWBOUCROBL_Number").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<InMAWBOUCROBL_Number>" + strXMLData + "</InMAWBOUCROBL_Number>")

                strXMLData = dr("InHAWBHUCRHBL_Number").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<InHAWBHUCRHBL_Number>" + strXMLData + "</InHAWBHUCRHBL_Number>")

                strXMLData = dr("OutVesselName").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<OutVesselName>" + strXMLData + "</OutVesselName>")

                strXMLData = dr("OutVesselFlightNumber").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<OutVesselFlightNumber>" + strXMLData + "</OutVesselFlightNumber>")

                sbr.Append("<DepartureDate>" + dr("Departure_Date").ToString + "</DepartureDate>")

                strXMLData = dr("CountryofDestination").ToString
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<CountryOfDestination>" + strXMLData + "</CountryOfDestination>")

                strXMLData = dr("PortOfDischarge").ToString
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<PortOfDischarge>" + strXMLData + "</PortOfDischarge>")

                strXMLData = dr("OutMAWBOUCROBL_Number").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<OutMAWBOUCROBL_Number>" + strXMLData + "</OutMAWBOUCROBL_Number>")

                strXMLData = dr("OutHAWBHUCRHBL_Number").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<OutHAWBHUCRHBL_Number>" + strXMLData + "</OutHAWBHUCRHBL_Number>")

                strXMLData = dr("PlaceOfRelease").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                ' When the row has no place of release, this falls back to Release_Location_Code
                ' in ttec_ted_cargo for the same job number. If that lookup yields nothing, an
                ' empty PlaceOfRelease element is written, so the element is always present.
                If String.IsNullOrEmpty(strXMLData) = True Then
                    Select Case strDBType
                        Case "SQLEXPRESS"
                            strSQL = CalnoRixRegReader.getConnString(strDBType, "")
                            objConn = New SqlClient.SqlConnection(strSQL)
                            objCmd = New SqlClient.SqlCommand

                            objConn.Open()
                            Try
                            With objCmd
                                .Connection = objConn
                                .CommandTimeout = 120
                                .CommandText = "SELECT Release_Location_Code FROM ttec_ted_cargo WHERE Job_Number = @JobNumber"
                                ' The job number is passed as a parameter taken from the row's
                                ' ToString. A DBNull job number becomes an empty string.
                                .Parameters.AddWithValue("@JobNumber", dr("Job_Number").ToString)
                                strPlaceOfRelateCode = CStr(.ExecuteScalar)
                            End With
                            Finally
                            objConn.Close()
                            objCmd.Dispose()
                            End Try
                        Case "SQLite"
                            strSQLiteSQL = CalnoRixRegReader.getConnString(strDBType, "")

                            objSQLiteConn = New SQLite.SQLiteConnection(strSQLiteSQL)
                            objSQLiteCmd = New SQLite.SQLiteCommand

                            objSQLiteConn.Open()
                            Try
                            With objSQLiteCmd
                                .Connection = objSQLiteConn
                                .CommandTimeout = 120
                                .CommandText = "SELECT Release_Location_Code FROM ttec_ted_cargo WHERE Job_Number = @JobNumber"
                                .Parameters.AddWithValue("@JobNumber", dr("Job_Number").ToString)
                                strPlaceOfRelateCode = CStr(.ExecuteScalar)
                            End With
                            Finally
                            objSQLiteConn.Close()
                            objSQLiteCmd.Dispose()
                            End Try
                    End Select

                    If String.IsNullOrEmpty(strPlaceOfRelateCode) = False Then
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("&", "&amp;").Trim
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("""", "&quot;")
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("'", "&apos;")
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("<", "&lt;")
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace(">", "&gt;")
                        sbr.Append("<PlaceOfRelease>" + strPlaceOfRelateCode + "</PlaceOfRelease>")
                    Else
                        sbr.Append("<PlaceOfRelease>" + "" + "</PlaceOfRelease>")
                    End If

                Else
                    strXMLData = strXMLData.Trim
                    strXMLData = strXMLData.Replace("""", "&quot;")
                    strXMLData = strXMLData.Replace("'", "&apos;")
                    strXMLData = strXMLData.Replace("<", "&lt;")
                    strXMLData = strXMLData.Replace(">", "&gt;")
                    sbr.Append("<PlaceOfRelease>" + strXMLData + "</PlaceOfRelease>")
                End If

                strXMLData = dr("PlaceOfReceipt").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;")
                ' This follows the same fallback as place of release, but reads
                ' Receipt_Location_Code. strPlaceOfRelateCode is shared by both lookups, and each
                ' query overwrites the earlier value.
                If String.IsNullOrEmpty(strXMLData) = True Then
                    Select Case strDBType
                        Case "SQLEXPRESS"
                            strSQL = CalnoRixRegReader.getConnString(strDBType, "")
                            objConn = New SqlClient.SqlConnection(strSQL)
                            objCmd = New SqlClient.SqlCommand

                            objConn.Open()
                            Try
                            With objCmd
                                .Connection = objConn
                                .CommandTimeout = 120
                                .CommandText = "SELECT Receipt_Location_Code FROM ttec_ted_cargo WHERE Job_Number = @JobNumber"
                                .Parameters.AddWithValue("@JobNumber", dr("Job_Number").ToString)
                                strPlaceOfRelateCode = CStr(.ExecuteScalar)
                            End With
                            Finally
                            objConn.Close()
                            objCmd.Dispose()
                            End Try
                        Case "SQLite"
                            strSQLiteSQL = CalnoRixRegReader.getConnString(strDBType, "")

                            objSQLiteConn = New SQLite.SQLiteConnection(strSQLiteSQL)
                            objSQLiteCmd = New SQLite.SQLiteCommand

                            objSQLiteConn.Open()
                            Try
                            With objSQLiteCmd
                                .Connection = objSQLiteConn
                                .CommandTimeout = 120
                                .CommandText = "SELECT Receipt_Location_Code FROM ttec_ted_cargo WHERE Job_Number = @JobNumber"
                                .Parameters.AddWithValue("@JobNumber", dr("Job_Number").ToString)
                                strPlaceOfRelateCode = CStr(.ExecuteScalar)
                            End With
                            Finally
                            objSQLiteConn.Close()
                            objSQLiteCmd.Dispose()
                            End Try
                    End Select

                    If String.IsNullOrEmpty(strPlaceOfRelateCode) = False Then
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("&", "&amp;").Trim
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("""", "&quot;")
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("'", "&apos;")
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace("<", "&lt;")
                        strPlaceOfRelateCode = strPlaceOfRelateCode.Replace(">", "&gt;")
                        sbr.Append("<PlaceOfReceipt>" + strPlaceOfRelateCode + "</PlaceOfReceipt>")
                    Else
                        sbr.Append("<PlaceOfReceipt>" + "" + "</PlaceOfReceipt>")
                    End If
                Else
                    strXMLData = strXMLData.Trim
                    strXMLData = strXMLData.Replace("""", "&quot;")
                    strXMLData = strXMLData.Replace("'", "&apos;")
                    strXMLData = strXMLData.Replace("<", "&lt;")
                    strXMLData = strXMLData.Replace(">", "&gt;")
                    sbr.Append("<PlaceOfReceipt>" + strXMLData + "</PlaceOfReceipt>")
                End If

                ' Per-row amounts are written exactly as the DataRow value's ToString produces
                ' them, with no "#.00" formatting. Their format can differ from the footer totals.
                sbr.Append("<TotalCustomsDutyAmount>" + dr("TotalCustomsDutyAmount").ToString + "</TotalCustomsDutyAmount>")
                sbr.Append("<TotalExciseDutyAmount>" + dr("TotalExciseDutyAmount").ToString + "</TotalExciseDutyAmount>")
                sbr.Append("<TotalCIFFOB>" + dr("TotalCIFFOBAmount").ToString + "</TotalCIFFOB>")
                sbr.Append("<TotalGST>" + dr("TotalGSTAmount").ToString + "</TotalGST>")
                sbr.Append("<TotalAmountPaid>" + dr("TotalAmountPaid").ToString + "</TotalAmountPaid>")
                sbr.Append("<TotalOtherTaxAmount>" + dr("TotalOtherTaxAmount").ToString + "</TotalOtherTaxAmount>")
                sbr.Append("<TotalNumberOfItems>" + dr("TotalNumberOfItems").ToString + "</TotalNumberOfItems>")
                sbr.Append("<GSTRate>" + dr("GSTRate").ToString + "</GSTRate>")
                sbr.Append("<CertificateNumber>" + dr("CertificateNumber").ToString + "</CertificateNumber>")
                sbr.Append("<TotalOuterPackValue>" + dr("TotalOuterPackValue").ToString + "</TotalOuterPackValue>")
                sbr.Append("<TotalOuterPackUOM>" + dr("TotalOuterPackUOM").ToString + "</TotalOuterPackUOM>")

                sbr.Append("<TotalGrossWeightValue>" + dr("TotalGrossWeightValue").ToString + "</TotalGrossWeightValue>")
                sbr.Append("<TotalGrossWeightUOM>" + dr("TotalGrossWeightUOM").ToString + "</TotalGrossWeightUOM>")

                strXMLData = dr("Remarks").ToString.Trim
                strXMLData = strXMLData.Replace("&", "&amp;").Trim
                strXMLData = strXMLData.Replace("""", "&quot;")
                strXMLData = strXMLData.Replace("'", "&apos;")
                strXMLData = strXMLData.Replace("<", "&lt;")
                strXMLData = strXMLData.Replace(">", "&gt;")
                sbr.Append("<Remarks>" + strXMLData + "</Remarks>")

                ' A row adds to the footer totals only when its permit number has not been seen on
                ' an earlier row. A permit repeated across rows is counted once. Each repeated row
                ' still writes its own TradeNetMessage with its own amounts. The check must run
                ' before this row's key is added to colSubmittedDec just below; otherwise every
                ' row would match itself and nothing would be totalled.
                If CheckPermitRecordExists(colSubmittedDec, dr("Job_Number").ToString, dr("Permit_Number").ToString) = False Then


                    ' Running totals are kept as strings and read back with Val on every row. For
                    ' example, Val("0.00") + 12.5 gives 12.5, stored as "12.5"; the next row adds
                    ' to that value.
                    strTotalCustDuty = (Val(strTotalCustDuty) + Val(dr("TotalCustomsDutyAmount"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    strTotalExDuty = (Val(strTotalExDuty) + Val(dr("TotalExciseDutyAmount"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    strTotalCIFFOBAmt = (Val(strTotalCIFFOBAmt) + Val(dr("TotalCIFFOBAmount"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    strTotalGSTAmt = (Val(strTotalGSTAmt) + Val(dr("TotalGSTAmount"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    strTotalAmtPaid = (Val(strTotalAmtPaid) + Val(dr("TotalAmountPaid"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    strTotalOtherTaxAmt = (Val(strTotalOtherTaxAmt) + Val(dr("TotalOtherTaxAmount"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    strTotalOuterPackValue = (Val(strTotalOuterPackValue) + Val(dr("TotalOuterPackValue"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                    strTotalGrossWeightValue = (Val(strTotalGrossWeightValue) + Val(dr("TotalGrossWeightValue"))).ToString(System.Globalization.CultureInfo.InvariantCulture)
                End If

                'Add to string collection

                colSubmittedDec.Add(String.Format("{0},{1}", dr("Job_Number").ToString, dr("Permit_Number").ToString))

                sbr.Append("</TradeNetMessage>")

                ToolStripProgressBar1.PerformStep()

            Next

            sbr.Append("<ReportFooter>")
            ' The "#.00" format always shows two decimals, but the integer part is optional.
            ' 1234.5 prints as "1234.50", and a zero total prints as ".00" with no leading digit.
            sbr.Append("<GrandTotalCustomsDutyAmount>" + Format(Val(strTotalCustDuty), "#.00") + "</GrandTotalCustomsDutyAmount>")
            sbr.Append("<GrandTotalExciseDutyAmount>" + Format(Val(strTotalExDuty), "#.00") + "</GrandTotalExciseDutyAmount>")
            sbr.Append("<GrandTotalCIFFOBAmount>" + Format(Val(strTotalCIFFOBAmt), "#.00") + "</GrandTotalCIFFOBAmount>")
            sbr.Append("<GrandTotalGSTAmount>" + Format(Val(strTotalGSTAmt), "#.00") + "</GrandTotalGSTAmount>")
            sbr.Append("<GrandTotalAmountPaid>" + Format(Val(strTotalAmtPaid), "#.00") + "</GrandTotalAmountPaid>")
            sbr.Append("<GrandTotalOtherTaxAmount>" + Format(Val(strTotalOtherTaxAmt), "#.00") + "</GrandTotalOtherTaxAmount>")
            ' The outer pack total is written as the plain Val result, without the "#.00" format.
            ' A sum of 3 prints as "3", not "3.00".
            sbr.Append("<GrandTotalOuterPackValue>" & Val(strTotalOuterPackValue) & "</GrandTotalOuterPackValue>")
            sbr.Append("<GrandTotalGrossWeightValue>" + Format(Val(strTotalGrossWeightValue), "#.00") + "</GrandTotalGrossWeightValue>")

            sbr.Append("</ReportFooter>")
            sbr.Append("</SubmittedDeclarationReport></TradenetDeclaration>")

            ' The directory and file name are joined with "+". The file lands inside the database
            ' directory only if getDatabaseDirectory ends with a path separator.
            strFileName = CalnoRixRegReader.getDatabaseDirectory + "SubmittedDeclarationReport.xml"

            ' Any earlier report file is deleted and replaced, so only the latest run's output
            ' remains.
            If File.Exists(strFileName) = True Then
                File.Delete(strFileName)
            End If

            ' StreamWriter(path) writes UTF-8 without a byte order mark. This matches the encoding
            ' named in the XML declaration.
            objSR = New StreamWriter(strFileName)
            objSR.Write(sbr)
            objSR.Close()
            objSR.Dispose()

        Catch ex As Exception
            Throw ex
        Finally
            ' The cursor is reset and the progress bar hidden in Finally, so the form recovers
            ' even when a query or the file write throws.
            Cursor = Cursors.Default
            ' Disposing dt here ends the table's use for the caller as well, whether the method
            ' succeeds or fails.
            dt.Dispose()

            ToolStripProgressBar1.Visible = False
            colSubmittedDec = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when strPermitNumber equals the permit part of any "job,permit" entry already
    ''' collected. Only the permit number is compared; the job number parsed from each entry plays
    ''' no part. A Nothing or empty collection gives False.
    ''' </summary>
    Public Function CheckPermitRecordExists(ByVal colSubmittedDec As StringCollection, ByVal strJobNumber As String, ByVal strPermitNumber As String) As Boolean

        Dim strTempArray() As String

        Dim strTempJobNumber As String
        Dim strTempPermitNumber As String
        ' The function returns False unless a matching permit is found in the loop.
        CheckPermitRecordExists = False
        If IsNothing(colSubmittedDec) = False Then
            If colSubmittedDec.Count = 0 Then
                Return False
            End If
            ' The upper bound is Count - 1, so the array holds exactly Count entries for CopyTo.
            Dim arrStr(colSubmittedDec.Count - 1) As String
            colSubmittedDec.CopyTo(arrStr, 0)
            System.Array.Sort(arrStr)
            For Each str As String In arrStr
                ' Each entry was stored as "job,permit". Index 1 is taken to be the permit number.
                strTempArray = str.Split(",")
                strTempJobNumber = strTempArray(0).ToString
                strTempPermitNumber = strTempArray(1).ToString

                ' A match on permit number alone counts as a duplicate, whatever the job number.
                ' Two rows with the same permit number but different job numbers are therefore
                ' treated as one permit.
                If strPermitNumber = strTempPermitNumber Then
                    'Exact Duplicate Permit
                    Return True
                End If
            Next
        End If

    End Function

    Private Sub frmSubmittedDeclaration_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub
End Class
