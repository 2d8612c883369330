Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports System.Windows.Forms

Imports System.Data.Sql
Imports System.Data.SqlTypes

Imports CalnoRix.Utilities

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements IHarmoniseSystemCode

#Region " Public Methods "

    ''' <summary>
    ''' Writes one tariff code row and replaces all its product and licence links inside one
    ''' transaction on the configured database. The row is chosen by strInhouseShortCode, which is
    ''' passed ByRef but is not changed here.
    ''' </summary>
    Public Sub UpdateAll(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.UpdateAll
        'there is no autonumbers in this table

        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        'assign property variables from param
        InhouseShortCode = sHarmoniseSystemCode.InhouseShortCode
        ' Values are copied onto the class properties first because every branch builds its
        ' parameters from the properties, not from the struct.
        HSCode = sHarmoniseSystemCode.HSCode
        SITCCode = sHarmoniseSystemCode.SITCCode
        Description1 = sHarmoniseSystemCode.Description1
        Description2 = sHarmoniseSystemCode.Description2
        Description3 = sHarmoniseSystemCode.Description3
        Description4 = sHarmoniseSystemCode.Description4
        Description5 = sHarmoniseSystemCode.Description5
        Description6 = sHarmoniseSystemCode.Description6
        Description7 = sHarmoniseSystemCode.Description7
        Description8 = sHarmoniseSystemCode.Description8
        Description9 = sHarmoniseSystemCode.Description9
        Description10 = sHarmoniseSystemCode.Description10
        Description11 = sHarmoniseSystemCode.Description11
        HSUOM = sHarmoniseSystemCode.HSUOM
        HSType = sHarmoniseSystemCode.HSType
        SixDigitAHTNIndicator = sHarmoniseSystemCode.SixDigitAHTNIndicator
        Brand = sHarmoniseSystemCode.Brand
        Model = sHarmoniseSystemCode.Model
        ControlledIndicator = sHarmoniseSystemCode.ControlledIndicator
        ImportIndicator = sHarmoniseSystemCode.ImportIndicator
        ImportCADescription = sHarmoniseSystemCode.ImportCADescription
        ExportIndicator = sHarmoniseSystemCode.ExportIndicator
        ExportCADescription = sHarmoniseSystemCode.ExportCADescription
        TranshipmentIndicator = sHarmoniseSystemCode.TranshipmentIndicator
        TranshipmentCADescription = sHarmoniseSystemCode.TranshipmentCADescription
        DutyRateDescription = sHarmoniseSystemCode.DutyRateDescription
        DutyRateUOM = sHarmoniseSystemCode.DutyRateUOM
        DutyRateType = sHarmoniseSystemCode.DutyRateType
        DutyRate1Full = sHarmoniseSystemCode.DutyRate1Full
        DutyRate2Excise = sHarmoniseSystemCode.DutyRate2Excise
        DutyRate3 = sHarmoniseSystemCode.DutyRate3
        OtherTaxRate = sHarmoniseSystemCode.OtherTaxRate
        PreferentialRate = sHarmoniseSystemCode.PreferentialRate
        POImportIndicator = sHarmoniseSystemCode.POImportIndicator
        POExportIndicator = sHarmoniseSystemCode.POExportIndicator
        POBothIndicator = sHarmoniseSystemCode.POBothIndicator
        PODescription = sHarmoniseSystemCode.PODescription

        ' The release, reference, effective and expiry fields are written only by the SQL Server
        ' and SQLite statements.
        ReleaseNumber = sHarmoniseSystemCode.ReleaseNumber
        ReleaseDate = sHarmoniseSystemCode.ReleaseDate
        PreviousReleaseNumber = sHarmoniseSystemCode.PreviousReleaseNumber
        PreviousReleaseDate = sHarmoniseSystemCode.PreviousReleaseDate
        ReferenceID = sHarmoniseSystemCode.ReferenceID
        EffectiveDate = sHarmoniseSystemCode.EffectiveDate
        ExpiryDate = sHarmoniseSystemCode.ExpiryDate

        ' This value is copied but never written. Every branch stores Date.Now in Time_Stamp, so
        ' the stamp is always the local time of this save.
        TimeStamp = sHarmoniseSystemCode.TimeStamp

        ' These two arrays replace every existing link for this code. Either may be empty, but
        ' neither may be Nothing.
        CASCProductLinkHS = sHarmoniseSystemCode.CASCProductLinkHS

        LicenseLinkHS = sHarmoniseSystemCode.LicenseLinkHS


        ' Only "MySQL", "SQLEXPRESS" and "SQLite" are handled. Any other configured value shows a
        ' prompt and saves nothing, without raising an error.
        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim mscnn As New MySqlConnection(strConnString)
                Dim msTrans As MySqlTransaction = Nothing

                Dim mscmd As New MySqlCommand

                Try
                    mscnn.Open()
                    msTrans = mscnn.BeginTransaction

                    With mscmd
                        .Connection = mscnn

                        ' This statement sets the same columns as the SQL Server and SQLite
                        ' branches.
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE" & _
                                        " SET" & _
                                        " HS_Code = ?HS_Code," & _
                                        " SITC_Code = ?SITC_Code," & _
                                        " Description_1 = ?Description_1," & _
                                        " Description_2 = ?Description_2," & _
                                        " Description_3 = ?Description_3," & _
                                        " Description_4 = ?Description_4," & _
                                        " HS_UOM = ?HS_UOM," & _
                                        " HS_Type = ?HS_Type," & _
                                        " Six_Digit_AHTN_Indicator = ?Six_Digit_AHTN_Indicator," & _
                                        " Brand = ?Brand," & _
                                        " Model = ?Model," & _
                                        " Controlled_Indicator = ?Controlled_Indicator," & _
                                        " Import_Indicator = ?Import_Indicator," & _
                                        " Export_Indicator = ?Export_Indicator," & _
                                        " Transhipment_Indicator = ?Transhipment_Indicator," & _
                                        " Duty_Rate_Description = ?Duty_Rate_Description," & _
                                        " Duty_Rate_UOM = ?Duty_Rate_UOM," & _
                                        " Duty_Rate_Type = ?Duty_Rate_Type," & _
                                        " Duty_Rate_1_Full = ?Duty_Rate_1_Full," & _
                                        " Duty_Rate_2_Excise = ?Duty_Rate_2_Excise," & _
                                        " Duty_Rate_3 = ?Duty_Rate_3," & _
                                        " Preferential_Rate = ?Preferential_Rate," & _
                                        " PO_Import_Indicator = ?PO_Import_Indicator," & _
                                        " PO_Export_Indicator = ?PO_Export_Indicator," & _
                                        " PO_Both_Indicator = ?PO_Both_Indicator," & _
                                        " PO_Description = ?PO_Description," & _
                                        " Description_5 = ?Description_5, Description_6 = ?Description_6, Description_7 = ?Description_7," & _
                                        " Description_8 = ?Description_8, Description_9 = ?Description_9, Description_10 = ?Description_10," & _
                                        " Description_11 = ?Description_11, IM_CA_Description = ?IM_CA_Description, EX_CA_Description = ?EX_CA_Description," & _
                                        " TP_CA_Description = ?TP_CA_Description, Other_Tax_Rate = ?Other_Tax_Rate, ReleaseNumber = ?ReleaseNumber," & _
                                        " ReleaseDate = ?ReleaseDate, PreviousReleaseNumber = ?PreviousReleaseNumber, PreviousReleaseDate = ?PreviousReleaseDate," & _
                                        " ReferenceID = ?ReferenceID, EffectiveDate = ?EffectiveDate, ExpiryDate = ?ExpiryDate," & _
                                        " Time_Stamp = ?Time_Stamp" & _
                                        " WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                        .Parameters.Add("?HS_Code", HSCode)
                        .Parameters.Add("?SITC_Code", SITCCode)
                        .Parameters.Add("?Description_1", Description1)
                        .Parameters.Add("?Description_2", Description2)
                        .Parameters.Add("?Description_3", Description3)
                        .Parameters.Add("?Description_4", Description4)
                        .Parameters.Add("?HS_UOM", HSUOM)
                        .Parameters.Add("?HS_Type", HSType)

                        ' Each Boolean flag is stored as the integer 1 or 0 rather than as a
                        ' Boolean parameter, and all three branches do the same.
                        If SixDigitAHTNIndicator = True Then
                            .Parameters.Add("?Six_Digit_AHTN_Indicator", 1)
                        Else
                            .Parameters.Add("?Six_Digit_AHTN_Indicator", 0)
                        End If

                        .Parameters.Add("?Brand", Brand)
                        .Parameters.Add("?Model", Model)

                        If ControlledIndicator = True Then
                            .Parameters.Add("?Controlled_Indicator", 1)
                        Else
                            .Parameters.Add("?Controlled_Indicator", 0)
                        End If


                        If ImportIndicator = True Then
                            .Parameters.Add("?Import_Indicator", 1)
                        Else
                            .Parameters.Add("?Import_Indicator", 0)
                        End If

                        If ExportIndicator = True Then
                            .Parameters.Add("?Export_Indicator", 1)
                        Else
                            .Parameters.Add("?Export_Indicator", 0)
                        End If

                        If TranshipmentIndicator = True Then
                            .Parameters.Add("?Transhipment_Indicator", 1)
                        Else
                            .Parameters.Add("?Transhipment_Indicator", 0)
                        End If

                        .Parameters.Add("?Duty_Rate_Description", DutyRateDescription)
                        .Parameters.Add("?Duty_Rate_UOM", DutyRateUOM)
                        .Parameters.Add("?Duty_Rate_Type", DutyRateType)
                        .Parameters.Add("?Duty_Rate_1_Full", DutyRate1Full)
                        .Parameters.Add("?Duty_Rate_2_Excise", DutyRate2Excise)
                        .Parameters.Add("?Duty_Rate_3", DutyRate3)
                        .Parameters.Add("?Preferential_Rate", PreferentialRate)

                        If POImportIndicator = True Then
                            .Parameters.Add("?PO_Import_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Import_Indicator", 0)
                        End If

                        If POExportIndicator = True Then
                            .Parameters.Add("?PO_Export_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Export_Indicator", 0)
                        End If

                        If POBothIndicator = True Then
                            .Parameters.Add("?PO_Both_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Both_Indicator", 0)
                        End If

                        .Parameters.Add("?PO_Description", PODescription)
                        AddMySqlReleaseParameters(mscmd)
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The row is matched by the strInhouseShortCode argument, not by
                        ' sHarmoniseSystemCode.InhouseShortCode. If the two differ, the argument
                        ' decides which row receives the struct's values.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)

                        ' The affected row count is not checked. If no row has this code, the
                        ' update changes nothing, but the link tables are still cleared and
                        ' refilled below.
                        .ExecuteNonQuery()
                    End With

                    Dim objCASCProductLinkHS As ICASCProductLinkHS
                    'delete for every save the unnesessary rows
                    objCASCProductLinkHS = New CASCProductLinkHSDC
                    ' Old links are deleted before the new ones are saved; reversing the order
                    ' would delete the rows just written. Passing the transaction ties the delete
                    ' and every Save to the same commit or rollback as the code update.
                    objCASCProductLinkHS.DeleteRecords(msTrans, strInhouseShortCode)
                    objCASCProductLinkHS = Nothing

                    ' An empty array leaves the code with no product links at all, because the
                    ' delete above has already run. A Nothing array throws on .Length, and the
                    ' general handler then rolls the whole save back and rethrows.
                    For intCtr = 0 To CASCProductLinkHS.Length - 1
                        'update link
                        objCASCProductLinkHS = New CASCProductLinkHSDC
                        objCASCProductLinkHS.Save(msTrans, CASCProductLinkHS(intCtr), strInhouseShortCode)
                        objCASCProductLinkHS = Nothing
                    Next

                    Dim objLicenseLinkHS As ILicenseLinkHS
                    'delete for every save the unnesessary rows
                    objLicenseLinkHS = New LicenseLinkHSDC
                    objLicenseLinkHS.DeleteRecords(msTrans, strInhouseShortCode)
                    objLicenseLinkHS = Nothing

                    ' Licence links follow the same rule: an empty array clears them all, and a
                    ' Nothing array fails and rolls back the whole save.
                    For intCtr = 0 To LicenseLinkHS.Length - 1
                        'update link
                        objLicenseLinkHS = New LicenseLinkHSDC
                        objLicenseLinkHS.Save(msTrans, LicenseLinkHS(intCtr), strInhouseShortCode)
                        objLicenseLinkHS = Nothing
                    Next


                    ' This commit is the only point where the code update and both link
                    ' replacements become visible, and they become visible together.
                    msTrans.Commit()
                    msTrans = Nothing

                    mscmd = Nothing
                    mscnn.Close()

                Catch mysqlex As MySqlException
                    If msTrans IsNot Nothing Then msTrans.Rollback()

                    ' The event-log entry is written only when the Windows user is in the built-in
                    ' Administrators role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mysqlex)
                    End If

                    ErrorDatabase.LogException(mysqlex)

                    mscmd = Nothing
                    mscnn.Close()

                    ' This handler rethrows after the rollback. The SQL Server and SQLite handlers
                    ' show a dialog first and then rethrow too.
                    Throw mysqlex

                Catch ex As Exception
                    ' Any other failure, including a Nothing link array, is rolled back and passed
                    ' on to the caller.
                    If msTrans IsNot Nothing Then msTrans.Rollback()

                    mscmd = Nothing
                    mscnn.Close()

                    Throw ex
                End Try


            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim mssqlConn As New SqlConnection(strConnString)
                Dim mssqlTrans As SqlTransaction = Nothing

                Dim mssqlCmd As New SqlCommand

                Try

                    mssqlConn.Open()
                    mssqlTrans = mssqlConn.BeginTransaction

                    With mssqlCmd
                        .Connection = mssqlConn
                        ' The timeout is 120 seconds, four times the SqlCommand default of 30, and
                        ' applies to the single UPDATE run on this command.
                        .CommandTimeout = 120

                        ' SqlClient refuses to run a command on a connection with an open local
                        ' transaction unless the command's Transaction is set to that transaction,
                        ' so this assignment must stay ahead of ExecuteNonQuery.
                        .Transaction = mssqlTrans


                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE" & _
                                        " SET" & _
                                        " HS_Code = @HS_Code," & _
                                        " SITC_Code = @SITC_Code," & _
                                        " Description_1 = @Description_1," & _
                                        " Description_2 = @Description_2," & _
                                        " Description_3 = @Description_3," & _
                                        " Description_4 = @Description_4," & _
                                        " Description_5 = @Description_5," & _
                                        " Description_6 = @Description_6," & _
                                        " Description_7 = @Description_7," & _
                                        " Description_8 = @Description_8," & _
                                        " Description_9 = @Description_9," & _
                                        " Description_10 = @Description_10," & _
                                        " Description_11 = @Description_11," & _
                                        " HS_UOM = @HS_UOM," & _
                                        " HS_Type = @HS_Type," & _
                                        " Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator," & _
                                        " Brand = @Brand," & _
                                        " Model = @Model," & _
                                        " Controlled_Indicator = @Controlled_Indicator," & _
                                        " Import_Indicator = @Import_Indicator," & _
                                        " IM_CA_Description = @IM_CA_Description," & _
                                        " Export_Indicator = @Export_Indicator," & _
                                        " EX_CA_Description = @EX_CA_Description," & _
                                        " Transhipment_Indicator = @Transhipment_Indicator," & _
                                        " TP_CA_Description = @TP_CA_Description," & _
                                        " Duty_Rate_Description = @Duty_Rate_Description," & _
                                        " Duty_Rate_UOM = @Duty_Rate_UOM," & _
                                        " Duty_Rate_Type = @Duty_Rate_Type," & _
                                        " Duty_Rate_1_Full = @Duty_Rate_1_Full," & _
                                        " Duty_Rate_2_Excise = @Duty_Rate_2_Excise," & _
                                        " Duty_Rate_3 = @Duty_Rate_3," & _
                                        " Other_Tax_Rate = @Other_Tax_Rate," & _
                                        " Preferential_Rate = @Preferential_Rate," & _
                                        " PO_Import_Indicator = @PO_Import_Indicator," & _
                                        " PO_Export_Indicator = @PO_Export_Indicator," & _
                                        " PO_Both_Indicator = @PO_Both_Indicator," & _
                                        " PO_Description = @PO_Description," & _
                                        " ReleaseNumber = @ReleaseNumber," & _
                                        " ReleaseDate = @ReleaseDate," & _
                                        " PreviousReleaseNumber = @PreviousReleaseNumber," & _
                                        " PreviousReleaseDate = @PreviousReleaseDate," & _
                                        " ReferenceID = @ReferenceID," & _
                                        " EffectiveDate  = @EffectiveDate," & _
                                        " ExpiryDate = @ExpiryDate," & _
                                        " Time_Stamp = @Time_Stamp" & _
                                        " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"


                        ' AddWithValue takes each parameter's SQL type from the runtime type of
                        ' the value. A property holding Nothing is sent as no value at all, not as
                        ' DBNull.
                        .Parameters.AddWithValue("@HS_Code", HSCode)
                        .Parameters.AddWithValue("@SITC_Code", SITCCode)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
                        .Parameters.AddWithValue("@Description_6", Description6)
                        .Parameters.AddWithValue("@Description_7", Description7)
                        .Parameters.AddWithValue("@Description_8", Description8)
                        .Parameters.AddWithValue("@Description_9", Description9)
                        .Parameters.AddWithValue("@Description_10", Description10)
                        .Parameters.AddWithValue("@Description_11", Description11)
                        .Parameters.AddWithValue("@HS_UOM", HSUOM)
                        .Parameters.AddWithValue("@HS_Type", HSType)

                        If SixDigitAHTNIndicator = True Then
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Brand", Brand)
                        .Parameters.AddWithValue("@Model", Model)

                        If ControlledIndicator = True Then
                            .Parameters.AddWithValue("@Controlled_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Controlled_Indicator", 0)
                        End If

                        If ImportIndicator = True Then
                            .Parameters.AddWithValue("@Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Import_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@IM_CA_Description", ImportCADescription)
                        If ExportIndicator = True Then
                            .Parameters.AddWithValue("@Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Export_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@EX_CA_Description", ExportCADescription)

                        If TranshipmentIndicator = True Then
                            .Parameters.AddWithValue("@Transhipment_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Transhipment_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@TP_CA_Description", TranshipmentCADescription)

                        .Parameters.AddWithValue("@Duty_Rate_Description", DutyRateDescription)
                        .Parameters.AddWithValue("@Duty_Rate_UOM", DutyRateUOM)
                        .Parameters.AddWithValue("@Duty_Rate_Type", DutyRateType)
                        .Parameters.AddWithValue("@Duty_Rate_1_Full", DutyRate1Full)
                        .Parameters.AddWithValue("@Duty_Rate_2_Excise", DutyRate2Excise)
                        .Parameters.AddWithValue("@Duty_Rate_3", DutyRate3)
                        .Parameters.AddWithValue("@Other_Tax_Rate", OtherTaxRate)
                        .Parameters.AddWithValue("@Preferential_Rate", PreferentialRate)

                        If POImportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        If POExportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        If POBothIndicator = True Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@PO_Description", PODescription)
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
                        ' An unset Date is 1 Jan 0001 00:00, which equals #12:00:00 AM#. That
                        ' value and MinDate itself are both written as CalnoRixConstant.MinDate,
                        ' so every empty date reaches the table as one value. The same rule is
                        ' used for the other three dates here and in the SQLite branch.
                        If ReleaseDate = #12:00:00 AM# Or ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = #12:00:00 AM# Or PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = #12:00:00 AM# Or EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        If ExpiryDate = #12:00:00 AM# Or ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))

                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                        .ExecuteNonQuery()
                    End With

                    Dim objCASCProductLinkHS As ICASCProductLinkHS
                    'delete for every save the unnesessary rows
                    objCASCProductLinkHS = New CASCProductLinkHSDC
                    ' The delete runs under the same transaction as the UPDATE above, so a later
                    ' failure restores the old links on rollback.
                    objCASCProductLinkHS.DeleteRecords(mssqlTrans, strInhouseShortCode)
                    objCASCProductLinkHS = Nothing

                    For intCtr = 0 To CASCProductLinkHS.Length - 1
                        'update link
                        objCASCProductLinkHS = New CASCProductLinkHSDC
                        objCASCProductLinkHS.Save(mssqlTrans, CASCProductLinkHS(intCtr), strInhouseShortCode)
                        objCASCProductLinkHS = Nothing
                    Next

                    Dim objLicenseLinkHS As ILicenseLinkHS
                    'delete for every save the unnesessary rows
                    objLicenseLinkHS = New LicenseLinkHSDC
                    objLicenseLinkHS.DeleteRecords(mssqlTrans, strInhouseShortCode)
                    objLicenseLinkHS = Nothing

                    For intCtr = 0 To LicenseLinkHS.Length - 1
                        'update link
                        objLicenseLinkHS = New LicenseLinkHSDC
                        objLicenseLinkHS.Save(mssqlTrans, LicenseLinkHS(intCtr), strInhouseShortCode)
                        objLicenseLinkHS = Nothing
                    Next


                    ' After this commit the transaction is set to Nothing, so it is not used
                    ' again.
                    mssqlTrans.Commit()
                    mssqlTrans = Nothing

                    mssqlCmd = Nothing
                    mssqlConn.Close()


                Catch sqlex As SqlException
                    ' The error is rolled back, shown and logged, then rethrown to the caller.
                    If mssqlTrans IsNot Nothing Then mssqlTrans.Rollback()
                    mstrErrorMessage = ""
                    ' The message text is looked up by the SQL Server error number. A blank result
                    ' falls back to the generic message below.
                    Me.mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - " & "Database SQL General Error.  Error has been logged.", "Update Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Update Harmonise System Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If

                    ErrorDatabase.LogException(sqlex)

                    mssqlCmd = Nothing
                    mssqlConn.Close()
                    Throw sqlex

                Catch ex As Exception
                    ' Any other exception, including a Nothing link array, is rolled back and
                    ' passed on to the caller, not shown.
                    If mssqlTrans IsNot Nothing Then mssqlTrans.Rollback()

                    mssqlCmd = Nothing
                    mssqlConn.Close()

                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim SQLiteConn As New SQLite.SQLiteConnection(strConnString)
                Dim SQLiteTrans As SQLite.SQLiteTransaction = Nothing

                Dim SQLiteCmd As New SQLite.SQLiteCommand

                Try

                    SQLiteConn.Open()
                    SQLiteTrans = SQLiteConn.BeginTransaction

                    With SQLiteCmd
                        .Connection = SQLiteConn
                        .CommandTimeout = 120

                        ' The command is bound to SQLiteTrans so that the UPDATE belongs to the
                        ' same transaction that the link deletes and saves use below.
                        .Transaction = SQLiteTrans

                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE" & _
                                        " SET" & _
                                        " HS_Code = @HS_Code," & _
                                        " SITC_Code = @SITC_Code," & _
                                        " Description_1 = @Description_1," & _
                                        " Description_2 = @Description_2," & _
                                        " Description_3 = @Description_3," & _
                                        " Description_4 = @Description_4," & _
                                        " Description_5 = @Description_5," & _
                                        " Description_6 = @Description_6," & _
                                        " Description_7 = @Description_7," & _
                                        " Description_8 = @Description_8," & _
                                        " Description_9 = @Description_9," & _
                                        " Description_10 = @Description_10," & _
                                        " Description_11 = @Description_11," & _
                                        " HS_UOM = @HS_UOM," & _
                                        " HS_Type = @HS_Type," & _
                                        " Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator," & _
                                        " Brand = @Brand," & _
                                        " Model = @Model," & _
                                        " Controlled_Indicator = @Controlled_Indicator," & _
                                        " Import_Indicator = @Import_Indicator," & _
                                        " IM_CA_Description = @IM_CA_Description," & _
                                        " Export_Indicator = @Export_Indicator," & _
                                        " EX_CA_Description = @EX_CA_Description," & _
                                        " Transhipment_Indicator = @Transhipment_Indicator," & _
                                        " TP_CA_Description = @TP_CA_Description," & _
                                        " Duty_Rate_Description = @Duty_Rate_Description," & _
                                        " Duty_Rate_UOM = @Duty_Rate_UOM," & _
                                        " Duty_Rate_Type = @Duty_Rate_Type," & _
                                        " Duty_Rate_1_Full = @Duty_Rate_1_Full," & _
                                        " Duty_Rate_2_Excise = @Duty_Rate_2_Excise," & _
                                        " Duty_Rate_3 = @Duty_Rate_3," & _
                                        " Other_Tax_Rate = @Other_Tax_Rate," & _
                                        " Preferential_Rate = @Preferential_Rate," & _
                                        " PO_Import_Indicator = @PO_Import_Indicator," & _
                                        " PO_Export_Indicator = @PO_Export_Indicator," & _
                                        " PO_Both_Indicator = @PO_Both_Indicator," & _
                                        " PO_Description = @PO_Description," & _
                                        " ReleaseNumber = @ReleaseNumber," & _
                                        " ReleaseDate = @ReleaseDate," & _
                                        " PreviousReleaseNumber = @PreviousReleaseNumber," & _
                                        " PreviousReleaseDate = @PreviousReleaseDate," & _
                                        " ReferenceID = @ReferenceID," & _
                                        " EffectiveDate  = @EffectiveDate," & _
                                        " ExpiryDate = @ExpiryDate," & _
                                        " Time_Stamp = @Time_Stamp" & _
                                        " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"


                        .Parameters.AddWithValue("@HS_Code", HSCode)
                        .Parameters.AddWithValue("@SITC_Code", SITCCode)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
                        .Parameters.AddWithValue("@Description_6", Description6)
                        .Parameters.AddWithValue("@Description_7", Description7)
                        .Parameters.AddWithValue("@Description_8", Description8)
                        .Parameters.AddWithValue("@Description_9", Description9)
                        .Parameters.AddWithValue("@Description_10", Description10)
                        .Parameters.AddWithValue("@Description_11", Description11)
                        .Parameters.AddWithValue("@HS_UOM", HSUOM)
                        .Parameters.AddWithValue("@HS_Type", HSType)

                        If SixDigitAHTNIndicator = True Then
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Brand", Brand)
                        .Parameters.AddWithValue("@Model", Model)

                        If ControlledIndicator = True Then
                            .Parameters.AddWithValue("@Controlled_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Controlled_Indicator", 0)
                        End If

                        If ImportIndicator = True Then
                            .Parameters.AddWithValue("@Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Import_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@IM_CA_Description", ImportCADescription)
                        If ExportIndicator = True Then
                            .Parameters.AddWithValue("@Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Export_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@EX_CA_Description", ExportCADescription)

                        If TranshipmentIndicator = True Then
                            .Parameters.AddWithValue("@Transhipment_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Transhipment_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@TP_CA_Description", TranshipmentCADescription)

                        .Parameters.AddWithValue("@Duty_Rate_Description", DutyRateDescription)
                        .Parameters.AddWithValue("@Duty_Rate_UOM", DutyRateUOM)
                        .Parameters.AddWithValue("@Duty_Rate_Type", DutyRateType)
                        .Parameters.AddWithValue("@Duty_Rate_1_Full", DutyRate1Full)
                        .Parameters.AddWithValue("@Duty_Rate_2_Excise", DutyRate2Excise)
                        .Parameters.AddWithValue("@Duty_Rate_3", DutyRate3)
                        .Parameters.AddWithValue("@Other_Tax_Rate", OtherTaxRate)
                        .Parameters.AddWithValue("@Preferential_Rate", PreferentialRate)

                        If POImportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If

                        If POExportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If

                        If POBothIndicator = True Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@PO_Description", PODescription)
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
                        ' This uses the same mapping as the SQL Server branch: 1 Jan 0001 or
                        ' MinDate is written as CalnoRixConstant.MinDate, and any other date is
                        ' written as given.
                        If ReleaseDate = #12:00:00 AM# Or ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = #12:00:00 AM# Or PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = #12:00:00 AM# Or EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        If ExpiryDate = #12:00:00 AM# Or ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate) Else .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))

                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                        .ExecuteNonQuery()
                    End With

                    Dim objCASCProductLinkHS As ICASCProductLinkHS
                    'delete for every save the unnesessary rows
                    objCASCProductLinkHS = New CASCProductLinkHSDC
                    objCASCProductLinkHS.DeleteRecords(SQLiteTrans, strInhouseShortCode)
                    objCASCProductLinkHS = Nothing

                    For intCtr = 0 To CASCProductLinkHS.Length - 1
                        'update link
                        objCASCProductLinkHS = New CASCProductLinkHSDC
                        objCASCProductLinkHS.Save(SQLiteTrans, CASCProductLinkHS(intCtr), strInhouseShortCode)
                        objCASCProductLinkHS = Nothing
                    Next

                    Dim objLicenseLinkHS As ILicenseLinkHS
                    'delete for every save the unnesessary rows
                    objLicenseLinkHS = New LicenseLinkHSDC
                    objLicenseLinkHS.DeleteRecords(SQLiteTrans, strInhouseShortCode)
                    objLicenseLinkHS = Nothing

                    For intCtr = 0 To LicenseLinkHS.Length - 1
                        'update link
                        objLicenseLinkHS = New LicenseLinkHSDC
                        objLicenseLinkHS.Save(SQLiteTrans, LicenseLinkHS(intCtr), strInhouseShortCode)
                        objLicenseLinkHS = Nothing
                    Next


                    SQLiteTrans.Commit()
                    SQLiteTrans = Nothing

                    SQLiteCmd = Nothing
                    SQLiteConn.Close()


                Catch SQLiteEx As SQLite.SQLiteException
                    ' As in the SQL Server branch, an SQLite error is rolled back, shown, logged
                    ' and rethrown.
                    If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
                    MessageBox.Show("Harmonise System Code - " & SQLiteEx.Message, "Update Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If

                    ErrorDatabase.LogException(SQLiteEx)

                    SQLiteCmd = Nothing
                    SQLiteConn.Close()
                    Throw SQLiteEx

                Catch ex As Exception
                    ' Any other exception, including a Nothing link array, is rolled back and
                    ' rethrown rather than shown to the user.
                    If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()

                    SQLiteCmd = Nothing
                    SQLiteConn.Close()

                    Throw ex
                End Try
            ' Nothing is written and no exception reaches the caller, so apart from this message a
            ' wrong setting looks the same as a completed save.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

End Class
