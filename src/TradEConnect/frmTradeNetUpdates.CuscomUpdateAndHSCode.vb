Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.String
Imports System.Threading
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports CalnoRix.ArchiveRestore

Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

#Region "Import SG Place Code"

    ''' <summary>
    ''' Inserts place codes from dtImportTable that the local table does not already hold. It runs
    ''' inside the caller's transaction, so the caller decides whether to commit or roll back.
    ''' </summary>
    Private Sub ImportSGPlaceCode(ByVal dtImportTable As DataTable, ByVal strDatabaseType As String,
            ByVal destConnection As SqlConnection, ByVal trans As SqlTransaction)
        Dim dsSingaporePlace As DataSet
        Dim dtbSingaporePlace As DataTable
        Dim strSelCla As String
        Dim strSelSql As String
        Dim aryResult() As DataRow
        Dim drSingaporePlaceCode As DataRow
        Dim strInsertSQL As String
        Dim destCmd As SqlCommand
        Dim intCount As Int32
        Dim objSingaporePlace As SingaporePlaceDC

        ' Only SQLEXPRESS does any work. SQLite and any other type leave the table unchanged.
        Select Case strDatabaseType
            Case Is = "SQLEXPRESS"
                strInsertSQL = "INSERT INTO ttec_singapore_place_code ([Inhouse_Short_Code],[Place_Code],[Place_Description]," _
                                & "[Place_Name_Address_1],[Place_Name_Address_2],[Place_Name_Address_3],[Place_Category]," _
                                & "[Time_Stamp],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate]," _
                                & "[ReferenceID],[EffectiveDate],[ExpiryDate])" _
                            & "VALUES (@Inhouse_Short_Code,@Place_Code,@Place_Description,@Place_Name_Address_1," _
                            & "@Place_Name_Address_2,@Place_Name_Address_3,@Place_Category,@Time_Stamp,@ReleaseNumber," _
                            & "@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate," _
                            & "@ExpiryDate) "
                destCmd = New SqlCommand(strInsertSQL, destConnection)
                With destCmd
                    .Transaction = trans
                    .CommandType = CommandType.Text
                    ' Parameters are read by position below, so indexes 0 to 14 must stay in the
                    ' order of the INSERT column list. The values set here are overwritten for
                    ' every row before it is executed.
                    .Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@Place_Code", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@Place_Description", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@Place_Name_Address_1", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@Place_Name_Address_2", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@Place_Name_Address_3", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@Place_Category", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
                    .Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
                    .Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
                    .Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
                    .Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
                    .Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)
                End With
                objSingaporePlace = New SingaporePlaceDC
                dsSingaporePlace = New DataSet
                ' This is a snapshot of the codes present before the import. Rows inserted by this
                ' loop are not added to it, so it cannot spot a code that repeats within
                ' dtImportTable.
                dsSingaporePlace.Merge(objSingaporePlace.LoadProxy)
                dtbSingaporePlace = dsSingaporePlace.Tables(0)
                intCount = 0

                For Each drSingaporePlaceCode In dtImportTable.Rows
                    ' Reset per row so every one of the 15 parameters is refilled and nothing
                    ' carries over from the previous row.
                    intCount = 0
                    Do
                        Select Case intCount
                            Case Is = CType("7", Int32) 'Time_Stamp
                                destCmd.Parameters(intCount).Value = DateTime.Now
                            Case Is = CType("3", Int32), _  'Place_Name_Address_1
                            CType("4", Int32), _  'Place_Name_Address_2
                            CType("5", Int32) 'Place_Name_Address_3
                                destCmd.Parameters(intCount).Value = ""
                            Case Else 'Other Column 
                                ' Uses the same index for the import column and the parameter.
                                ' dtImportTable must therefore have its columns in the insert
                                ' order, at least 15 of them, with index 14 as ExpiryDate.
                                destCmd.Parameters(intCount).Value = drSingaporePlaceCode(intCount)
                        End Select
                        intCount = intCount + 1
                    Loop Until intCount > 14 'ExpiryDate

                    ' Trimmed so that padding in the import value still matches the stored code.
                    strSelCla = "Inhouse_Short_Code" & " = '" & Convert.ToString(drSingaporePlaceCode("Inhouse Short Code")).Trim & "'"
                    strSelSql = "Inhouse_Short_Code" & " ASC"
                    aryResult = dtbSingaporePlace.Select(strSelCla, strSelSql)

                    ' Existing codes are skipped, not updated, so only new codes are added.
                    If aryResult.Length = 0 Then
                        destCmd.ExecuteNonQuery()
                        ' Steps only for inserted rows, so the bar may stop short of full when
                        ' most codes already exist.
                        TradeEProgressBar.PerformStep()
                    End If
                Next
                destCmd = Nothing
                dtImportTable = Nothing
                objSingaporePlace = Nothing
                dsSingaporePlace = Nothing
                dtbSingaporePlace = Nothing

            Case Is = "SQLite"

        End Select

    End Sub

