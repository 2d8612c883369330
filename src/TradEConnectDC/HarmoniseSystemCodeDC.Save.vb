Imports TradEConnectShared.Constants
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Utils

Imports System.Data.SqlClient
Imports System.Net.Mail

Imports CalnoRix.Utilities
Imports Utility.ModGlobal

Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Utils = TradEConnectShared.Structures
Imports System.Configuration

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements IHarmoniseSystemCode

    'Create date   : 05. 08. 2009
    'Description   : It Saves the Harmonise System Code record.
    '********************************************************************************

    Public Sub Save(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String) Implements IHarmoniseSystemCode.Save
        ' The value picks one of three branches by exact, case-sensitive match on "MySQL",
        ' "SQLEXPRESS" or "SQLite". Any other value saves nothing and only shows a message.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' The ByRef code is set before any database work, so the caller gets it back even when the
        ' save fails or no branch matches.
        strInhouseShortCode = sHarmoniseSystemCode.InhouseShortCode
        ' The structure is copied into members first. Every branch below reads these members, not
        ' the structure, so a field added to the structure is not saved until it is copied here.
        InhouseShortCode = sHarmoniseSystemCode.InhouseShortCode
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
        POImportIndicator = sHarmoniseSystemCode.POImportIndicator
        POExportIndicator = sHarmoniseSystemCode.POExportIndicator
        POBothIndicator = sHarmoniseSystemCode.POBothIndicator
        PODescription = sHarmoniseSystemCode.PODescription
        PreferentialRate = sHarmoniseSystemCode.PreferentialRate

        ReleaseNumber = sHarmoniseSystemCode.ReleaseNumber
        ReleaseDate = sHarmoniseSystemCode.ReleaseDate
        PreviousReleaseNumber = sHarmoniseSystemCode.PreviousReleaseNumber
        PreviousReleaseDate = sHarmoniseSystemCode.PreviousReleaseDate
        ReferenceID = sHarmoniseSystemCode.ReferenceID
        EffectiveDate = sHarmoniseSystemCode.EffectiveDate
        ExpiryDate = sHarmoniseSystemCode.ExpiryDate

        ' TimeStamp is copied but not bound. Each branch writes DateTime.Now into Time_Stamp
        ' instead.
        TimeStamp = sHarmoniseSystemCode.TimeStamp

        CASCProductLinkHS = sHarmoniseSystemCode.CASCProductLinkHS

        LicenseLinkHS = sHarmoniseSystemCode.LicenseLinkHS

        ' The MySQL insert writes the same columns as the other two branches.
        If strDatabaseType = "MySQL" Then
            'Mysql Connection
            Dim strConnString As String
            strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim conn As New MySqlConnection(strConnString)
            Dim tran As MySqlTransaction = Nothing
            Dim cmd As New MySqlCommand
            Dim intCount As Integer
            Dim oCASCProductLinkHS As ICASCProductLinkHS
            Dim oLicenseLinkHS As ILicenseLinkHS

            Try
                conn.Open()
                ' The header insert and every link record share this one transaction, so they are
                ' committed or rolled back as a unit.
                tran = conn.BeginTransaction()

                With cmd
                    .Connection = conn
                    ' The ?-prefixed names must match the parameters added below one for one. A
                    ' column added to this list needs a matching Parameters.Add call.
                    .CommandText = "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE " & _
                                "( Inhouse_Short_Code, HS_Code, SITC_Code, " & _
                                "Description_1, Description_2, Description_3, Description_4, HS_UOM, " & _
                                "HS_Type, Six_Digit_AHTN_Indicator, Brand, Model, Controlled_Indicator, " & _
                                "Import_Indicator, Export_Indicator, Transhipment_Indicator, " & _
                                "Duty_Rate_Description, Duty_Rate_UOM, Duty_Rate_Type, " & _
                                "Duty_Rate_1_Full, Duty_Rate_2_Excise, Duty_Rate_3, Preferential_Rate, " & _
                                "PO_Import_Indicator, PO_Export_Indicator, PO_Both_Indicator, " & _
                                "PO_Description, Time_Stamp, Description_5, Description_6, Description_7, Description_8, " & _
                                "Description_9, Description_10, Description_11, IM_CA_Description, EX_CA_Description, TP_CA_Description, " & _
                                "Other_Tax_Rate, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, " & _
                                "EffectiveDate, ExpiryDate)" & _
                                " VALUES " & _
                                "( ?Inhouse_Short_Code, ?HS_Code, ?SITC_Code, ?Description_1, ?Description_2, " & _
                                "?Description_3, ?Description_4, " & _
                                "?HS_UOM, ?HS_Type, ?Six_Digit_AHTN_Indicator, ?Brand, ?Model, ?Controlled_Indicator, " & _
                                "?Import_Indicator, ?Export_Indicator, ?Transhipment_Indicator, " & _
                                "?Duty_Rate_Description, ?Duty_Rate_UOM, ?Duty_Rate_Type, ?Duty_Rate_1_Full, " & _
                                "?Duty_Rate_2_Excise, ?Duty_Rate_3, ?Preferential_Rate,  " & _
                                "?PO_Import_Indicator, ?PO_Export_Indicator, ?PO_Both_Indicator, " & _
                                " ?PO_Description, ?Time_Stamp, ?Description_5, ?Description_6, ?Description_7, ?Description_8, " & _
                                "?Description_9, ?Description_10, ?Description_11, ?IM_CA_Description, ?EX_CA_Description, ?TP_CA_Description, " & _
                                "?Other_Tax_Rate, ?ReleaseNumber, ?ReleaseDate, ?PreviousReleaseNumber, ?PreviousReleaseDate, ?ReferenceID, " & _
                                "?EffectiveDate, ?ExpiryDate)"

                    ' The ByRef copy is bound here. It holds the same value as InhouseShortCode,
                    ' so the header row and the link rows carry one key.
                    .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    .Parameters.Add("?HS_Code", HSCode)
                    .Parameters.Add("?SITC_Code", SITCCode)
                    .Parameters.Add("?Description_1", Description1)
                    .Parameters.Add("?Description_2", Description2)
                    .Parameters.Add("?Description_3", Description3)
                    .Parameters.Add("?Description_4", Description4)

                    .Parameters.Add("?HS_UOM", HSUOM)
                    .Parameters.Add("?HS_Type", HSType)
                    ' Boolean flags are stored as integers, 1 for True and 0 for False.
                    If SixDigitAHTNIndicator = True Then
                        .Parameters.Add("?Six_Digit_AHTN_Indicator", 1)
                    Else
                        .Parameters.Add("?Six_Digit_AHTN_Indicator", 0)
                    End If

                    .Parameters.Add("?Brand", Brand)
                    .Parameters.Add("?Model", Model)

                    ' In this branch ControlledIndicator is bound as it stands. The SQL Server and
                    ' SQLite branches convert it to 1 or 0.
                    .Parameters.Add("?Controlled_Indicator", ControlledIndicator)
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
                    AddMySqlReleaseParameters(cmd)
                    ' The stored time is taken at save time on the client machine, not from the
                    ' record.
                    .Parameters.Add("?Time_Stamp", DateTime.Now)

                    .ExecuteNonQuery()
                End With

                ' Link rows are saved only after the header insert has run. Each is saved through
                ' the same tran with the header's short code, so a failure in any link rolls back
                ' the header too. A fresh DC object is created for every element.
                For intCount = 0 To CASCProductLinkHS.Length - 1
                    oCASCProductLinkHS = New CASCProductLinkHSDC
                    oCASCProductLinkHS.Save(tran, CASCProductLinkHS(intCount), strInhouseShortCode)
                    oCASCProductLinkHS = Nothing
                Next

                ' An empty array saves no licence links. Length is read directly, so the array
                ' itself must be passed, even if empty.
                For intCount = 0 To LicenseLinkHS.Length - 1
                    oLicenseLinkHS = New LicenseLinkHSDC
                    oLicenseLinkHS.Save(tran, LicenseLinkHS(intCount), strInhouseShortCode)
                    oLicenseLinkHS = Nothing
                Next

                ' The commit comes only after the header and all links are saved. Any exception
                ' before this point takes one of the rollback paths below.
                tran.Commit()
                tran = Nothing

                intCount = Nothing

                cmd = Nothing
                conn.Close()


            Catch ex As MySqlException
                ' Only users in the local Administrators role get the no-prompt log entry.
                ' ErrorDatabase.LogException runs for every user.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                If tran IsNot Nothing Then tran.Rollback()
                tran = Nothing
                conn.Close()
                ' After rollback and close, the exception goes back to the caller, so a failed
                ' MySQL save is never silent.
                Throw ex
            Catch ex As Exception
                If tran IsNot Nothing Then tran.Rollback()
                tran = Nothing
                conn.Close()
                Throw ex
            End Try
        ElseIf strDatabaseType = "SQLEXPRESS" Then

            'SqlExpress
            Dim strConnString As String
            strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            ' The SQL Server branch writes the full column set, the same as the SQLite branch.
            ' Keep the two column lists and parameter sets in step.
            Dim conn As New SqlConnection(strConnString)
            Dim tran As SqlTransaction = Nothing
            Dim cmd As New SqlCommand
            Dim intCount As Integer
            Dim oCASCProductLinkHS As ICASCProductLinkHS
            Dim oLicenseLinkHS As ILicenseLinkHS

            Try
                conn.Open()
                tran = conn.BeginTransaction()

                With cmd
                    .Connection = conn
                    ' Timeout is in seconds. The header insert and the link saves share this
                    ' connection and transaction.
                    .CommandTimeout = 120
                    ' SqlClient refuses to run a command on a connection with a pending
                    ' transaction unless the command is enlisted in it. Without this line
                    ' ExecuteNonQuery would throw.
                    .Transaction = tran

                    ' Each @-name here must have a matching AddWithValue call below. AddWithValue
                    ' takes the parameter type from the value's runtime type.
                    .CommandText = "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE " & _
                                "( Inhouse_Short_Code, HS_Code, SITC_Code, " & _
                                "Description_1, Description_2, Description_3, Description_4, HS_UOM, " & _
                                "HS_Type, Six_Digit_AHTN_Indicator, Brand, Model, Controlled_Indicator, " & _
                                "Import_Indicator, IM_CA_Description, Export_Indicator," & _
                                "EX_CA_Description, Transhipment_Indicator, TP_CA_Description," & _
                                "Duty_Rate_Description, Duty_Rate_UOM, Duty_Rate_Type, " & _
                                "Duty_Rate_1_Full, Duty_Rate_2_Excise, Duty_Rate_3, Other_Tax_Rate," & _
                                "Preferential_Rate, PO_Import_Indicator, PO_Export_Indicator, PO_Both_Indicator, " & _
                                "PO_Description, Time_Stamp,ReleaseNumber,ReleaseDate,PreviousReleaseNumber,PreviousReleaseDate," & _
                                " ReferenceID , Description_5, Description_6, Description_7, Description_8, Description_9, Description_10, Description_11," & _
                                " EffectiveDate, ExpiryDate)" & _
                                " VALUES " & _
                                "( @Inhouse_Short_Code, @HS_Code, @SITC_Code, @Description_1, @Description_2, " & _
                                "@Description_3, @Description_4, " & _
                                "@HS_UOM, @HS_Type, @Six_Digit_AHTN_Indicator, @Brand, @Model, @Controlled_Indicator, " & _
                                "@Import_Indicator, @IM_CA_Description,@Export_Indicator,@EX_CA_Description," & _
                                " @Transhipment_Indicator, @TP_CA_Description, @Duty_Rate_Description, @Duty_Rate_UOM, @Duty_Rate_Type, " & _
                                "@Duty_Rate_1_Full, @Duty_Rate_2_Excise, @Duty_Rate_3, @Other_Tax_Rate, @Preferential_Rate,  " & _
                                "@PO_Import_Indicator, @PO_Export_Indicator, @PO_Both_Indicator, " & _
                                " @PO_Description, @Time_Stamp, @ReleaseNumber, @ReleaseDate, " & _
                                "@PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID, @Description_5, @Description_6, @Description_7, @Description_8, @Description_9, @Description_10, @Description_11,@EffectiveDate," & _
                                " @ExpiryDate)"

                    ' The key is bound from the ByRef copy, which is also passed to every link
                    ' record.
                    .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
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

                    ' Unlike the MySQL branch, the controlled flag is normalised to 1 or 0 here.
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

                    ' An unset date (Nothing) and CalnoRixConstant.MinDate are both written as
                    ' CalnoRixConstant.MinDate, so stored rows use one marker for "no date". Other
                    ' values go through Convert.ToDateTime, which throws on text it cannot parse;
                    ' that is handled by the general catch, which rolls back.
                    If ReleaseDate = Nothing Or ReleaseDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                    End If

                    .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                    ' The same empty-date rule applies to the previous release date.
                    If PreviousReleaseDate = Nothing Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                    End If

                    .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                    ' The same empty-date rule applies to the effective date. An open validity
                    ' start is stored as the MinDate marker.
                    If EffectiveDate = Nothing Or EffectiveDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                    End If

                    ' The same empty-date rule applies to the expiry date. An open validity end is
                    ' stored as the MinDate marker, not as NULL.
                    If ExpiryDate = Nothing Or ExpiryDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                    End If

                    .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                    .ExecuteNonQuery()

                End With

                ' A Nothing product link array is skipped here and saves no rows. An empty array
                ' does the same through the loop bounds.
                If Not CASCProductLinkHS Is Nothing Then
                    For intCount = 0 To CASCProductLinkHS.Length - 1
                        oCASCProductLinkHS = New CASCProductLinkHSDC
                        oCASCProductLinkHS.Save(tran, CASCProductLinkHS(intCount), strInhouseShortCode)
                        oCASCProductLinkHS = Nothing
                    Next
                End If
                ' Length is read without a Nothing check, so callers must pass an array, possibly
                ' empty.
                For intCount = 0 To LicenseLinkHS.Length - 1
                    oLicenseLinkHS = New LicenseLinkHSDC
                    oLicenseLinkHS.Save(tran, LicenseLinkHS(intCount), strInhouseShortCode)
                    oLicenseLinkHS = Nothing
                Next

                ' The header and all links become visible together only at this commit.
                tran.Commit()
                tran = Nothing

                intCount = Nothing

                cmd = Nothing
                conn.Close()

            Catch ex As SqlException
                ' The SQL Server error number is looked up in the XML message table. Any number
                ' that has a message there is shown to the user as a duplicate code.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                ' An empty lookup result means the number has no entry, so only the general error
                ' text is shown.
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", _
                                    "Save Harmonise System Code")
                Else
                    MessageBox.Show(strInhouseShortCode + "  has already been added. Please use different Harmonise System Code.", _
                                    "Save Harmonise System Code", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Error)
                End If

                ' This handler does not rethrow. After rollback the caller sees a normal return,
                ' and the user has been told through the message box.
                If tran IsNot Nothing Then tran.Rollback()
                tran = Nothing

                conn.Close()
            Catch ex As Exception
                ' Non-SQL failures, such as a bad date conversion or a failing link save, are
                ' rolled back and rethrown to the caller.
                If tran IsNot Nothing Then tran.Rollback()
                tran = Nothing
                conn.Close()
                Throw ex
            End Try

        ElseIf strDatabaseType = "SQLite" Then
            Dim strConnString As String
            strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            ' The SQLite branch uses the same column list, parameter names and date rules as the
            ' SQL Server branch.
            Dim conn As New SQLiteConnection(strConnString)
            Dim tran As SQLiteTransaction = Nothing
            Dim cmd As New SQLiteCommand
            Dim intCount As Integer
            Dim oCASCProductLinkHS As ICASCProductLinkHS
            Dim oLicenseLinkHS As ILicenseLinkHS

            Try
                conn.Open()
                tran = conn.BeginTransaction()

                With cmd
                    .Connection = conn
                    ' Timeout is in seconds, as in the SQL Server branch.
                    .CommandTimeout = 120
                    ' The command is enlisted in the transaction, so the header insert is part of
                    ' the same unit as the link saves.
                    .Transaction = tran

                    .CommandText = "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE " & _
                                "( Inhouse_Short_Code, HS_Code, SITC_Code, " & _
                                "Description_1, Description_2, Description_3, Description_4, HS_UOM, " & _
                                "HS_Type, Six_Digit_AHTN_Indicator, Brand, Model, Controlled_Indicator, " & _
                                "Import_Indicator, IM_CA_Description, Export_Indicator," & _
                                "EX_CA_Description, Transhipment_Indicator, TP_CA_Description," & _
                                "Duty_Rate_Description, Duty_Rate_UOM, Duty_Rate_Type, " & _
                                "Duty_Rate_1_Full, Duty_Rate_2_Excise, Duty_Rate_3, Other_Tax_Rate," & _
                                "Preferential_Rate, PO_Import_Indicator, PO_Export_Indicator, PO_Both_Indicator, " & _
                                "PO_Description, Time_Stamp,ReleaseNumber,ReleaseDate,PreviousReleaseNumber,PreviousReleaseDate," & _
                                " ReferenceID " & _
                                ", Description_5, Description_6, Description_7, Description_8, Description_9, Description_10, Description_11, EffectiveDate," & _
                                " ExpiryDate)" & _
                                " VALUES " & _
                                "( @Inhouse_Short_Code, @HS_Code, @SITC_Code, @Description_1, @Description_2, " & _
                                "@Description_3, @Description_4, " & _
                                "@HS_UOM, @HS_Type, @Six_Digit_AHTN_Indicator, @Brand, @Model, @Controlled_Indicator, " & _
                                "@Import_Indicator, @IM_CA_Description,@Export_Indicator,@EX_CA_Description," & _
                                " @Transhipment_Indicator, @TP_CA_Description, @Duty_Rate_Description, @Duty_Rate_UOM, @Duty_Rate_Type, " & _
                                "@Duty_Rate_1_Full, @Duty_Rate_2_Excise, @Duty_Rate_3, @Other_Tax_Rate, @Preferential_Rate,  " & _
                                "@PO_Import_Indicator, @PO_Export_Indicator, @PO_Both_Indicator, " & _
                                " @PO_Description, @Time_Stamp, @ReleaseNumber, @ReleaseDate, " & _
                                "@PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID, @Description_5, @Description_6, @Description_7, @Description_8, @Description_9, @Description_10, @Description_11,@EffectiveDate," & _
                                " @ExpiryDate)"

                    .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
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

                    ' Flags are written as 1 or 0 integers, matching the SQL Server branch.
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

                    ' An unset date and CalnoRixConstant.MinDate both become the MinDate marker.
                    ' Other values go through Convert.ToDateTime.
                    If ReleaseDate = Nothing Or ReleaseDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                    End If

                    .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                    If PreviousReleaseDate = Nothing Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                    End If

                    .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                    If EffectiveDate = Nothing Or EffectiveDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                    End If

                    If ExpiryDate = Nothing Or ExpiryDate = CalnoRixConstant.MinDate Then
                        .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                    Else
                        .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                    End If

                    .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                    .ExecuteNonQuery()

                End With

                ' A Nothing product link array is skipped, as in the SQL Server branch.
                If Not CASCProductLinkHS Is Nothing Then
                    For intCount = 0 To CASCProductLinkHS.Length - 1
                        oCASCProductLinkHS = New CASCProductLinkHSDC
                        oCASCProductLinkHS.Save(tran, CASCProductLinkHS(intCount), strInhouseShortCode)
                        oCASCProductLinkHS = Nothing
                    Next
                End If
                ' The licence link array must not be Nothing, because Length is read directly.
                For intCount = 0 To LicenseLinkHS.Length - 1
                    oLicenseLinkHS = New LicenseLinkHSDC
                    oLicenseLinkHS.Save(tran, LicenseLinkHS(intCount), strInhouseShortCode)
                    oLicenseLinkHS = Nothing
                Next

                ' The commit runs only after the header and every link row are saved.
                tran.Commit()
                tran = Nothing

                intCount = Nothing

                cmd = Nothing
                conn.Close()

            Catch ex As SQLiteException When ex.ResultCode = SQLiteErrorCode.Constraint

                ' A constraint failure (the code is already there) is shown as a duplicate code
                ' and logged. It is not rethrown, so the caller sees a normal return after
                ' rollback. Any other SQLite error goes to the next handler and is passed on.
                DCDatabase.ShowSQLiteSaveError(ex, strInhouseShortCode + "  has already been added. Please use different Harmonise System Code.", _
                                               "Harmonise System Code", "Save Harmonise System Code")

                If tran IsNot Nothing Then tran.Rollback()
                tran = Nothing

                conn.Close()
            Catch ex As Exception
                ' Any other failure is rolled back and passed on to the caller.
                If tran IsNot Nothing Then tran.Rollback()
                tran = Nothing
                conn.Close()
                Throw ex
            End Try
        Else
            ' An unrecognised database type writes nothing and raises no exception. The ByRef code
            ' has already been set.
            MessageBox.Show("Please check configuration.")
        End If

    End Sub

    ''' <summary>
    ''' The MySQL parameters of the columns that Save and the four Updates write beside their own:
    ''' descriptions 5 to 11, the CA descriptions, the other tax rate, the release numbers, the
    ''' reference and the four dates (an unset date is stored as CalnoRixConstant.MinDate).
    ''' </summary>
    Private Sub AddMySqlReleaseParameters(ByVal cmd As MySqlCommand)
        With cmd.Parameters
            .Add("?Description_5", Description5)
            .Add("?Description_6", Description6)
            .Add("?Description_7", Description7)
            .Add("?Description_8", Description8)
            .Add("?Description_9", Description9)
            .Add("?Description_10", Description10)
            .Add("?Description_11", Description11)
            .Add("?IM_CA_Description", ImportCADescription)
            .Add("?EX_CA_Description", ExportCADescription)
            .Add("?TP_CA_Description", TranshipmentCADescription)
            .Add("?Other_Tax_Rate", OtherTaxRate)
            .Add("?ReleaseNumber", ReleaseNumber)
            .Add("?PreviousReleaseNumber", PreviousReleaseNumber)
            .Add("?ReferenceID", ReferenceID)
            If ReleaseDate = Nothing Or ReleaseDate = CalnoRixConstant.MinDate Then .Add("?ReleaseDate", CalnoRixConstant.MinDate) Else .Add("?ReleaseDate", ReleaseDate)
            If PreviousReleaseDate = Nothing Or PreviousReleaseDate = CalnoRixConstant.MinDate Then .Add("?PreviousReleaseDate", CalnoRixConstant.MinDate) Else .Add("?PreviousReleaseDate", PreviousReleaseDate)
            If EffectiveDate = Nothing Or EffectiveDate = CalnoRixConstant.MinDate Then .Add("?EffectiveDate", CalnoRixConstant.MinDate) Else .Add("?EffectiveDate", EffectiveDate)
            If ExpiryDate = Nothing Or ExpiryDate = CalnoRixConstant.MinDate Then .Add("?ExpiryDate", CalnoRixConstant.MinDate) Else .Add("?ExpiryDate", ExpiryDate)
        End With
    End Sub

End Class
