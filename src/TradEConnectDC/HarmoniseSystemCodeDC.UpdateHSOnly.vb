Imports System.Data.SqlClient
Imports Business.Rules.Base
Imports TradEConnectShared
Imports TradEConnectShared.Utilities
Imports TradEConnectShared.Constants
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Exceptions
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities
Imports System.Windows.Forms

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements IHarmoniseSystemCode

    ''' <summary>
    ''' Saves one tariff code row in a single UPDATE inside its own transaction. The row is found by
    ''' strInhouseShortCode, not by the struct's InhouseShortCode. Inhouse_Short_Code is never in a
    ''' SET list, so this method cannot change a row's key.
    ''' </summary>
    Public Sub UpdateHSOnly(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String) Implements IHarmoniseSystemCode.UpdateHSOnly
        ' The engine name is read once, and every later step uses this value.
        Dim strDBType As String = getDatabaseType()
        ' Every branch below reads these Me properties, not the struct, so this copy must finish
        ' before the Select. TimeStamp is copied, but each UPDATE writes Date.Now to Time_Stamp
        ' instead.
        With sHarmoniseSystemCode
            Me.InhouseShortCode = .InhouseShortCode
            Me.HSCode = .HSCode
            Me.SITCCode = .SITCCode
            Me.Description1 = .Description1
            Me.Description2 = .Description2
            Me.Description3 = .Description3
            Me.Description4 = .Description4
            Me.Description5 = .Description5
            Me.Description6 = .Description6
            Me.Description7 = .Description7
            Me.Description8 = .Description8
            Me.Description9 = .Description9
            Me.Description10 = .Description10
            Me.Description11 = .Description11
            Me.HSUOM = .HSUOM
            Me.HSType = .HSType
            Me.SixDigitAHTNIndicator = .SixDigitAHTNIndicator
            Me.Brand = .Brand
            Me.Model = .Model
            Me.ControlledIndicator = .ControlledIndicator
            Me.ImportIndicator = .ImportIndicator
            Me.ImportCADescription = .ImportCADescription
            Me.ExportIndicator = .ExportIndicator
            Me.ExportCADescription = .ExportCADescription
            Me.TranshipmentIndicator = .TranshipmentIndicator
            Me.TranshipmentCADescription = .TranshipmentCADescription
            Me.DutyRateDescription = .DutyRateDescription
            Me.DutyRateUOM = .DutyRateUOM
            Me.DutyRateType = .DutyRateType
            Me.DutyRate1Full = .DutyRate1Full
            Me.DutyRate2Excise = .DutyRate2Excise
            Me.DutyRate3 = .DutyRate3
            Me.OtherTaxRate = .OtherTaxRate
            Me.PreferentialRate = .PreferentialRate
            Me.POImportIndicator = .POImportIndicator
            Me.POExportIndicator = .POExportIndicator
            Me.POBothIndicator = .POBothIndicator
            Me.PODescription = .PODescription
            Me.ReleaseNumber = .ReleaseNumber
            Me.ReleaseDate = .ReleaseDate
            Me.PreviousReleaseNumber = .PreviousReleaseNumber
            Me.PreviousReleaseDate = .PreviousReleaseDate
            Me.ReferenceID = .ReferenceID
            Me.EffectiveDate = .EffectiveDate
            Me.ExpiryDate = .ExpiryDate
            Me.TimeStamp = .TimeStamp
            Me.CASCProductLinkHS = .CASCProductLinkHS
            Me.LicenseLinkHS = .LicenseLinkHS
        End With

        ' The engine name must match one of these cases exactly, including case. Any other value
        ' falls to Case Else and nothing is saved.
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = getConnString(strDBType, "")
                Dim cnDatabase As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim sqlTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim sqlCommand As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    cnDatabase.Open()
                    sqlTransaction = cnDatabase.BeginTransaction
                    With sqlCommand
                        .Connection = cnDatabase
                        ' This statement writes the same columns as the other two engines.
                        ' Placeholders use the ? prefix, and each needs a parameter of the same
                        ' name below.
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE SET HS_Code = ?HS_Code, SITC_Code = ?SITC_Code, Description_1 = ?Description_1, " & _
                            "Description_2 = ?Description_2, Description_3 = ?Description_3, Description_4 = ?Description_4, " & _
                            "Description_5 = ?Description_5, Description_6 = ?Description_6, Description_7 = ?Description_7, " & _
                            "Description_8 = ?Description_8, Description_9 = ?Description_9, Description_10 = ?Description_10, " & _
                            "Description_11 = ?Description_11, " & _
                            "HS_UOM = ?HS_UOM, HS_Type = ?HS_Type, Six_Digit_AHTN_Indicator = ?Six_Digit_AHTN_Indicator, " & _
                            "Brand = ?Brand, Model = ?Model, Controlled_Indicator = ?Controlled_Indicator, " & _
                            "Import_Indicator = ?Import_Indicator, IM_CA_Description = ?IM_CA_Description, " & _
                            "Export_Indicator = ?Export_Indicator, EX_CA_Description = ?EX_CA_Description, " & _
                            "Transhipment_Indicator = ?Transhipment_Indicator, TP_CA_Description = ?TP_CA_Description, Duty_Rate_Description = ?Duty_Rate_Description, " & _
                            "Duty_Rate_UOM = ?Duty_Rate_UOM, Duty_Rate_Type = ?Duty_Rate_Type, " & _
                            "Duty_Rate_1_Full = ?Duty_Rate_1_Full, Duty_Rate_2_Excise = ?Duty_Rate_2_Excise, Duty_Rate_3 = ?Duty_Rate_3, " & _
                            "Other_Tax_Rate = ?Other_Tax_Rate, Preferential_Rate = ?Preferential_Rate, PO_Import_Indicator = ?PO_Import_Indicator, " & _
                            "PO_Export_Indicator = ?PO_Export_Indicator, PO_Both_Indicator = ?PO_Both_Indicator, " & _
                            "PO_Description = ?PO_Description, ReleaseNumber = ?ReleaseNumber, ReleaseDate = ?ReleaseDate, PreviousReleaseNumber = ?PreviousReleaseNumber, " & _
                            "PreviousReleaseDate = ?PreviousReleaseDate, ReferenceID = ?ReferenceID, EffectiveDate = ?EffectiveDate, ExpiryDate = ?ExpiryDate, " & _
                            "Time_Stamp = ?Time_Stamp WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        .Parameters.Add("?HS_Code", Me.HSCode)
                        .Parameters.Add("?SITC_Code", Me.SITCCode)
                        .Parameters.Add("?Description_1", Me.Description1)
                        .Parameters.Add("?Description_2", Me.Description2)
                        .Parameters.Add("?Description_3", Me.Description3)
                        .Parameters.Add("?Description_4", Me.Description4)
                        .Parameters.Add("?HS_UOM", Me.HSUOM)
                        .Parameters.Add("?HS_Type", Me.HSType)
                        ' Flags are sent as the integers 1 and 0 rather than as Boolean values.
                        ' All three engines use this same encoding, so keep them in step when
                        ' changing one.
                        If Me.SixDigitAHTNIndicator = True Then
                            .Parameters.Add("?Six_Digit_AHTN_Indicator", 1)
                        Else
                            .Parameters.Add("?Six_Digit_AHTN_Indicator", 0)
                        End If
                        .Parameters.Add("?Brand", Me.Brand)
                        .Parameters.Add("?Model", Me.Model)
                        If Me.ControlledIndicator = True Then
                            .Parameters.Add("?Controlled_Indicator", 1)
                        Else
                            .Parameters.Add("?Controlled_Indicator", 0)
                        End If
                        If Me.ImportIndicator = True Then
                            .Parameters.Add("?Import_Indicator", 1)
                        Else
                            .Parameters.Add("?Import_Indicator", 0)
                        End If
                        If Me.ExportIndicator = True Then
                            .Parameters.Add("?Export_Indicator", 1)
                        Else
                            .Parameters.Add("?Export_Indicator", 0)
                        End If
                        If Me.TranshipmentIndicator = True Then
                            .Parameters.Add("?Transhipment_Indicator", 1)
                        Else
                            .Parameters.Add("?Transhipment_Indicator", 0)
                        End If
                        .Parameters.Add("?Duty_Rate_Description", Me.DutyRateDescription)
                        .Parameters.Add("?Duty_Rate_UOM", Me.DutyRateUOM)
                        .Parameters.Add("?Duty_Rate_Type", Me.DutyRateType)
                        .Parameters.Add("?Duty_Rate_1_Full", Me.DutyRate1Full)
                        .Parameters.Add("?Duty_Rate_2_Excise", Me.DutyRate2Excise)
                        .Parameters.Add("?Duty_Rate_3", Me.DutyRate3)
                        .Parameters.Add("?Preferential_Rate", Me.PreferentialRate)
                        If Me.POImportIndicator = True Then
                            .Parameters.Add("?PO_Import_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Import_Indicator", 0)
                        End If
                        If Me.POExportIndicator = True Then
                            .Parameters.Add("?PO_Export_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Export_Indicator", 0)
                        End If
                        If Me.POBothIndicator = True Then
                            .Parameters.Add("?PO_Both_Indicator", 1)
                        Else
                            .Parameters.Add("?PO_Both_Indicator", 0)
                        End If
                        .Parameters.Add("?PO_Description", Me.PODescription)
                        AddMySqlReleaseParameters(sqlCommand)
                        ' Date.Now is the clock of the machine running this code, not the database
                        ' server's clock.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        ' The affected-row count is not checked. If no row has this short code,
                        ' nothing changes and the method still commits and returns without error.
                        .ExecuteNonQuery()
                    End With
                    sqlTransaction.Commit()
                    sqlTransaction = Nothing

                    sqlCommand = Nothing
                    cnDatabase.Close()
                Catch sqlError As MySql.Data.MySqlClient.MySqlException
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()

                    ' LogNoPrompt runs only for members of the local Windows Administrators role.
                    ' ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlError)
                    End If
                    ErrorDatabase.LogException(sqlError)

                    sqlCommand = Nothing
                    cnDatabase.Close()
                    Throw sqlError
                Catch ex As Exception
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()

                    sqlCommand = Nothing
                    cnDatabase.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = getConnString(strDBType, "")
                Dim cnDatabase As New SqlClient.SqlConnection(strConnString)
                Dim sqlTransaction As SqlClient.SqlTransaction = Nothing
                Dim sqlCommand As New SqlClient.SqlCommand

                Try
                    cnDatabase.Open()
                    sqlTransaction = cnDatabase.BeginTransaction
                    With sqlCommand
                        .Connection = cnDatabase
                        ' This gives the UPDATE 120 seconds instead of the SqlClient default of
                        ' 30.
                        .CommandTimeout = 120
                        ' SqlClient will not run a command on a connection with a pending local
                        ' transaction unless Transaction is set to that transaction. It throws
                        ' InvalidOperationException otherwise.
                        .Transaction = sqlTransaction
                        ' This column list is identical to the SQLite statement. A column added to
                        ' one must be added to the other along with its parameter.
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE SET HS_Code = @HS_Code, SITC_Code = @SITC_Code, Description_1 = @Description_1, " & _
                            "Description_2 = @Description_2, Description_3 = @Description_3, Description_4 = @Description_4, " & _
                            "Description_5 = @Description_5, Description_6 = @Description_6, Description_7 = @Description_7, " & _
                            "Description_8 = @Description_8, Description_9 = @Description_9, Description_10 = @Description_10, " & _
                            "Description_11 = @Description_11, " & _
                            "HS_UOM = @HS_UOM, HS_Type = @HS_Type, Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator, " & _
                            "Brand = @Brand, Model = @Model, Controlled_Indicator = @Controlled_Indicator, " & _
                            "Import_Indicator = @Import_Indicator, IM_CA_Description = @IM_CA_Description, " & _
                            "Export_Indicator = @Export_Indicator, EX_CA_Description = @EX_CA_Description, " & _
                            "Transhipment_Indicator = @Transhipment_Indicator, TP_CA_Description = @TP_CA_Description, " & _
                            "Duty_Rate_Description = @Duty_Rate_Description, " & _
                            "Duty_Rate_UOM = @Duty_Rate_UOM, Duty_Rate_Type = @Duty_Rate_Type, " & _
                            "Duty_Rate_1_Full = @Duty_Rate_1_Full, Duty_Rate_2_Excise = @Duty_Rate_2_Excise, Duty_Rate_3 = @Duty_Rate_3, " & _
                            "Other_Tax_Rate = @Other_Tax_Rate, Preferential_Rate = @Preferential_Rate, PO_Import_Indicator = @PO_Import_Indicator, " & _
                            "PO_Export_Indicator = @PO_Export_Indicator, PO_Both_Indicator = @PO_Both_Indicator, " & _
                            "PO_Description = @PO_Description, ReleaseNumber = @ReleaseNumber, ReleaseDate = @ReleaseDate, PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                            "PreviousReleaseDate = @PreviousReleaseDate, ReferenceID = @ReferenceID, EffectiveDate  = @EffectiveDate, ExpiryDate = @ExpiryDate, " & _
                            "Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' AddWithValue infers the database type from the .NET value. A property
                        ' left as Nothing is treated as a parameter that was not supplied, and the
                        ' UPDATE fails with a SqlException.
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@SITC_Code", Me.SITCCode)
                        .Parameters.AddWithValue("@Description_1", Me.Description1)
                        .Parameters.AddWithValue("@Description_2", Me.Description2)
                        .Parameters.AddWithValue("@Description_3", Me.Description3)
                        .Parameters.AddWithValue("@Description_4", Me.Description4)
                        .Parameters.AddWithValue("@Description_5", Me.Description5)
                        .Parameters.AddWithValue("@Description_6", Me.Description6)
                        .Parameters.AddWithValue("@Description_7", Me.Description7)
                        .Parameters.AddWithValue("@Description_8", Me.Description8)
                        .Parameters.AddWithValue("@Description_9", Me.Description9)
                        .Parameters.AddWithValue("@Description_10", Me.Description10)
                        .Parameters.AddWithValue("@Description_11", Me.Description11)
                        .Parameters.AddWithValue("@HS_UOM", Me.HSUOM)
                        .Parameters.AddWithValue("@HS_Type", Me.HSType)
                        If Me.SixDigitAHTNIndicator = True Then
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Brand", Me.Brand)
                        .Parameters.AddWithValue("@Model", Me.Model)
                        If Me.ControlledIndicator = True Then
                            .Parameters.AddWithValue("@Controlled_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Controlled_Indicator", 0)
                        End If
                        If Me.ImportIndicator = True Then
                            .Parameters.AddWithValue("@Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Import_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@IM_CA_Description", Me.ImportCADescription)
                        If Me.ExportIndicator = True Then
                            .Parameters.AddWithValue("@Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Export_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@EX_CA_Description", Me.ExportCADescription)
                        If Me.TranshipmentIndicator = True Then
                            .Parameters.AddWithValue("@Transhipment_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Transhipment_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@TP_CA_Description", Me.TranshipmentCADescription)
                        .Parameters.AddWithValue("@Duty_Rate_Description", Me.DutyRateDescription)
                        .Parameters.AddWithValue("@Duty_Rate_UOM", Me.DutyRateUOM)
                        .Parameters.AddWithValue("@Duty_Rate_Type", Me.DutyRateType)
                        .Parameters.AddWithValue("@Duty_Rate_1_Full", Me.DutyRate1Full)
                        .Parameters.AddWithValue("@Duty_Rate_2_Excise", Me.DutyRate2Excise)
                        .Parameters.AddWithValue("@Duty_Rate_3", Me.DutyRate3)
                        .Parameters.AddWithValue("@Other_Tax_Rate", Me.OtherTaxRate)
                        .Parameters.AddWithValue("@Preferential_Rate", Me.PreferentialRate)
                        If Me.POImportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If
                        If Me.POExportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If
                        If Me.POBothIndicator = True Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@PO_Description", Me.PODescription)
                        .Parameters.AddWithValue("@ReleaseNumber", Me.ReleaseNumber)
                        ' Date.MinValue (year 1) is below the SQL Server datetime range, which
                        ' starts in 1753, so a DateTime parameter holding it fails with an
                        ' overflow. Both Date.MinValue and MinDate() are stored as MinDate(), so
                        ' an unset date never reaches the database as year 1.
                        If Me.ReleaseDate = Date.MinValue Or Me.ReleaseDate = MinDate() Then
                            .Parameters.AddWithValue("@ReleaseDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(Me.ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", Me.PreviousReleaseNumber)
                        If Me.PreviousReleaseDate = Date.MinValue Or Me.PreviousReleaseDate = MinDate() Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(Me.PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", Me.ReferenceID)
                        ' Effective and expiry dates follow the same rule. None of the four dates
                        ' is ever sent as DBNull, so an unset expiry is stored as MinDate().
                        If Me.EffectiveDate = Date.MinValue Or Me.EffectiveDate = MinDate() Then
                            .Parameters.AddWithValue("@EffectiveDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(Me.EffectiveDate))
                        End If
                        If Me.ExpiryDate = Date.MinValue Or Me.ExpiryDate = MinDate() Then
                            .Parameters.AddWithValue("@ExpiryDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(Me.ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    ' Commit is reached only after ExecuteNonQuery returns, so the transaction
                    ' covers just this one UPDATE.
                    sqlTransaction.Commit()
                    sqlTransaction = Nothing

                    sqlCommand = Nothing
                    cnDatabase.Close()
                Catch sqlError As SqlClient.SqlException
                    ' The transaction is rolled back before any message is shown, so the row is
                    ' not left locked while the dialog is open.
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()
                    ' Cleared first so a message left over from an earlier call is never shown for
                    ' this error.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up for a user-facing text. An empty or
                    ' whitespace-only result means no mapping exists, and the generic message is
                    ' shown instead.
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Update Harmonise System Code Only")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Update Harmonise System Code Only")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlError)
                    End If
                    ErrorDatabase.LogException(sqlError)
                    ' The exception is then rethrown, so the caller knows nothing was saved.

                    sqlCommand = Nothing
                    cnDatabase.Close()
                    Throw sqlError
                Catch ex As Exception
                    ' Any failure other than a driver error is rolled back and rethrown with no
                    ' message box, so the caller must handle it.
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()

                    sqlCommand = Nothing
                    cnDatabase.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnString As String = getConnString(strDBType, "")
                Dim cnDatabase As New SQLite.SQLiteConnection(strConnString)
                Dim sqlTransaction As SQLite.SQLiteTransaction = Nothing
                Dim sqlCommand As New SQLite.SQLiteCommand

                Try
                    cnDatabase.Open()
                    sqlTransaction = cnDatabase.BeginTransaction
                    With sqlCommand
                        .Connection = cnDatabase
                        ' The 120-second command timeout matches the SQL Server branch.
                        .CommandTimeout = 120
                        .Transaction = sqlTransaction
                        ' This is the same statement and parameter set as the SQL Server branch.
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE SET HS_Code = @HS_Code, SITC_Code = @SITC_Code, Description_1 = @Description_1, " & _
                            "Description_2 = @Description_2, Description_3 = @Description_3, Description_4 = @Description_4, " & _
                            "Description_5 = @Description_5, Description_6 = @Description_6, Description_7 = @Description_7, " & _
                            "Description_8 = @Description_8, Description_9 = @Description_9, Description_10 = @Description_10, " & _
                            "Description_11 = @Description_11, " & _
                            "HS_UOM = @HS_UOM, HS_Type = @HS_Type, Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator, " & _
                            "Brand = @Brand, Model = @Model, Controlled_Indicator = @Controlled_Indicator, " & _
                            "Import_Indicator = @Import_Indicator, IM_CA_Description = @IM_CA_Description, " & _
                            "Export_Indicator = @Export_Indicator, EX_CA_Description = @EX_CA_Description, " & _
                            "Transhipment_Indicator = @Transhipment_Indicator, TP_CA_Description = @TP_CA_Description, " & _
                            "Duty_Rate_Description = @Duty_Rate_Description, " & _
                            "Duty_Rate_UOM = @Duty_Rate_UOM, Duty_Rate_Type = @Duty_Rate_Type, " & _
                            "Duty_Rate_1_Full = @Duty_Rate_1_Full, Duty_Rate_2_Excise = @Duty_Rate_2_Excise, Duty_Rate_3 = @Duty_Rate_3, " & _
                            "Other_Tax_Rate = @Other_Tax_Rate, Preferential_Rate = @Preferential_Rate, PO_Import_Indicator = @PO_Import_Indicator, " & _
                            "PO_Export_Indicator = @PO_Export_Indicator, PO_Both_Indicator = @PO_Both_Indicator, " & _
                            "PO_Description = @PO_Description, ReleaseNumber = @ReleaseNumber, ReleaseDate = @ReleaseDate, PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                            "PreviousReleaseDate = @PreviousReleaseDate, ReferenceID = @ReferenceID, EffectiveDate  = @EffectiveDate, ExpiryDate = @ExpiryDate, " & _
                            "Time_Stamp = @Time_Stamp WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@SITC_Code", Me.SITCCode)
                        .Parameters.AddWithValue("@Description_1", Me.Description1)
                        .Parameters.AddWithValue("@Description_2", Me.Description2)
                        .Parameters.AddWithValue("@Description_3", Me.Description3)
                        .Parameters.AddWithValue("@Description_4", Me.Description4)
                        .Parameters.AddWithValue("@Description_5", Me.Description5)
                        .Parameters.AddWithValue("@Description_6", Me.Description6)
                        .Parameters.AddWithValue("@Description_7", Me.Description7)
                        .Parameters.AddWithValue("@Description_8", Me.Description8)
                        .Parameters.AddWithValue("@Description_9", Me.Description9)
                        .Parameters.AddWithValue("@Description_10", Me.Description10)
                        .Parameters.AddWithValue("@Description_11", Me.Description11)
                        .Parameters.AddWithValue("@HS_UOM", Me.HSUOM)
                        .Parameters.AddWithValue("@HS_Type", Me.HSType)
                        If Me.SixDigitAHTNIndicator = True Then
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Brand", Me.Brand)
                        .Parameters.AddWithValue("@Model", Me.Model)
                        If Me.ControlledIndicator = True Then
                            .Parameters.AddWithValue("@Controlled_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Controlled_Indicator", 0)
                        End If
                        If Me.ImportIndicator = True Then
                            .Parameters.AddWithValue("@Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Import_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@IM_CA_Description", Me.ImportCADescription)
                        If Me.ExportIndicator = True Then
                            .Parameters.AddWithValue("@Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Export_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@EX_CA_Description", Me.ExportCADescription)
                        If Me.TranshipmentIndicator = True Then
                            .Parameters.AddWithValue("@Transhipment_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Transhipment_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@TP_CA_Description", Me.TranshipmentCADescription)
                        .Parameters.AddWithValue("@Duty_Rate_Description", Me.DutyRateDescription)
                        .Parameters.AddWithValue("@Duty_Rate_UOM", Me.DutyRateUOM)
                        .Parameters.AddWithValue("@Duty_Rate_Type", Me.DutyRateType)
                        .Parameters.AddWithValue("@Duty_Rate_1_Full", Me.DutyRate1Full)
                        .Parameters.AddWithValue("@Duty_Rate_2_Excise", Me.DutyRate2Excise)
                        .Parameters.AddWithValue("@Duty_Rate_3", Me.DutyRate3)
                        .Parameters.AddWithValue("@Other_Tax_Rate", Me.OtherTaxRate)
                        .Parameters.AddWithValue("@Preferential_Rate", Me.PreferentialRate)
                        If Me.POImportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Import_Indicator", 0)
                        End If
                        If Me.POExportIndicator = True Then
                            .Parameters.AddWithValue("@PO_Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Export_Indicator", 0)
                        End If
                        If Me.POBothIndicator = True Then
                            .Parameters.AddWithValue("@PO_Both_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@PO_Both_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@PO_Description", Me.PODescription)
                        .Parameters.AddWithValue("@ReleaseNumber", Me.ReleaseNumber)
                        ' This is the same MinDate() substitution as the SQL Server branch, so
                        ' both engines store the same value for an unset date.
                        If Me.ReleaseDate = Date.MinValue Or Me.ReleaseDate = MinDate() Then
                            .Parameters.AddWithValue("@ReleaseDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(Me.ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", Me.PreviousReleaseNumber)
                        If Me.PreviousReleaseDate = Date.MinValue Or Me.PreviousReleaseDate = MinDate() Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(Me.PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", Me.ReferenceID)
                        If Me.EffectiveDate = Date.MinValue Or Me.EffectiveDate = MinDate() Then
                            .Parameters.AddWithValue("@EffectiveDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(Me.EffectiveDate))
                        End If
                        If Me.ExpiryDate = Date.MinValue Or Me.ExpiryDate = MinDate() Then
                            .Parameters.AddWithValue("@ExpiryDate", MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(Me.ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    sqlTransaction.Commit()
                    sqlTransaction = Nothing

                    sqlCommand = Nothing
                    cnDatabase.Close()
                Catch sqlError As SQLite.SQLiteException
                    ' As in the SQL Server branch, the rollback comes before the message. The
                    ' driver's own message text is shown as is, and the exception is rethrown.
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()
                    MessageBox.Show("Harmonise System Code - " & sqlError.Message, "Update Harmonise System Code Only")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(sqlError)
                    End If
                    ErrorDatabase.LogException(sqlError)

                    sqlCommand = Nothing
                    cnDatabase.Close()
                    Throw sqlError
                Catch ex As Exception
                    ' Non-SQLite failures are rolled back and passed up to the caller with no
                    ' message box.
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()

                    sqlCommand = Nothing
                    cnDatabase.Close()
                    Throw ex
                End Try
            Case Else
                ' Nothing is written and no exception is raised, so the caller cannot tell from
                ' the return that the save was skipped.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

End Class