#End Region

#Region "ShrinkDatabase"

    ''' <summary>
    ''' Compacts the database and its log file. The order matters: the log can only be truncated
    ''' under SIMPLE recovery, and FULL is restored afterwards.
    ''' </summary>
    Private Sub ShrinkDatabase()
        Dim objCommand As SqlCommand
        Dim objConn As SqlConnection
        Dim strConnString As String
        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SqlConnection(strConnString)
                objCommand = New SqlCommand

                Try
                    objConn.Open()
                    With objCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Shrinks the data files and leaves 10 percent free space in them.
                        .CommandText = "DBCC SHRINKDATABASE ([" & mstrDatabaseName & "], 10)"
                        .ExecuteNonQuery()
                    End With

                    With objCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Switches to SIMPLE so that the next step can reclaim log space.
                        .CommandText = "ALTER DATABASE [" & mstrDatabaseName & "] SET RECOVERY SIMPLE;"
                        .ExecuteNonQuery()
                    End With

                    With objCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The logical log file name is fixed and does not follow mstrDatabaseName.
                        .CommandText = "DBCC SHRINKFILE ([TECSYSTEM_LOG], 0)"
                        .ExecuteNonQuery()
                    End With

                    With objCommand
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "ALTER DATABASE [" & mstrDatabaseName & "] SET RECOVERY FULL;"
                        .ExecuteNonQuery()
                    End With

                    objConn.Close()
                    objCommand.Dispose()
                    objConn.Dispose()
                Catch exc As Exception
                    objConn.Close()
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                End Try
        End Select

    End Sub

#End Region

#Region "PerformCuscomUpdateTrxn"

    ''' <summary>
    ''' Runs each code set that has a nonzero count, in a fixed order: CASC, country, procedure, HS,
    ''' port, then place codes.
    ''' </summary>
    Private Function PerformCuscomUpdateTrxn() As Boolean
        Dim dtsTodayDate As Date
        Dim datFrom As Date
        Dim datTo As Date

        dtsTodayDate = Now
        ' Covers the whole current day. For example, on day D the range is D 00:00:00 to D
        ' 23:59:59.
        datFrom = New Date(dtsTodayDate.Year, dtsTodayDate.Month, dtsTodayDate.Day, 0, 0, 0)
        datTo = New Date(dtsTodayDate.Year, dtsTodayDate.Month, dtsTodayDate.Day, 23, 59, 59)

        If mintCASCCode <> 0 Or
            mintCountryCode <> 0 Or
            mintCPCCode <> 0 Or
            mintHSCCode <> 0 Or
            mintPortCode <> 0 Or
            mintSGPlaceCode <> 0 Then

            PaneCaption3.Caption = "By SG CUSTOMS -  CUSCOM CODE Updates Available"
            ' Update repaints the caption straight away, because the work that follows holds the
            ' UI thread.
            PaneCaption3.Update()


            If mintCASCCode <> "0" Then
                PaneCaption1.Caption = "CASCCode Update Progressing...Please wait..."
                PaneCaption1.Update()
                TradeEProgressBar.Value = 0
                TradeEProgressBar.Step = 10
                PerformUpdateCASCCode(datFrom, datTo)
                ' Forced to full regardless of how many steps the update performed.
                TradeEProgressBar.Value = 100
                PaneCaption1.Caption = "CASCCode Update Completed."
                PaneCaption1.Update()
                ' Keeps the completed caption visible briefly before the next set overwrites it.
                Thread.Sleep(200)
            End If

            If mintCountryCode <> "0" Then
                PaneCaption1.Caption = "CountryCode Update Progressing...Please wait..."
                PaneCaption1.Update()
                TradeEProgressBar.Value = 0
                TradeEProgressBar.Step = 10
                PerformUpdateCountryCode(datFrom, datTo)
                TradeEProgressBar.Value = 100
                PaneCaption1.Caption = "CountryCode Update Completed."
                PaneCaption1.Update()
                Thread.Sleep(200)
            End If

            If mintCPCCode <> "0" Then
                PaneCaption1.Caption = "CustomsProcedureCode Update Progressing...Please wait..."
                PaneCaption1.Update()
                TradeEProgressBar.Value = 0
                TradeEProgressBar.Step = 10
                PerformUpdateCustomsProcedureCodeLinkHS(datFrom, datTo)
                TradeEProgressBar.Value = 100
                PaneCaption1.Caption = "CustomsProcedureCode Update Completed."
                PaneCaption1.Update()
                Thread.Sleep(200)
            End If

            If mintHSCCode <> "0" Then
                PaneCaption1.Caption = "HSCode Update Progressing...Please wait..."
                PaneCaption1.Update()
                TradeEProgressBar.Value = 0
                TradeEProgressBar.Step = 10
                PerformUpdateHSCode(datFrom, datTo)
                TradeEProgressBar.Value = 100
                PaneCaption1.Caption = "HSCode Update Completed."
                PaneCaption1.Update()
                Thread.Sleep(200)
            End If

            If mintPortCode <> "0" Then
                PaneCaption1.Caption = "PortCode Update Progressing...Please wait..."
                PaneCaption1.Update()
                TradeEProgressBar.Value = 0
                TradeEProgressBar.Step = 10
                PerformUpdateInternationalPort(datFrom, datTo)
                TradeEProgressBar.Value = 100
                PaneCaption1.Caption = "PortCode Update Completed."
                PaneCaption1.Update()
                Thread.Sleep(200)
            End If

            If mintSGPlaceCode <> "0" Then
                PaneCaption1.Caption = "SingaporePlaceCode Update Progressing...Please wait..."
                PaneCaption1.Update()
                TradeEProgressBar.Value = 0
                TradeEProgressBar.Step = 10
                PerformUpdateSingaporePlace(datFrom, datTo)
                TradeEProgressBar.Value = 100
                PaneCaption1.Caption = "SingaporePlaceCode Update Completed."
                PaneCaption1.Update()
                Thread.Sleep(200)
            End If

            ' Keeps the final state on screen before returning.
            Thread.Sleep(2000)
        End If
    End Function

