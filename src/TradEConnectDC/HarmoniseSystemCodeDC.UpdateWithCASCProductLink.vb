Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Security
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements IHarmoniseSystemCode

#Region "Save"

    ''' <summary>
    ''' Saves one tariff code row and replaces all of its product links in a single transaction on
    ''' the configured engine. The row is found by strInhouseShortCode, not by the struct's
    ''' InhouseShortCode, and this method never reassigns that ByRef argument. Inhouse_Short_Code is
    ''' never in the SET list, so the key itself cannot change here.
    ''' </summary>
    Public Sub UpdateWithCASCProductLink(ByVal sHarmoniseSystemCode As structHarmoniseSystemCode, ByRef strInhouseShortCode As String) Implements IHarmoniseSystemCode.UpdateWithCASCProductLink
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        ' Each branch binds its parameters from these instance fields rather than from the struct,
        ' so this copy must run before the Select Case. TimeStamp is copied, but every branch
        ' stores Date.Now instead.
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
        PreferentialRate = sHarmoniseSystemCode.PreferentialRate
        POImportIndicator = sHarmoniseSystemCode.POImportIndicator
        POExportIndicator = sHarmoniseSystemCode.POExportIndicator
        POBothIndicator = sHarmoniseSystemCode.POBothIndicator
        PODescription = sHarmoniseSystemCode.PODescription
        ReleaseNumber = sHarmoniseSystemCode.ReleaseNumber
        ReleaseDate = sHarmoniseSystemCode.ReleaseDate
        PreviousReleaseNumber = sHarmoniseSystemCode.PreviousReleaseNumber
        PreviousReleaseDate = sHarmoniseSystemCode.PreviousReleaseDate
        ReferenceID = sHarmoniseSystemCode.ReferenceID
        EffectiveDate = sHarmoniseSystemCode.EffectiveDate
        ExpiryDate = sHarmoniseSystemCode.ExpiryDate
        TimeStamp = sHarmoniseSystemCode.TimeStamp
        CASCProductLinkHS = sHarmoniseSystemCode.CASCProductLinkHS
        LicenseLinkHS = sHarmoniseSystemCode.LicenseLinkHS

        Select Case strDBType
            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConn As New MySqlConnection(strConnString)
                Dim trnMySql As MySqlTransaction = Nothing
                Dim MyCommand As New MySqlCommand

                Try
                    mySqlConn.Open()
                    ' If Open throws, trnMySql is still Nothing, so the catch blocks skip the
                    ' rollback and only close the connection.
                    trnMySql = mySqlConn.BeginTransaction
                    With MyCommand
                        .Connection = mySqlConn
                        ' This statement writes the same columns as the other two engines.
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE " & _
                                    "SET HS_Code = ?HS_Code, " & _
                                    "SITC_Code = ?SITC_Code, " & _
                                    "Description_1 = ?Description_1, " & _
                                    "Description_2 = ?Description_2, " & _
                                    "Description_3 = ?Description_3, " & _
                                    "Description_4 = ?Description_4, " & _
                                    "HS_UOM = ?HS_UOM, " & _
                                    "HS_Type = ?HS_Type, " & _
                                    "Six_Digit_AHTN_Indicator = ?Six_Digit_AHTN_Indicator, " & _
                                    "Brand = ?Brand, " & _
                                    "Model = ?Model, " & _
                                    "Controlled_Indicator = ?Controlled_Indicator, " & _
                                    "Import_Indicator = ?Import_Indicator, " & _
                                    "Export_Indicator = ?Export_Indicator, " & _
                                    "Transhipment_Indicator = ?Transhipment_Indicator, " & _
                                    "Duty_Rate_Description = ?Duty_Rate_Description, " & _
                                    "Duty_Rate_UOM = ?Duty_Rate_UOM, " & _
                                    "Duty_Rate_Type = ?Duty_Rate_Type, " & _
                                    "Duty_Rate_1_Full = ?Duty_Rate_1_Full, " & _
                                    "Duty_Rate_2_Excise = ?Duty_Rate_2_Excise, " & _
                                    "Duty_Rate_3 = ?Duty_Rate_3, " & _
                                    "Preferential_Rate = ?Preferential_Rate, " & _
                                    "PO_Import_Indicator = ?PO_Import_Indicator, " & _
                                    "PO_Export_Indicator = ?PO_Export_Indicator, " & _
                                    "PO_Both_Indicator = ?PO_Both_Indicator, " & _
                                    "PO_Description = ?PO_Description, " & _
                                    "Description_5 = ?Description_5, Description_6 = ?Description_6, Description_7 = ?Description_7, " & _
                                    "Description_8 = ?Description_8, Description_9 = ?Description_9, Description_10 = ?Description_10, " & _
                                    "Description_11 = ?Description_11, IM_CA_Description = ?IM_CA_Description, EX_CA_Description = ?EX_CA_Description, " & _
                                    "TP_CA_Description = ?TP_CA_Description, Other_Tax_Rate = ?Other_Tax_Rate, ReleaseNumber = ?ReleaseNumber, " & _
                                    "ReleaseDate = ?ReleaseDate, PreviousReleaseNumber = ?PreviousReleaseNumber, PreviousReleaseDate = ?PreviousReleaseDate, " & _
                                    "ReferenceID = ?ReferenceID, EffectiveDate = ?EffectiveDate, ExpiryDate = ?ExpiryDate, " & _
                                    "Time_Stamp = ?Time_Stamp " & _
                                    "WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"


                        ' Parameter names carry the "?" prefix and must match the placeholders in
                        ' the MySQL statement text exactly.
                        .Parameters.Add(New MySqlParameter("?HS_Code", HSCode))
                        .Parameters.Add(New MySqlParameter("?SITC_Code", SITCCode))
                        .Parameters.Add(New MySqlParameter("?Description_1", Description1))
                        .Parameters.Add(New MySqlParameter("?Description_2", Description2))
                        .Parameters.Add(New MySqlParameter("?Description_3", Description3))
                        .Parameters.Add(New MySqlParameter("?Description_4", Description4))
                        .Parameters.Add(New MySqlParameter("?HS_UOM", HSUOM))
                        .Parameters.Add(New MySqlParameter("?HS_Type", HSType))
                        ' Each indicator is sent as integer 1 or 0. All three engines use this
                        ' same encoding, so a set flag is always stored as 1.
                        If SixDigitAHTNIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?Six_Digit_AHTN_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?Six_Digit_AHTN_Indicator", 0))
                        End If
                        .Parameters.Add(New MySqlParameter("?Brand", Brand))
                        .Parameters.Add(New MySqlParameter("?Model", Model))
                        If ControlledIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?Controlled_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?Controlled_Indicator", 0))
                        End If
                        If ImportIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?Import_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?Import_Indicator", 0))
                        End If
                        If ExportIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?Export_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?Export_Indicator", 0))
                        End If
                        If TranshipmentIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?Transhipment_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?Transhipment_Indicator", 0))
                        End If
                        .Parameters.Add(New MySqlParameter("?Duty_Rate_Description", DutyRateDescription))
                        .Parameters.Add(New MySqlParameter("?Duty_Rate_UOM", DutyRateUOM))
                        .Parameters.Add(New MySqlParameter("?Duty_Rate_Type", DutyRateType))
                        .Parameters.Add(New MySqlParameter("?Duty_Rate_1_Full", DutyRate1Full))
                        .Parameters.Add(New MySqlParameter("?Duty_Rate_2_Excise", DutyRate2Excise))
                        .Parameters.Add(New MySqlParameter("?Duty_Rate_3", DutyRate3))
                        .Parameters.Add(New MySqlParameter("?Preferential_Rate", PreferentialRate))
                        If POImportIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?PO_Import_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?PO_Import_Indicator", 0))
                        End If
                        If POExportIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?PO_Export_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?PO_Export_Indicator", 0))
                        End If
                        If POBothIndicator = True Then
                            .Parameters.Add(New MySqlParameter("?PO_Both_Indicator", 1))
                        Else
                            .Parameters.Add(New MySqlParameter("?PO_Both_Indicator", 0))
                        End If
                        .Parameters.Add(New MySqlParameter("?PO_Description", PODescription))
                        AddMySqlReleaseParameters(MyCommand)
                        ' The stored Time_Stamp is the clock of the process at save time, not the
                        ' TimeStamp passed in.
                        .Parameters.Add(New MySqlParameter("?Time_Stamp", Date.Now))
                        .Parameters.Add(New MySqlParameter("?Inhouse_Short_Code", strInhouseShortCode))
                        ' Rows affected are not checked. If no row has this short code, the update
                        ' changes nothing, and the link replacement below still runs and commits.
                        .ExecuteNonQuery()
                    End With

                    'save the CASCProductLink records ONE by ONE

                    Dim iProductLink As ICASCProductLinkHS
                    iProductLink = New CASCProductLinkHSDC
                    ' Links are replaced, not merged. Every existing link for this short code is
                    ' deleted first, then each entry is inserted again. Both steps run in the same
                    ' transaction as the header update, so a failure in any Save rolls back the
                    ' delete and the update as well.
                    iProductLink.DeleteRecords(trnMySql, strInhouseShortCode)
                    iProductLink = Nothing

                    Dim i As Integer
                    ' An empty CASCProductLinkHS leaves the code with no links after commit. If
                    ' the array is Nothing, Length throws a NullReferenceException, and the
                    ' general catch turns it into a rollback and rethrow.
                    For i = 0 To (CASCProductLinkHS.Length - 1)
                        iProductLink = New CASCProductLinkHSDC
                        iProductLink.Save(trnMySql, CASCProductLinkHS(i), strInhouseShortCode)
                        iProductLink = Nothing
                    Next

                    ' Commit runs only after the header update and every link insert have
                    ' succeeded.
                    trnMySql.Commit()
                    trnMySql = Nothing
                    MyCommand = Nothing
                    mySqlConn.Close()

                Catch mySqlError As MySqlException
                    If trnMySql IsNot Nothing Then
                        trnMySql.Rollback()
                    End If
                    ' The extra log entry is written only for users in the built-in Administrator
                    ' role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySqlError)
                    End If
                    ErrorDatabase.LogException(mySqlError)

                    MyCommand = Nothing
                    mySqlConn.Close()

                    Throw mySqlError

                Catch ex As Exception
                    If trnMySql IsNot Nothing Then
                        trnMySql.Rollback()
                    End If

                    MyCommand = Nothing
                    mySqlConn.Close()

                    Throw ex

                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConn As New SqlConnection(strConnString)
                Dim trnSql As SqlTransaction = Nothing
                Dim MyCommand As New SqlCommand

                Try
                    sqlConn.Open()
                    trnSql = sqlConn.BeginTransaction
                    With MyCommand
                        .Connection = sqlConn
                        ' A command may run for up to 120 seconds before timing out. The MySQL
                        ' branch keeps the provider default.
                        .CommandTimeout = 120
                        ' SqlClient will not run a command on a connection that has a pending
                        ' local transaction unless the command is enlisted in it. This assignment
                        ' is required for ExecuteNonQuery to succeed and keeps the update inside
                        ' the transaction.
                        .Transaction = trnSql
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE " & _
                                      "SET HS_Code = @HS_Code, " & _
                                      "SITC_Code = @SITC_Code, " & _
                                      "Description_1 = @Description_1, " & _
                                      "Description_2 = @Description_2, " & _
                                      "Description_3 = @Description_3, " & _
                                      "Description_4 = @Description_4, " & _
                                      "Description_5 = @Description_5, " & _
                                      "Description_6 = @Description_6, " & _
                                      "Description_7 = @Description_7, " & _
                                      "Description_8 = @Description_8, " & _
                                      "Description_9 = @Description_9, " & _
                                      "Description_10 = @Description_10, " & _
                                      "Description_11 = @Description_11, " & _
                                      "HS_UOM = @HS_UOM, " & _
                                      "HS_Type = @HS_Type, " & _
                                      "Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator, " & _
                                      "Brand = @Brand, " & _
                                      "Model = @Model, " & _
                                      "Controlled_Indicator = @Controlled_Indicator, " & _
                                      "Import_Indicator = @Import_Indicator, " & _
                                      "IM_CA_Description = @IM_CA_Description, " & _
                                      "Export_Indicator = @Export_Indicator, " & _
                                      "EX_CA_Description = @EX_CA_Description, " & _
                                      "Transhipment_Indicator = @Transhipment_Indicator, " & _
                                      "TP_CA_Description = @TP_CA_Description, " & _
                                      "Duty_Rate_Description = @Duty_Rate_Description, " & _
                                      "Duty_Rate_UOM = @Duty_Rate_UOM, " & _
                                      "Duty_Rate_Type = @Duty_Rate_Type, " & _
                                      "Duty_Rate_1_Full = @Duty_Rate_1_Full, " & _
                                      "Duty_Rate_2_Excise = @Duty_Rate_2_Excise, " & _
                                      "Duty_Rate_3 = @Duty_Rate_3, " & _
                                      "Other_Tax_Rate = @Other_Tax_Rate, " & _
                                      "Preferential_Rate = @Preferential_Rate, " & _
                                      "PO_Import_Indicator = @PO_Import_Indicator, " & _
                                      "PO_Export_Indicator = @PO_Export_Indicator, " & _
                                      "PO_Both_Indicator = @PO_Both_Indicator, " & _
                                      "PO_Description = @PO_Description, " & _
                                      "ReleaseNumber = @ReleaseNumber, " & _
                                      "ReleaseDate = @ReleaseDate, " & _
                                      "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                      "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                      "ReferenceID = @ReferenceID, " & _
                                      "EffectiveDate  = @EffectiveDate, " & _
                                      "ExpiryDate = @ExpiryDate, " & _
                                      "Time_Stamp = @Time_Stamp " & _
                                      "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"


                        ' Names must match the @ placeholders exactly. SqlClient binds by name, so
                        ' the order of these calls does not matter.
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

                        ' A missing date, or one already equal to CalnoRixConstant.MinDate, is
                        ' stored as MinDate, so these four date columns never receive an empty
                        ' value. Any other value goes through Convert.ToDateTime, which throws if
                        ' the value cannot be read as a date; that lands in the general catch and
                        ' rolls back. Or evaluates both comparisons.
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

                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'save the CASCProductLink records ONE by ONE

                    Dim iProductLink As ICASCProductLinkHS
                    iProductLink = New CASCProductLinkHSDC
                    iProductLink.DeleteRecords(trnSql, strInhouseShortCode)
                    iProductLink = Nothing

                    Dim i As Integer
                    For i = 0 To (CASCProductLinkHS.Length - 1)
                        iProductLink = New CASCProductLinkHSDC
                        iProductLink.Save(trnSql, CASCProductLinkHS(i), strInhouseShortCode)
                        iProductLink = Nothing
                    Next

                    trnSql.Commit()
                    trnSql = Nothing
                    MyCommand = Nothing
                    sqlConn.Close()

                Catch sqlError As SqlException
                    ' The rollback comes before the message, so the transaction is not left open
                    ' while the user reads it.
                    If trnSql IsNot Nothing Then
                        trnSql.Rollback()
                    End If
                    mstrErrorMessage = ""
                    ' The message is looked up by engine name and by the error number as text. For
                    ' example, Number 2627 is looked up as "2627". A blank result falls back to
                    ' the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Update Harmonise System Code With CASC Products")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Update Harmonise System Code With CASC Products")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlError)
                    End If
                    ErrorDatabase.LogException(sqlError)

                    MyCommand = Nothing
                    sqlConn.Close()
                    Throw sqlError

                Catch ex As Exception
                    If trnSql IsNot Nothing Then
                        trnSql.Rollback()
                    End If

                    MyCommand = Nothing
                    sqlConn.Close()

                    Throw ex

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlLiteConnection As New SQLite.SQLiteConnection(strConnString)
                Dim trnSqlLite As SQLite.SQLiteTransaction = Nothing
                Dim MyCommand As New SQLite.SQLiteCommand

                Try
                    sqlLiteConnection.Open()
                    trnSqlLite = sqlLiteConnection.BeginTransaction()
                    With MyCommand
                        .Connection = sqlLiteConnection
                        .CommandTimeout = 120
                        ' Enlisting the command keeps the header update in the same transaction as
                        ' the link deletes and inserts that follow.
                        .Transaction = trnSqlLite
                        ' The SQL Server and SQLite statements write the same columns; the MySQL
                        ' statement writes fewer.
                        .CommandText = "UPDATE TTEC_HARMONISE_SYSTEM_CODE " & _
                                      "SET HS_Code = @HS_Code, " & _
                                      "SITC_Code = @SITC_Code, " & _
                                      "Description_1 = @Description_1, " & _
                                      "Description_2 = @Description_2, " & _
                                      "Description_3 = @Description_3, " & _
                                      "Description_4 = @Description_4, " & _
                                      "Description_5 = @Description_5, " & _
                                      "Description_6 = @Description_6, " & _
                                      "Description_7 = @Description_7, " & _
                                      "Description_8 = @Description_8, " & _
                                      "Description_9 = @Description_9, " & _
                                      "Description_10 = @Description_10, " & _
                                      "Description_11 = @Description_11, " & _
                                      "HS_UOM = @HS_UOM, " & _
                                      "HS_Type = @HS_Type, " & _
                                      "Six_Digit_AHTN_Indicator = @Six_Digit_AHTN_Indicator, " & _
                                      "Brand = @Brand, " & _
                                      "Model = @Model, " & _
                                      "Controlled_Indicator = @Controlled_Indicator, " & _
                                      "Import_Indicator = @Import_Indicator, " & _
                                      "IM_CA_Description = @IM_CA_Description, " & _
                                      "Export_Indicator = @Export_Indicator, " & _
                                      "EX_CA_Description = @EX_CA_Description, " & _
                                      "Transhipment_Indicator = @Transhipment_Indicator, " & _
                                      "TP_CA_Description = @TP_CA_Description, " & _
                                      "Duty_Rate_Description = @Duty_Rate_Description, " & _
                                      "Duty_Rate_UOM = @Duty_Rate_UOM, " & _
                                      "Duty_Rate_Type = @Duty_Rate_Type, " & _
                                      "Duty_Rate_1_Full = @Duty_Rate_1_Full, " & _
                                      "Duty_Rate_2_Excise = @Duty_Rate_2_Excise, " & _
                                      "Duty_Rate_3 = @Duty_Rate_3, " & _
                                      "Other_Tax_Rate = @Other_Tax_Rate, " & _
                                      "Preferential_Rate = @Preferential_Rate, " & _
                                      "PO_Import_Indicator = @PO_Import_Indicator, " & _
                                      "PO_Export_Indicator = @PO_Export_Indicator, " & _
                                      "PO_Both_Indicator = @PO_Both_Indicator, " & _
                                      "PO_Description = @PO_Description, " & _
                                      "ReleaseNumber = @ReleaseNumber, " & _
                                      "ReleaseDate = @ReleaseDate, " & _
                                      "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                      "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                      "ReferenceID = @ReferenceID, " & _
                                      "EffectiveDate  = @EffectiveDate, " & _
                                      "ExpiryDate = @ExpiryDate, " & _
                                      "Time_Stamp = @Time_Stamp " & _
                                      "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"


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

                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    'save the CASCProductLink records ONE by ONE

                    Dim iProductLink As ICASCProductLinkHS
                    iProductLink = New CASCProductLinkHSDC
                    iProductLink.DeleteRecords(trnSqlLite, strInhouseShortCode)
                    iProductLink = Nothing

                    Dim i As Integer
                    For i = 0 To (CASCProductLinkHS.Length - 1)
                        iProductLink = New CASCProductLinkHSDC
                        iProductLink.Save(trnSqlLite, CASCProductLinkHS(i), strInhouseShortCode)
                        iProductLink = Nothing
                    Next

                    trnSqlLite.Commit()
                    trnSqlLite = Nothing
                    MyCommand = Nothing
                    sqlLiteConnection.Close()

                Catch sqlLiteError As SQLite.SQLiteException
                    If trnSqlLite IsNot Nothing Then
                        trnSqlLite.Rollback()
                    End If
                    MessageBox.Show("Harmonise System Code - " & sqlLiteError.Message, "Update Harmonise System Code With CASC Products")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlLiteError)
                    End If
                    ErrorDatabase.LogException(sqlLiteError)

                    MyCommand = Nothing
                    sqlLiteConnection.Close()
                    Throw sqlLiteError

                Catch ex As Exception
                    If trnSqlLite IsNot Nothing Then
                        trnSqlLite.Rollback()
                    End If

                    MyCommand = Nothing
                    sqlLiteConnection.Close()

                    Throw ex

                End Try

            ' An unrecognised engine name saves nothing and raises no exception, so the method
            ' returns normally after the message. The field copies above have still been made.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select


    End Sub


#End Region

End Class
