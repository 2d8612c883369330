Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.Data.SqlClient.SqlException
Imports MySql.Data.MySqlClient.MySqlException
Imports System.Data.SQLite.SQLiteException


Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements IHarmoniseSystemCode

#Region "IHarmoniseSystemCode Implementation"

    ''' <summary>
    ''' Writes one harmonised system code row and replaces all of its licence links as a single
    ''' transaction. The provider is chosen from the configured database type. MySQL, SQL Server
    ''' Express and SQLite each have their own branch with different columns, link filtering and
    ''' error handling.
    ''' </summary>
    Public Sub UpdateWithLicenseLink(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String) Implements IHarmoniseSystemCode.UpdateWithLicenseLink
        ' The configured type selects the branch below. Any value other than the three handled
        ' names saves nothing.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' All fields are copied to the class members first. Each branch reads the members, not the
        ' structure, so the structure itself is never read again after this block.
        With sHarmoniseSystemCode
            InhouseShortCode = .InhouseShortCode
            HSCode = .HSCode
            SITCCode = .SITCCode
            Description1 = .Description1
            Description2 = .Description2
            Description3 = .Description3
            Description4 = .Description4
            Description5 = .Description5
            Description6 = .Description6
            Description7 = .Description7
            Description8 = .Description8
            Description9 = .Description9
            Description10 = .Description10
            Description11 = .Description11
            HSUOM = .HSUOM
            HSType = .HSType
            SixDigitAHTNIndicator = .SixDigitAHTNIndicator
            Brand = .Brand
            Model = .Model
            ControlledIndicator = .ControlledIndicator
            ImportIndicator = .ImportIndicator
            ImportCADescription = .ImportCADescription
            ExportIndicator = .ExportIndicator
            ExportCADescription = .ExportCADescription
            TranshipmentIndicator = .TranshipmentIndicator
            TranshipmentCADescription = .TranshipmentCADescription
            DutyRateDescription = .DutyRateDescription
            DutyRateUOM = .DutyRateUOM
            DutyRateType = .DutyRateType
            DutyRate1Full = .DutyRate1Full
            DutyRate2Excise = .DutyRate2Excise
            DutyRate3 = .DutyRate3
            OtherTaxRate = .OtherTaxRate
            PreferentialRate = .PreferentialRate
            POImportIndicator = .POImportIndicator
            POExportIndicator = .POExportIndicator
            POBothIndicator = .POBothIndicator
            PODescription = .PODescription
            ReleaseNumber = .ReleaseNumber
            ReleaseDate = .ReleaseDate
            PreviousReleaseNumber = .PreviousReleaseNumber
            PreviousReleaseDate = .PreviousReleaseDate
            ReferenceID = .ReferenceID
            EffectiveDate = .EffectiveDate
            ExpiryDate = .ExpiryDate
            TimeStamp = .TimeStamp
            CASCProductLinkHS = .CASCProductLinkHS
            LicenseLinkHS = .LicenseLinkHS
        End With

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim adTTECCMS As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim trnTTECCMS As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim comTTECCMS As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    adTTECCMS.Open()
                    trnTTECCMS = adTTECCMS.BeginTransaction()

                    With comTTECCMS
                        .Connection = adTTECCMS
                        ' This statement sets the same columns as the SQL Server and SQLite
                        ' versions.
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE " _
                            & "SET " _
                            & "HS_Code = ?HS_Code, " _
                            & "SITC_Code = ?SITC_Code, " _
                            & "Description_1 = ?Description_1, " _
                            & "Description_2 = ?Description_2, " _
                            & "Description_3 = ?Description_3, " _
                            & "Description_4 = ?Description_4, " _
                            & "HS_UOM = ?HS_UOM, " _
                            & "HS_Type = ?HS_Type, " _
                            & "Six_Digit_AHTN_Indicator = ?Six_Digit_AHTN_Indicator, " _
                            & "Brand = ?Brand, " _
                            & "Model = ?Model, " _
                            & "Controlled_Indicator = ?Controlled_Indicator, " _
                            & "Import_Indicator = ?Import_Indicator, " _
                            & "Export_Indicator = ?Export_Indicator, " _
                            & "Transhipment_Indicator = ?Transhipment_Indicator, " _
                            & "Duty_Rate_Description = ?Duty_Rate_Description, " _
                            & "Duty_Rate_UOM = ?Duty_Rate_UOM, " _
                            & "Duty_Rate_Type = ?Duty_Rate_Type, " _
                            & "Duty_Rate_1_Full = ?Duty_Rate_1_Full, " _
                            & "Duty_Rate_2_Excise = ?Duty_Rate_2_Excise, " _
                            & "Duty_Rate_3 = ?Duty_Rate_3, " _
                            & "Preferential_Rate = ?Preferential_Rate, " _
                            & "PO_Import_Indicator = ?PO_Import_Indicator, " _
                            & "PO_Export_Indicator = ?PO_Export_Indicator, " _
                            & "PO_Both_Indicator = ?PO_Both_Indicator, " _
                            & "PO_Description = ?PO_Description, " _
                            & "Description_5 = ?Description_5, Description_6 = ?Description_6, Description_7 = ?Description_7, " _
                            & "Description_8 = ?Description_8, Description_9 = ?Description_9, Description_10 = ?Description_10, " _
                            & "Description_11 = ?Description_11, IM_CA_Description = ?IM_CA_Description, EX_CA_Description = ?EX_CA_Description, " _
                            & "TP_CA_Description = ?TP_CA_Description, Other_Tax_Rate = ?Other_Tax_Rate, ReleaseNumber = ?ReleaseNumber, " _
                            & "ReleaseDate = ?ReleaseDate, PreviousReleaseNumber = ?PreviousReleaseNumber, PreviousReleaseDate = ?PreviousReleaseDate, " _
                            & "ReferenceID = ?ReferenceID, EffectiveDate = ?EffectiveDate, ExpiryDate = ?ExpiryDate, " _
                            & "Time_Stamp = ?Time_Stamp " _
                            & "WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                        ' MySql.Data parameters use the ? prefix. The names must match the
                        ' placeholders in the statement above.
                        .Parameters.Add("?HS_Code", HSCode)
                        .Parameters.Add("?SITC_Code", SITCCode)
                        .Parameters.Add("?Description_1", Description1)
                        .Parameters.Add("?Description_2", Description2)
                        .Parameters.Add("?Description_3", Description3)
                        .Parameters.Add("?Description_4", Description4)
                        .Parameters.Add("?HS_UOM", HSUOM)
                        .Parameters.Add("?HS_Type", HSType)
                        ' Boolean flags are stored as the integers 1 and 0, not as provider
                        ' boolean values. Every indicator below follows the same rule.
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
                        AddMySqlReleaseParameters(comTTECCMS)
                        ' Time_Stamp always gets the local clock time of this call. The TimeStamp
                        ' field copied from the structure is not written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The row is matched on the strInhouseShortCode argument, not on the
                        ' InhouseShortCode copied from the structure above, so when the two differ
                        ' the argument decides which row is updated.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'Delete existing license link records
                    Dim objLicenseLinkHS As ILicenseLinkHS = New LicenseLinkHSDC
                    ' The existing links are deleted before the new ones are saved, using the same
                    ' transaction as the UPDATE. A failure in any Save therefore also restores the
                    ' deleted links on rollback. Keep this order so saved rows are not removed by
                    ' the delete.
                    objLicenseLinkHS.DeleteRecords(trnTTECCMS, strInhouseShortCode)
                    objLicenseLinkHS = Nothing

                    ' Unlike the other two branches, every entry is passed to Save with no
                    ' empty-field check. An empty array leaves the code with no licence links at
                    ' all. A Nothing array throws here inside the Try and is rolled back.
                    For intLicense As Integer = 0 To LicenseLinkHS.Length - 1
                        objLicenseLinkHS = New LicenseLinkHSDC
                        objLicenseLinkHS.Save(trnTTECCMS, LicenseLinkHS(intLicense), strInhouseShortCode)
                        objLicenseLinkHS = Nothing
                    Next

                    ' Commit runs only after the UPDATE, the delete and every Save have succeeded.
                    ' The connection is closed here only on success; each handler closes it on
                    ' failure.
                    trnTTECCMS.Commit()
                    trnTTECCMS = Nothing
                    comTTECCMS = Nothing
                    adTTECCMS.Close()

                Catch exc As MySql.Data.MySqlClient.MySqlException
                    ' trnTTECCMS is still Nothing if Open or BeginTransaction failed, so Rollback
                    ' is only attempted once a transaction exists.
                    If trnTTECCMS IsNot Nothing Then trnTTECCMS.Rollback()
                    ' The event log entry is written only for users in the local Administrators
                    ' role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    Call ErrorDatabase.LogException(exc)
                    comTTECCMS = Nothing
                    adTTECCMS.Close()
                    Throw exc
                Catch ex As Exception
                    ' Any non-SQL error, including a NullReferenceException from the licence
                    ' array, rolls back and closes before being rethrown to the caller.
                    If trnTTECCMS IsNot Nothing Then trnTTECCMS.Rollback()
                    comTTECCMS = Nothing
                    adTTECCMS.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim adTTECCMS As New SqlClient.SqlConnection(strConnString)
                Dim trnTTECCMS As SqlClient.SqlTransaction = Nothing
                Dim comTTECCMS As New SqlClient.SqlCommand

                Try
                    adTTECCMS.Open()
                    trnTTECCMS = adTTECCMS.BeginTransaction()

                    With comTTECCMS
                        .Connection = adTTECCMS
                        ' Two minutes instead of the provider default, for this UPDATE only. The
                        ' licence link calls use whatever their own commands set.
                        .CommandTimeout = 120
                        ' The command must be enlisted in the transaction explicitly. SqlClient
                        ' refuses to run a command on a connection with a pending transaction
                        ' unless the two are linked.
                        .Transaction = trnTTECCMS

                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE " _
                            & "SET " _
                            & "HS_Code = @HS_Code, " _
                            & "SITC_Code = @SITC_Code, " _
                            & "Description_1 = @Description_1, " _
                            & "Description_2 = @Description_2, " _
                            & "Description_3 = @Description_3, " _
                            & "Description_4 = @Description_4, " _
                            & "Description_5 = @Description_5, " _
                            & "Description_6 = @Description_6, " _
                            & "Description_7 = @Description_7, " _
                            & "Description_8 = @Description_8, " _
                            & "Description_9 = @Description_9, " _
                            & "Description_10 = @Description_10, " _
                            & "Description_11 = @Description_11, " _
                            & "HS_UOM = @HS_UOM, " _
                            & "HS_Type = @HS_Type, " _
                            & "Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator, " _
                            & "Brand = @Brand, " _
                            & "Model = @Model, " _
                            & "Controlled_Indicator = @Controlled_Indicator, " _
                            & "Import_Indicator = @Import_Indicator, " _
                            & "IM_CA_Description = @IM_CA_Description, " _
                            & "Export_Indicator = @Export_Indicator, " _
                            & "EX_CA_Description = @EX_CA_Description, " _
                            & "Transhipment_Indicator = @Transhipment_Indicator, " _
                            & "TP_CA_Description = @TP_CA_Description, " _
                            & "Duty_Rate_Description = @Duty_Rate_Description, " _
                            & "Duty_Rate_UOM = @Duty_Rate_UOM, " _
                            & "Duty_Rate_Type = @Duty_Rate_Type, " _
                            & "Duty_Rate_1_Full = @Duty_Rate_1_Full, " _
                            & "Duty_Rate_2_Excise = @Duty_Rate_2_Excise, " _
                            & "Duty_Rate_3 = @Duty_Rate_3, " _
                            & "Other_Tax_Rate = @Other_Tax_Rate, " _
                            & "Preferential_Rate = @Preferential_Rate, " _
                            & "PO_Import_Indicator = @PO_Import_Indicator, " _
                            & "PO_Export_Indicator = @PO_Export_Indicator, " _
                            & "PO_Both_Indicator = @PO_Both_Indicator, " _
                            & "PO_Description = @PO_Description, " _
                            & "ReleaseNumber = @ReleaseNumber, " _
                            & "ReleaseDate = @ReleaseDate, " _
                            & "PreviousReleaseNumber = @PreviousReleaseNumber, " _
                            & "PreviousReleaseDate = @PreviousReleaseDate, " _
                            & "ReferenceID = @ReferenceID, " _
                            & "EffectiveDate  = @EffectiveDate, " _
                            & "ExpiryDate = @ExpiryDate, " _
                            & "Time_Stamp = @Time_Stamp " _
                            & "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' AddWithValue takes the column type from the .NET type of each value, so
                        ' a change to a field's type in the structure changes what is sent.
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
                        ' Flags are written as 1 or 0; the other indicators below follow the same
                        ' rule.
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
                        ' The default Date value #12:00:00 AM# and CalnoRixConstant.MinDate are both
                        ' written as CalnoRixConstant.MinDate, so an unset date and the constant
                        ' store the same value. The same rule applies to PreviousReleaseDate,
                        ' EffectiveDate and ExpiryDate below.
                        If ReleaseDate = #12:00:00 AM# Or ReleaseDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = #12:00:00 AM# Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = #12:00:00 AM# Or EffectiveDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = #12:00:00 AM# Or ExpiryDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        ' Local clock time of this call; the structure's TimeStamp is not used.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'Delete existing license link records
                    Dim objLicenseLinkHS As ILicenseLinkHS = New LicenseLinkHSDC
                    ' Old links are removed in the same transaction as the UPDATE, so a later
                    ' failure restores them.
                    objLicenseLinkHS.DeleteRecords(trnTTECCMS, strInhouseShortCode)
                    objLicenseLinkHS = Nothing

                    For intLicense As Integer = 0 To LicenseLinkHS.Length - 1
                        objLicenseLinkHS = New LicenseLinkHSDC
                        ' A link row is written only when the short code, License and Remarks are
                        ' all non-empty. Entries failing this test are dropped without notice, yet
                        ' the old links were already deleted. And does not short-circuit, so all
                        ' three Length calls always run. A Nothing License or Remarks raises
                        ' NullReferenceException, which rolls back the whole update through the
                        ' general handler.
                        If strInhouseShortCode.Length <> 0 And LicenseLinkHS(intLicense).License.Length <> 0 And LicenseLinkHS(intLicense).Remarks.Length <> 0 Then
                            objLicenseLinkHS.Save(trnTTECCMS, LicenseLinkHS(intLicense), strInhouseShortCode)
                        End If
                        objLicenseLinkHS = Nothing
                    Next

                    ' Commit only after the UPDATE and all link changes succeed; any exception
                    ' before this point leaves nothing committed.
                    trnTTECCMS.Commit()
                    trnTTECCMS = Nothing
                    comTTECCMS = Nothing
                    adTTECCMS.Close()

                Catch exc As SqlClient.SqlException
                    ' A SqlException is rolled back, shown and logged, then rethrown so the caller
                    ' can tell the save failed.
                    If trnTTECCMS IsNot Nothing Then trnTTECCMS.Rollback()
                    mstrErrorMessage = ""
                    ' Looks up a message for the server error number. An empty or blank result
                    ' falls back to the general text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exc.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Harmonise System Code" & " - " & "Database SQL General Error." & "  " & "Error has been logged.", "Update Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code" & " - " & mstrErrorMessage, "Update Harmonise System Code")
                    End If

                    ' Administrator users get an extra event log entry. The error database log
                    ' below is written for everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    Call ErrorDatabase.LogException(exc)

                    comTTECCMS = Nothing
                    adTTECCMS.Close()
                    Throw exc
                Catch ex As Exception
                    ' Rolls back and closes before rethrowing, so no partial update or
                    ' half-replaced link set is left.
                    If trnTTECCMS IsNot Nothing Then trnTTECCMS.Rollback()
                    comTTECCMS = Nothing
                    adTTECCMS.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim adTTECCMS As New SQLite.SQLiteConnection(strConnString)
                Dim trnTTECCMS As SQLite.SQLiteTransaction = Nothing
                Dim comTTECCMS As New SQLite.SQLiteCommand

                Try
                    adTTECCMS.Open()
                    trnTTECCMS = adTTECCMS.BeginTransaction()

                    With comTTECCMS
                        .Connection = adTTECCMS
                        ' Two minutes for this UPDATE only; the licence link calls use whatever
                        ' their own commands set.
                        .CommandTimeout = 120
                        .Transaction = trnTTECCMS
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE " _
                            & "SET " _
                            & "HS_Code = @HS_Code, " _
                            & "SITC_Code = @SITC_Code, " _
                            & "Description_1 = @Description_1, " _
                            & "Description_2 = @Description_2, " _
                            & "Description_3 = @Description_3, " _
                            & "Description_4 = @Description_4, " _
                            & "Description_5 = @Description_5, " _
                            & "Description_6 = @Description_6, " _
                            & "Description_7 = @Description_7, " _
                            & "Description_8 = @Description_8, " _
                            & "Description_9 = @Description_9, " _
                            & "Description_10 = @Description_10, " _
                            & "Description_11 = @Description_11, " _
                            & "HS_UOM = @HS_UOM, " _
                            & "HS_Type = @HS_Type, " _
                            & "Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator, " _
                            & "Brand = @Brand, " _
                            & "Model = @Model, " _
                            & "Controlled_Indicator = @Controlled_Indicator, " _
                            & "Import_Indicator = @Import_Indicator, " _
                            & "IM_CA_Description = @IM_CA_Description, " _
                            & "Export_Indicator = @Export_Indicator, " _
                            & "EX_CA_Description = @EX_CA_Description, " _
                            & "Transhipment_Indicator = @Transhipment_Indicator, " _
                            & "TP_CA_Description = @TP_CA_Description, " _
                            & "Duty_Rate_Description = @Duty_Rate_Description, " _
                            & "Duty_Rate_UOM = @Duty_Rate_UOM, " _
                            & "Duty_Rate_Type = @Duty_Rate_Type, " _
                            & "Duty_Rate_1_Full = @Duty_Rate_1_Full, " _
                            & "Duty_Rate_2_Excise = @Duty_Rate_2_Excise, " _
                            & "Duty_Rate_3 = @Duty_Rate_3, " _
                            & "Other_Tax_Rate = @Other_Tax_Rate, " _
                            & "Preferential_Rate = @Preferential_Rate, " _
                            & "PO_Import_Indicator = @PO_Import_Indicator, " _
                            & "PO_Export_Indicator = @PO_Export_Indicator, " _
                            & "PO_Both_Indicator = @PO_Both_Indicator, " _
                            & "PO_Description = @PO_Description, " _
                            & "ReleaseNumber = @ReleaseNumber, " _
                            & "ReleaseDate = @ReleaseDate, " _
                            & "PreviousReleaseNumber = @PreviousReleaseNumber, " _
                            & "PreviousReleaseDate = @PreviousReleaseDate, " _
                            & "ReferenceID = @ReferenceID, " _
                            & "EffectiveDate  = @EffectiveDate, " _
                            & "ExpiryDate = @ExpiryDate, " _
                            & "Time_Stamp = @Time_Stamp " _
                            & "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' AddWithValue takes the column type from the .NET type of each value.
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
                        ' Flags are written as 1 or 0; the other indicators below follow the same
                        ' rule.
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
                        ' Same rule as the SQL Server branch: an unset date or
                        ' CalnoRixConstant.MinDate is stored as CalnoRixConstant.MinDate.
                        If ReleaseDate = #12:00:00 AM# Or ReleaseDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = #12:00:00 AM# Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = #12:00:00 AM# Or EffectiveDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = #12:00:00 AM# Or ExpiryDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'Delete existing license link records
                    Dim objLicenseLinkHS As ILicenseLinkHS = New LicenseLinkHSDC
                    ' Old links are removed in the same transaction as the UPDATE, so a later
                    ' failure restores them.
                    objLicenseLinkHS.DeleteRecords(trnTTECCMS, strInhouseShortCode)
                    objLicenseLinkHS = Nothing

                    ' Same filter as the SQL Server branch: a link is saved only when the short
                    ' code, License and Remarks are all non-empty, and a Nothing License or
                    ' Remarks throws and rolls back.
                    For intLicense As Integer = 0 To LicenseLinkHS.Length - 1
                        objLicenseLinkHS = New LicenseLinkHSDC
                        If strInhouseShortCode.Length <> 0 And LicenseLinkHS(intLicense).License.Length <> 0 And LicenseLinkHS(intLicense).Remarks.Length <> 0 Then
                            objLicenseLinkHS.Save(trnTTECCMS, LicenseLinkHS(intLicense), strInhouseShortCode)
                        End If
                        objLicenseLinkHS = Nothing
                    Next

                    ' Commit only after the UPDATE and all link changes succeed; any exception
                    ' before this point leaves nothing committed.
                    trnTTECCMS.Commit()
                    trnTTECCMS = Nothing
                    comTTECCMS = Nothing
                    adTTECCMS.Close()

                Catch exc As SQLite.SQLiteException
                    ' A SQLiteException is rolled back, shown with its own message and logged,
                    ' then rethrown like the SQL Server case. Any other exception is rethrown by
                    ' the next handler.
                    If trnTTECCMS IsNot Nothing Then trnTTECCMS.Rollback()
                    MessageBox.Show("Harmonise System Code" & " - " & exc.Message, "Update Harmonise System Code")
                    ' Administrator users get an extra event log entry. The error database log
                    ' below is written for everyone.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    Call ErrorDatabase.LogException(exc)

                    comTTECCMS = Nothing
                    adTTECCMS.Close()
                    Throw exc
                Catch ex As Exception
                    ' Rolls back and closes before rethrowing, so no partial update or
                    ' half-replaced link set is left.
                    If trnTTECCMS IsNot Nothing Then trnTTECCMS.Rollback()
                    comTTECCMS = Nothing
                    adTTECCMS.Close()
                    Throw ex
                End Try
            Case Else
                ' No data is written and no exception is raised, so the caller cannot tell from
                ' the return that nothing was saved.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

End Class
