Imports System.Data.SqlClient

Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

#Region "Summary of ImportQuantityCountryCodes "

    ''' <summary>
    ''' Imports the Product Codes (Quantity) from the IN TableNameXXXXXX.dbf file in the TradeNet.
    ''' </summary>
    ''' <param name="DtExcelTable">Copy the Data from the source DataTable</param>
    ''' <param name="strDatabaseType">Copy the Data to the destination Database</param>
    ''' <param name="destConnection">Copy the Data in to the specified Data Connection</param>
    ''' <param name="trans">Completes the Transact-SQL statement </param>
    ''' <remarks></remarks>
#End Region

    ''' <summary>
    ''' Replaces every row of ttec_casc_product_code_link_hs with the rows of DtExcelTable. Only the
    ''' "SQLEXPRESS" database type is handled; any other value returns without deleting or inserting
    ''' anything.
    ''' </summary>
    Public Sub ImportProductCodes(ByVal DtExcelTable As DataTable, _
                                  ByVal strDatabaseType As String, _
                                  ByVal destConnection As SqlConnection, _
                                  ByVal trans As SqlTransaction)

        Select Case strDatabaseType
            Case "SQLEXPRESS"

                ' The delete runs in the caller's transaction together with the inserts. If the
                ' caller rolls back, the previous rows come back instead of the table being left
                ' empty.
                Dim cmdQI As New SqlCommand("DELETE FROM ttec_casc_product_code_link_hs", destConnection)
                cmdQI.Transaction = trans
                cmdQI.ExecuteNonQuery()
                cmdQI = Nothing

                Dim strSQLInsertQI As String = "INSERT INTO [ttec_casc_product_code_link_hs]" & _
                                                    "([Inhouse_Short_Code],[CASC_Product_Code],[CASC_Product_Quantity],[CASC_Product_UOM],[Time_Stamp],[Description_1],[Import_Indicator], [IM_Control_Departement], [IM_CD_Description], [Export_Indicator], [Ex_Control_Departement],[Ex_CD_Description],[Transhipment_Indicator],[TP_Control_Departement],[TP_CD_Description],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate],[ReferenceID],[EffectiveDate],[ExpiryDate]) " & _
                                                "VALUES (@Inhouse_Short_Code,@CASC_Product_Code,@CASC_Product_Quantity,@CASC_Product_UOM, @Time_Stamp, @Description_1, @Import_Indicator,@IM_Control_Departement, @IM_CD_Description, @Export_Indicator,@Ex_Control_Departement, @Ex_CD_Description, @Transhipment_Indicator, @TP_Control_Departement, @TP_CD_Description, @ReleaseNumber, @ReleaseDate,@PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID, @EffectiveDate,@ExpiryDate)"

                Dim cmdQuantity As New SqlCommand(strSQLInsertQI, destConnection)
                cmdQuantity.Transaction = trans
                cmdQuantity.CommandType = CommandType.Text
                ' Parameters must stay in the same order as the insert column list. The loop below
                ' sets them by position and reads the source row at the same positions.
                cmdQuantity.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@CASC_Product_Code", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@CASC_Product_Quantity", SqlDbType.Decimal)
                cmdQuantity.Parameters.AddWithValue("@CASC_Product_UOM", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
                cmdQuantity.Parameters.AddWithValue("@Description_1", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@Import_Indicator", SqlDbType.TinyInt)
                cmdQuantity.Parameters.AddWithValue("@IM_Control_Departement", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@IM_CD_Description", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@Export_Indicator", SqlDbType.TinyInt)
                cmdQuantity.Parameters.AddWithValue("@Ex_Control_Departement", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@Ex_CD_Description", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@Transhipment_Indicator", SqlDbType.TinyInt)
                cmdQuantity.Parameters.AddWithValue("@TP_Control_Departement", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@TP_CD_Description", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
                cmdQuantity.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
                cmdQuantity.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
                cmdQuantity.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
                cmdQuantity.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

                Dim Columnsq As Integer = 0
                Dim RecCount As Integer = 0
                ' An empty source table still runs the delete above, so the table ends up empty.
                For Each oRowq As DataRow In DtExcelTable.Rows
                    Columnsq = 0
                    ' Indexes 0 to 21 cover all 22 parameters, so every source row needs at least
                    ' 22 columns; a shorter row throws.
                    Do While Columnsq <= 21
                        If Columnsq = 2 Then
                            ' The quantity is stored as 0.00 for every product, whatever the
                            ' source row holds at index 2.
                            cmdQuantity.Parameters(Columnsq).Value = "0.00"
                        ElseIf Columnsq = 4 Then
                            ' Each row is stamped with the time its parameters are set, not once
                            ' per import. Source index 4 is never read.
                            cmdQuantity.Parameters(Columnsq).Value = DateTime.Now
                        Else
                            cmdQuantity.Parameters(Columnsq).Value = oRowq(Columnsq)
                        End If
                        Columnsq += 1
                    Loop
                    ' A row whose insert throws is skipped and its error is logged, so the loop
                    ' goes on with the next row.
                    Try
                        cmdQuantity.ExecuteNonQuery()
                    Catch ex As Exception
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                    Finally
                    End Try
                    ' RecCount and the progress bar also advance for skipped rows, so both count
                    ' rows read, not rows inserted.
                    RecCount += 1
                    TradeEProgressBar.PerformStep()
                Next
                cmdQuantity = Nothing
                ' This only clears the local parameter; the caller's reference to the table is
                ' unaffected.
                DtExcelTable = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Imports the Countries Codes from the TradeNet to SQL 2005 server.
    ''' </summary>
    ''' <param name="DtExcelTable">Copies the Data from the source DataTable </param>
    ''' <param name="strDatabaseType">Copy the Data to the destination Database</param>
    ''' <param name="destConnection">Copy the Data in to the specified Data Connection</param>
    ''' <param name="trans">Completes the Transact-SQL statement </param>
    ''' <remarks>TableNameXXXX.dbf file in the TradeNet</remarks>

    Public Sub ImportCountryCodes(ByVal DtExcelTable As DataTable, _
                                  ByVal strDatabaseType As String, _
                                  ByVal destConnection As SqlConnection, _
                                  ByVal trans As SqlTransaction)

        ' Replaces every row of ttec_country_code with the rows of DtExcelTable. Only "SQLEXPRESS"
        ' is handled; any other value leaves the table untouched.
        Select Case strDatabaseType
            Case "SQLEXPRESS"

                ' The delete shares the caller's transaction with the inserts, so it only stands
                ' if the caller commits.
                Dim cmdQC As New SqlCommand("DELETE FROM ttec_country_code", destConnection)
                cmdQC.Transaction = trans
                cmdQC.ExecuteNonQuery()
                cmdQC = Nothing

                Dim strSQLInsertQC As String = "INSERT INTO " & _
                                               "ttec_country_code " & _
                                               "([Country_Code],[Country_Name],[PO_Import_Indicator],[PO_Export_Indicator],[PO_Both_Indicator],[PO_Description],[Time_Stamp],ReleaseNumber,ReleaseDate,PreviousReleaseNumber,PreviousReleaseDate,ReferenceID,EffectiveDate,ExpiryDate)" & _
                                               "VALUES " & _
                                               "(@Country_Code,@Country_Name,@PO_Import_Indicator,@PO_Export_Indicator,@PO_Both_Indicator,@PO_Description,@Time_Stamp,@ReleaseNumber,@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate) "

                Dim cmdC As New SqlCommand(strSQLInsertQC, destConnection)
                cmdC.Transaction = trans
                cmdC.CommandType = CommandType.Text
                ' These must stay in insert column order, because the loop assigns them by index.
                cmdC.Parameters.AddWithValue("@Country_Code", SqlDbType.VarChar)
                cmdC.Parameters.AddWithValue("@Country_Name", SqlDbType.VarChar)
                cmdC.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
                cmdC.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
                cmdC.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
                cmdC.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
                cmdC.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
                cmdC.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
                cmdC.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
                cmdC.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
                cmdC.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
                cmdC.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
                cmdC.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
                cmdC.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

                Dim Columns As Integer = 0
                ' An empty source table leaves ttec_country_code empty after the delete.
                For Each oRow As DataRow In DtExcelTable.Rows
                    Columns = 0
                    ' Indexes 0 to 13 cover all 14 parameters, so source rows need at least 14
                    ' columns. Source indexes 2 to 6 are never read, because those fields are
                    ' filled here.
                    Do While Columns <= 13
                        Select Case Columns
                            ' The string labels are matched against the integer index as numbers.
                            ' All three PO indicators are stored as 0 for every country.
                            Case "2", "3", "4"
                                cmdC.Parameters(Columns).Value = "0" '"2" - PO Text
                            Case "5"
                                cmdC.Parameters(Columns).Value = oRow(1) 'Using Country_Name Value For PO_Description
                            Case "6"
                                cmdC.Parameters(Columns).Value = DateTime.Now
                            Case Else
                                cmdC.Parameters(Columns).Value = oRow(Columns)
                        End Select
                        Columns += 1
                    Loop
                    ' There is no Try here, so the first insert that fails throws out of the
                    ' method and the remaining rows are not imported.
                    cmdC.ExecuteNonQuery()
                    TradeEProgressBar.PerformStep()
                Next
                cmdC = Nothing
                DtExcelTable = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Replaces every row of ttec_customs_procedure_code_link_hs with the rows of DtExcelTable.
    ''' Only "SQLEXPRESS" is handled; any other value has no effect.
    ''' </summary>
    Private Sub ImportCustomsProcedureCodes(ByVal DtExcelTable As DataTable, _
                                                ByVal strDatabaseType As String, _
                                                ByVal destConnection As SqlConnection, _
                                                ByVal trans As SqlTransaction)

        Select Case strDatabaseType
            Case "SQLEXPRESS"

                ' Same transaction as the inserts, so a rollback by the caller restores the old
                ' codes.
                Dim cmdTC As New SqlCommand("DELETE FROM ttec_customs_procedure_code_link_hs", destConnection)
                cmdTC.Transaction = trans
                cmdTC.ExecuteNonQuery()
                cmdTC = Nothing

                Dim strSQLInsertTC As String = "INSERT INTO " & _
                                    "ttec_customs_procedure_code_link_hs " & _
                                    "([Inhouse_Short_Code],[AdditionalProcedureCode],[CustomsProcedureCode],[Description],[Time_Stamp],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate],[ReferenceID],[EffectiveDate],[ExpiryDate]) " & _
                                    "VALUES " & _
                                    "(@Inhouse_Short_Code,@AdditionalProcedureCode,@CustomsProcedureCode,@Description,@Time_Stamp,@ReleaseNumber,@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate) "

                Dim cmdTR As New SqlCommand(strSQLInsertTC, destConnection)
                cmdTR.Transaction = trans
                cmdTR.CommandType = CommandType.Text
                cmdTR.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
                cmdTR.Parameters.AddWithValue("@AdditionalProcedureCode", SqlDbType.VarChar)
                cmdTR.Parameters.AddWithValue("@CustomsProcedureCode", SqlDbType.VarChar)
                cmdTR.Parameters.AddWithValue("@Description", SqlDbType.VarChar)
                cmdTR.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
                cmdTR.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
                cmdTR.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
                cmdTR.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
                cmdTR.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
                cmdTR.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
                cmdTR.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
                cmdTR.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

                Dim Columnsr As Integer = 0
                For Each oRowR As DataRow In DtExcelTable.Rows
                    Columnsr = 0
                    ' Indexes 0 to 11 cover all 12 parameters, so source rows need at least 12
                    ' columns. Nulls are passed through unchanged.
                    Do While Columnsr <= 11
                        Select Case Columnsr
                            Case "4"
                                ' The current time takes the place of source index 4, which is
                                ' never read.
                                cmdTR.Parameters(Columnsr).Value = DateTime.Now
                            Case Else
                                cmdTR.Parameters(Columnsr).Value = oRowR(Columnsr)
                        End Select
                        Columnsr += 1
                    Loop
                    ' A failing insert throws out of the method, and the rows after it are not
                    ' imported.
                    cmdTR.ExecuteNonQuery()
                    TradeEProgressBar.PerformStep()
                Next
                cmdTR = Nothing
                DtExcelTable = Nothing

        End Select

    End Sub

    ''' <summary>
    ''' Replaces every row of TTEC_HARMONISE_SYSTEM_CODE with the rows of DtExcelTable, up to the
    ''' first row with a blank first column. Only "SQLEXPRESS" is handled.
    ''' </summary>
    Private Sub ImportHSCodes(ByVal DtExcelTable As DataTable, _
                              ByVal strDatabaseType As String, _
                              ByVal destConnection As SqlConnection, _
                              ByVal trans As SqlTransaction)

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim cmdOI As New SqlCommand
                ' The delete joins the caller's transaction, so the emptied table is only kept if
                ' the caller commits.
                cmdOI = New SqlCommand("DELETE FROM TTEC_HARMONISE_SYSTEM_CODE", destConnection)
                cmdOI.Transaction = trans
                cmdOI.ExecuteNonQuery()
                cmdOI = Nothing

                Dim strSQLInsertOI As String = "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE " & _
                                               "( Inhouse_Short_Code," & _
                                               " HS_Code," & _
                                               " SITC_Code," & _
                                               " Description_1," & _
                                               " Description_2," & _
                                               " Description_3," & _
                                               " Description_4," & _
                                               " HS_UOM," & _
                                               " HS_Type," & _
                                               " Six_Digit_AHTN_Indicator," & _
                                               " Brand," & _
                                               " Model," & _
                                               " Controlled_Indicator," & _
                                               " Import_Indicator," & _
                                               " Export_Indicator," & _
                                               " Transhipment_Indicator," & _
                                               " Duty_Rate_Description," & _
                                               " Duty_Rate_UOM," & _
                                               " Duty_Rate_Type," & _
                                               " Duty_Rate_1_Full," & _
                                               " Duty_Rate_2_Excise," & _
                                               " Duty_Rate_3," & _
                                               " Preferential_Rate," & _
                                               " PO_Import_Indicator," & _
                                               " PO_Export_Indicator," & _
                                               " PO_Both_Indicator," & _
                                               " PO_Description," & _
                                               " Time_Stamp," & _
                                               " Other_Tax_Rate," & _
                                               " IM_CA_Description," & _
                                               " EX_CA_Description," & _
                                               " TP_CA_Description," & _
                                               " ReleaseNumber," & _
                                               " ReleaseDate," & _
                                               " PreviousReleaseNumber," & _
                                               " PreviousReleaseDate," & _
                                               " ReferenceID," & _
                                               " Description_5," & _
                                               " Description_6," & _
                                               " Description_7," & _
                                               " Description_8," & _
                                               " Description_9," & _
                                               " Description_10," & _
                                               " Description_11," & _
                                               "EffectiveDate," & _
                                               " ExpiryDate)" & _
                                               " VALUES " & _
                                               "( @Inhouse_Short_Code," & _
                                               " @HS_Code," & _
                                               " @SITC_Code," & _
                                               " @Description_1," & _
                                               " @Description_2," & _
                                               " @Description_3," & _
                                               " @Description_4," & _
                                               " @HS_UOM," & _
                                               " @HS_Type," & _
                                               " @Six_Digit_AHTN_Indicator," & _
                                               " @Brand," & _
                                               " @Model," & _
                                               " @Controlled_Indicator," & _
                                               " @Import_Indicator," & _
                                               " @Export_Indicator," & _
                                               " @Transhipment_Indicator," & _
                                               " @Duty_Rate_Description," & _
                                               " @Duty_Rate_UOM," & _
                                               " @Duty_Rate_Type," & _
                                               " @Duty_Rate_1_Full," & _
                                               " @Duty_Rate_2_Excise," & _
                                               " @Duty_Rate_3," & _
                                               " @Preferential_Rate, " & _
                                               " @PO_Import_Indicator," & _
                                               " @PO_Export_Indicator," & _
                                               " @PO_Both_Indicator, " & _
                                               " @PO_Description," & _
                                               " @Time_Stamp," & _
                                               " @Other_Tax_Rate," & _
                                               " @IM_CA_Description," & _
                                               " @EX_CA_Description," & _
                                               " @TP_CA_Description," & _
                                               " @ReleaseNumber," & _
                                               " @ReleaseDate," & _
                                               " @PreviousReleaseNumber," & _
                                               " @PreviousReleaseDate," & _
                                               " @ReferenceID," & _
                                               " @Description_5," & _
                                               " @Description_6," & _
                                               " @Description_7," & _
                                               " @Description_8," & _
                                               " @Description_9," & _
                                               " @Description_10," & _
                                               " @Description_11," & _
                                               "@EffectiveDate," & _
                                               " @ExpiryDate)"

                Dim cmdHarmoniseSystemCode As New SqlCommand(strSQLInsertOI, destConnection)
                cmdHarmoniseSystemCode.Transaction = trans
                cmdHarmoniseSystemCode.CommandType = CommandType.Text
                ' Each insert may run for up to 120 seconds before it times out, instead of the
                ' 30-second default.
                cmdHarmoniseSystemCode.CommandTimeout = 120
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@HS_Code", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@SITC_Code", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_1", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_2", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_3", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_4", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@HS_UOM", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@HS_Type", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Brand", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Model", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Controlled_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Import_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Export_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Transhipment_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Duty_Rate_Description", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Duty_Rate_UOM", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Duty_Rate_Type", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Duty_Rate_1_Full", SqlDbType.Decimal)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Duty_Rate_2_Excise", SqlDbType.Decimal)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Duty_Rate_3", SqlDbType.Decimal)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Preferential_Rate", SqlDbType.Decimal)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Other_Tax_Rate", SqlDbType.Decimal)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@IM_CA_Description", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@EX_CA_Description", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@TP_CA_Description", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_5", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_6", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_7", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_8", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_9", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_10", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@Description_11", SqlDbType.VarChar)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
                cmdHarmoniseSystemCode.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

                Dim Columnso As Integer = 0
                For Each oRowO As DataRow In DtExcelTable.Rows
                    ' DBNull.Value.ToString is an empty string, so a first column that is null or
                    ' holds empty text ends the import here. Any rows after it are skipped, even
                    ' rows that are filled.
                    If oRowO.Item(0).ToString = DBNull.Value.ToString Then Exit For 'Exit import at first blank line
                    Columnso = 0
                    ' Indexes 0 to 43 cover all 44 parameters, so source rows need at least 44
                    ' columns.
                    Do While Columnso <= 43
                        Select Case Columnso
                            Case "9", "12", "13", "14", "15", "23", "24", "25"
                                ' CBool throws on DBNull or on a value it cannot convert, so these
                                ' columns must hold a usable value on every imported row. A
                                ' failure here ends the method with the exception.
                                cmdHarmoniseSystemCode.Parameters(Columnso).Value = CBool(oRowO.Item(Columnso)) '"9","12"-"15","23"-"25" - BIT field
                            Case "19", "20", "21", "22"
                                ' CDec likewise throws on DBNull or non-numeric text, so every
                                ' imported row needs a number in the four rate columns.
                                cmdHarmoniseSystemCode.Parameters(Columnso).Value = CDec(oRowO.Item(Columnso)) '"19" - Decimal(6,3) field
                            Case "27"
                                ' The import time set above is kept; source index 27 is never read.
                            Case Else

                                ' Other nulls are sent as empty strings, not as SQL NULL. An empty
                                ' text cell in the source takes the same path.
                                If oRowO.Item(Columnso).ToString = DBNull.Value.ToString Then
                                    cmdHarmoniseSystemCode.Parameters(Columnso).Value = String.Empty
                                Else
                                    cmdHarmoniseSystemCode.Parameters(Columnso).Value = oRowO.Item(Columnso)
                                End If

                        End Select
                        Columnso += 1
                    Loop
                    ' There is no Try around the insert, so one failing row ends the method with
                    ' the exception.
                    cmdHarmoniseSystemCode.ExecuteNonQuery()
                    TradeEProgressBar.PerformStep()

                Next

                cmdHarmoniseSystemCode = Nothing
                DtExcelTable = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Replaces every row of ttec_international_port_code with the rows of DtExcelTable. Only
    ''' "SQLEXPRESS" is handled; any other value leaves the table untouched.
    ''' </summary>
    Private Sub ImportPortCodes(ByVal DtExcelTable As DataTable, _
                                ByVal strDatabaseType As String, _
                                ByVal destConnection As SqlConnection, _
                                ByVal trans As SqlTransaction)

        Select Case strDatabaseType
            Case "SQLEXPRESS"

                ' Same transaction as the inserts, so a rollback by the caller restores the
                ' previous ports.
                Dim cmdIC As New SqlCommand("DELETE FROM ttec_international_port_code", destConnection)
                cmdIC.Transaction = trans
                cmdIC.ExecuteNonQuery()
                cmdIC = Nothing

                Dim strSQLInsertIC As String = "INSERT INTO " & _
                                               "ttec_international_port_code " & _
                                               "([Port_Code],[Port_Name],[PO_Import_Indicator],[PO_Export_Indicator],[PO_Both_Indicator],[PO_Description],[Time_Stamp],ReleaseNumber,ReleaseDate,PreviousReleaseNumber,PreviousReleaseDate,ReferenceID,EffectiveDate,ExpiryDate)" & _
                                               "VALUES " & _
                                               "(@Port_Code,@Port_Name,@PO_Import_Indicator,@PO_Export_Indicator,@PO_Both_Indicator,@PO_Description,@Time_Stamp,@ReleaseNumber,@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate) "

                Dim cmdP As New SqlCommand(strSQLInsertIC, destConnection)
                cmdP.Transaction = trans
                cmdP.CommandType = CommandType.Text
                ' These must stay in insert column order, because the loop assigns them by index.
                cmdP.Parameters.AddWithValue("@Port_Code", SqlDbType.VarChar)
                cmdP.Parameters.AddWithValue("@Port_Name", SqlDbType.VarChar)
                cmdP.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
                cmdP.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
                cmdP.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
                cmdP.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
                cmdP.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
                cmdP.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
                cmdP.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
                cmdP.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
                cmdP.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
                cmdP.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
                cmdP.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
                cmdP.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

                Dim ColumnsP As Integer = 0
                For Each oRowP As DataRow In DtExcelTable.Rows
                    ColumnsP = 0
                    ' Source rows need at least 14 columns. Source indexes 2 to 6 are never read,
                    ' because those fields are filled here.
                    Do While ColumnsP <= 13
                        Select Case ColumnsP
                            ' All three PO indicators are stored as 0 for every port.
                            Case "2", "3", "4"
                                cmdP.Parameters(ColumnsP).Value = "0" '"2" - PO Text
                            Case "5"
                                cmdP.Parameters(ColumnsP).Value = oRowP(1) 'Using Port_Name Value For PO_Description
                            Case "6"
                                cmdP.Parameters(ColumnsP).Value = DateTime.Now
                            Case Else
                                cmdP.Parameters(ColumnsP).Value = oRowP(ColumnsP)
                        End Select
                        ColumnsP += 1
                    Loop
                    ' A failing insert throws out of the method, and the remaining rows are not
                    ' imported.
                    cmdP.ExecuteNonQuery()
                    TradeEProgressBar.PerformStep()
                Next
                cmdP = Nothing
                DtExcelTable = Nothing
        End Select

    End Sub

End Class