#End Region

#Region "PerformUpdateHSCode"

    ''' <summary>
    ''' Applies the staged tariff codes of ttec_harmonise_system_code_temp whose EffectiveDate is
    ''' before mdteDateTo, as the other code sets are applied: ADD saves a code not held yet, UPD
    ''' rewrites a held code, DEL deletes it. Every staged row of a handled code dated before
    ''' mdteDateTo then leaves staging; one dated later stays staged.
    ''' </summary>
    Private Function PerformUpdateHSCode(ByVal mdteDateFrom As Date, ByVal mdteDateTo As Date) As Boolean
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim objConn As Common.DbConnection

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                objConn = New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
            Case "SQLite"
                objConn = New SQLite.SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
            Case Else
                Return False
        End Select

        Try
            Dim dtStaged As New DataTable
            objConn.Open()
            Using objCmd As Common.DbCommand = NewCommand(objConn, "SELECT * FROM ttec_harmonise_system_code_temp WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp", "@EffectiveDate", mdteDateTo)
                dtStaged.Load(objCmd.ExecuteReader())
            End Using

            For Each drStaged As DataRow In dtStaged.Rows
                Dim strCode As String = Convert.ToString(drStaged("Inhouse_Short_Code")).Trim()
                Dim objHSCode As New HarmoniseSystemCodeDC
                Dim sHSCode As TradEConnectShared.Structures.structHarmoniseSystemCode = objHSCode.LoadRecordByShCd(strCode)

                Select Case Convert.ToString(drStaged("OperationCode")).Trim()
                    Case "ADD"
                        ' A code already held is left as it is.
                        If sHSCode.InhouseShortCode <> strCode Then
                            sHSCode = StagedHSCode(drStaged, New TradEConnectShared.Structures.structHarmoniseSystemCode)
                            sHSCode.CASCProductLinkHS = New TradEConnectShared.Structures.structCASCProductLinkHS() {}
                            sHSCode.LicenseLinkHS = New TradEConnectShared.Structures.structLicenseLinkHS() {}
                            objHSCode.Save(sHSCode, strCode)
                        End If
                    Case "UPD"
                        ' An update of a code not held is dropped.
                        If sHSCode.InhouseShortCode IsNot Nothing Then
                            objHSCode.UpdateHSOnly(StagedHSCode(drStaged, sHSCode), strCode)
                        End If
                    Case "DEL"
                        objHSCode.Delete(strCode)
                End Select

                Using objCmd As Common.DbCommand = NewCommand(objConn, "DELETE FROM ttec_harmonise_system_code_temp WHERE Inhouse_Short_Code = @Inhouse_Short_Code AND EffectiveDate < @EffectiveDate", "@Inhouse_Short_Code", strCode)
                    Dim objParameter As Common.DbParameter = objCmd.CreateParameter()
                    objParameter.ParameterName = "@EffectiveDate"
                    objParameter.Value = mdteDateTo
                    objCmd.Parameters.Add(objParameter)
                    objCmd.ExecuteNonQuery()
                End Using
                Me.TradeEProgressBar.PerformStep()
            Next
            Return True
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Return False
        Finally
            objConn.Close()
        End Try
    End Function

    Private Shared Function NewCommand(ByVal objConn As Common.DbConnection, ByVal strSQL As String, ByVal strParameter As String, ByVal objValue As Object) As Common.DbCommand
        Dim objCmd As Common.DbCommand = objConn.CreateCommand()
        Dim objParameter As Common.DbParameter = objCmd.CreateParameter()
        objCmd.CommandTimeout = 120
        objCmd.CommandText = strSQL
        objParameter.ParameterName = strParameter
        objParameter.Value = objValue
        objCmd.Parameters.Add(objParameter)
        Return objCmd
    End Function

    ''' <summary>
    ''' sHSCode with the fields of a staged row; a staged date that is empty or Date.MinValue becomes
    ''' CalnoRixConstant.MinDate, as in the other code sets.
    ''' </summary>
    Private Shared Function StagedHSCode(ByVal dr As DataRow, ByVal sHSCode As TradEConnectShared.Structures.structHarmoniseSystemCode) As TradEConnectShared.Structures.structHarmoniseSystemCode
        Dim fnText As Func(Of String, String) = Function(strColumn) Convert.ToString(dr(strColumn)).Trim()
        Dim fnFlag As Func(Of String, Boolean) = Function(strColumn) Not IsDBNull(dr(strColumn)) AndAlso CBool(dr(strColumn))
        Dim fnRate As Func(Of String, Double) = Function(strColumn) If(IsDBNull(dr(strColumn)), 0, CDbl(dr(strColumn)))
        Dim fnDate As Func(Of String, Date) = Function(strColumn) If(IsDBNull(dr(strColumn)) OrElse CDate(dr(strColumn)) = Date.MinValue, CalnoRixConstant.MinDate, CDate(dr(strColumn)))

        With sHSCode
            .InhouseShortCode = fnText("Inhouse_Short_Code")
            .HSCode = fnText("HS_Code")
            .SITCCode = fnText("SITC_Code")
            .Description1 = fnText("Description_1")
            .Description2 = fnText("Description_2")
            .Description3 = fnText("Description_3")
            .Description4 = fnText("Description_4")
            .Description5 = fnText("Description_5")
            .Description6 = fnText("Description_6")
            .Description7 = fnText("Description_7")
            .Description8 = fnText("Description_8")
            .Description9 = fnText("Description_9")
            .Description10 = fnText("Description_10")
            .Description11 = fnText("Description_11")
            .HSUOM = fnText("HS_UOM")
            .HSType = fnText("HS_Type")
            .SixDigitAHTNIndicator = fnFlag("Six_Digit_AHTN_Indicator")
            .Brand = fnText("Brand")
            .Model = fnText("Model")
            .ControlledIndicator = fnFlag("Controlled_Indicator")
            .ImportIndicator = fnFlag("Import_Indicator")
            .ImportCADescription = fnText("IM_CA_Description")
            .ExportIndicator = fnFlag("Export_Indicator")
            .ExportCADescription = fnText("EX_CA_Description")
            .TranshipmentIndicator = fnFlag("Transhipment_Indicator")
            .TranshipmentCADescription = fnText("TP_CA_Description")
            .DutyRateDescription = fnText("Duty_Rate_Description")
            .DutyRateUOM = fnText("Duty_Rate_UOM")
            .DutyRateType = fnText("Duty_Rate_Type")
            .DutyRate1Full = fnRate("Duty_Rate_1_Full")
            .DutyRate2Excise = fnRate("Duty_Rate_2_Excise")
            .DutyRate3 = fnRate("Duty_Rate_3")
            .OtherTaxRate = fnRate("Other_Tax_Rate")
            .PreferentialRate = fnRate("Preferential_Rate")
            .POImportIndicator = fnFlag("PO_Import_Indicator")
            .POExportIndicator = fnFlag("PO_Export_Indicator")
            .POBothIndicator = fnFlag("PO_Both_Indicator")
            .PODescription = fnText("PO_Description")
            .ReleaseNumber = fnText("ReleaseNumber")
            .ReleaseDate = fnDate("ReleaseDate")
            .PreviousReleaseNumber = fnText("PreviousReleaseNumber")
            .PreviousReleaseDate = fnDate("PreviousReleaseDate")
            .ReferenceID = fnText("ReferenceID")
            .EffectiveDate = fnDate("EffectiveDate")
            .ExpiryDate = fnDate("ExpiryDate")
            .TimeStamp = If(IsDBNull(dr("Time_Stamp")), CalnoRixConstant.MinDate, CDate(dr("Time_Stamp")))
        End With
        Return sHSCode
    End Function

#End Region

End Class
