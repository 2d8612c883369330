Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixError
Imports System.Data.SQLite
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Enumeration

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode

#Region "Class Properties"

#End Region

    ''' <summary>
    ''' Loads one harmonised code by its short code into a new structure and returns it; the public
    ''' fields of this class are not filled here. When no row matches, the structure comes back with
    ''' default values and both link arrays left as Nothing.
    ''' </summary>
    Public Function LoadRecordByShCd(strInhouseShortCode As String) As structHarmoniseSystemCode Implements Interfaces.IHarmoniseSystemCode.LoadRecordByShCd
#Region "Variable Declaration"
        ' The branch is chosen by exact string match against "MySQL", "SQLEXPRESS" and "SQLite";
        ' any other value, including different casing, falls to Case Else and no query runs.
        Dim strDatabaseType As String = getDatabaseType()
        Dim dataset_ As DataSet = New DataSet
        Dim HarmoniseSystemCodeStructure As New structHarmoniseSystemCode
#End Region

#Region "Load Records"
        Select Case strDatabaseType

            Case "MySQL"
                Dim sqlConn_ As MySql.Data.MySqlClient.MySqlConnection
                Dim sqlCmd_ As MySql.Data.MySqlClient.MySqlCommand
                Dim sqlAdapter_ As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strConnString_ As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                sqlConn_ = New MySql.Data.MySqlClient.MySqlConnection(strConnString_)
                sqlCmd_ = New MySql.Data.MySqlClient.MySqlCommand
                sqlAdapter_ = New MySql.Data.MySqlClient.MySqlDataAdapter(sqlCmd_)

                Try
                    sqlConn_.Open()
                    With sqlCmd_
                        .Connection = sqlConn_
                        ' The MySQL command uses the ? prefix for parameters; the name added below
                        ' must match this placeholder exactly, prefix included.
                        .CommandText = "SELECT * FROM " &
                                "TTEC_HARMONISE_SYSTEM_CODE " &
                                "WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"

                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    ' An adapter leaves a connection open if it was already open before Fill,
                    ' which is why the connection is closed explicitly afterwards.
                    sqlAdapter_.Fill(dataset_)
                    sqlCmd_ = Nothing
                Catch MySqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw MySqlExcept
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn_.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sqlConn As SqlConnection
                Dim sqlCmd As SqlCommand
                Dim sqlAdapter As SqlDataAdapter
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                sqlConn = New SqlConnection(strConnString)
                sqlCmd = New SqlCommand
                sqlAdapter = New SqlDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()

                    With sqlCmd
                        .Connection = sqlConn
                        ' Timeout in seconds, replacing the SqlCommand default of 30.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the query does not
                        ' wait behind writers but can return changes not yet committed.
                        .CommandText = "SELECT * FROM " &
                        "TTEC_HARMONISE_SYSTEM_CODE WITH(NOLOCK) " &
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' AddWithValue takes the parameter type from the String value passed in.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    sqlAdapter.Fill(dataset_)
                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sex As SqlException
                    mstrErrorMessage = ""
                    ' The text shown is looked up by the SQL Server error number; a blank result
                    ' falls back to the generic message below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - " &
                        "Database SQL General Error.  Error has been logged.",
                         "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If
                    ' The event log entry is written only for users in the local Administrators
                    ' role; the ErrorDatabase entry below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sex)
                    End If
                    ErrorDatabase.LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"
                Dim sqlConn As SQLiteConnection
                Dim sqlCmd As SQLiteCommand
                Dim sqlAdapter As SQLiteDataAdapter
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                sqlConn = New SQLiteConnection(strConnString)
                sqlCmd = New SQLiteCommand
                sqlAdapter = New SQLiteDataAdapter(sqlCmd)

                Try
                    sqlConn.Open()

                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM " &
                        "TTEC_HARMONISE_SYSTEM_CODE " &
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    sqlAdapter.Fill(dataset_)
                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sex As SQLiteException
                    ' SQLite errors show the raw exception message; there is no lookup by error
                    ' number as in the SQL Server branch.
                    MessageBox.Show("Harmonise System Code - " & sex.Message, "Load Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sex)
                    End If
                    ErrorDatabase.LogException(sex)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case Else
                ' No query runs in this case, so dataset_ holds no table.
                MessageBox.Show("Please check configuration.")
        End Select
#End Region

#Region "Assign Records"
        Try
            ' Only the first row is read; any further rows for the same short code are ignored.
            ' Fill creates the result table even when the query returns no rows, so a miss gives a
            ' count of zero here.
            If dataset_.Tables.Count > 0 AndAlso dataset_.Tables(0).Rows.Count > 0 Then
                With dataset_.Tables(0).Rows(0)
                    ' Convert.ToString turns DBNull into an empty string, so text fields never
                    ' come back as Nothing from a null column.
                    HarmoniseSystemCodeStructure.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                    HarmoniseSystemCodeStructure.HSCode = Convert.ToString(.Item("HS_Code"))
                    HarmoniseSystemCodeStructure.SITCCode = Convert.ToString(.Item("SITC_Code"))
                    HarmoniseSystemCodeStructure.Description1 = Convert.ToString(.Item("Description_1"))
                    HarmoniseSystemCodeStructure.Description2 = Convert.ToString(.Item("Description_2"))
                    HarmoniseSystemCodeStructure.Description3 = Convert.ToString(.Item("Description_3"))
                    HarmoniseSystemCodeStructure.Description4 = Convert.ToString(.Item("Description_4"))
                    HarmoniseSystemCodeStructure.Description5 = Convert.ToString(.Item("Description_5"))
                    HarmoniseSystemCodeStructure.Description6 = Convert.ToString(.Item("Description_6"))
                    HarmoniseSystemCodeStructure.Description7 = Convert.ToString(.Item("Description_7"))
                    HarmoniseSystemCodeStructure.Description8 = Convert.ToString(.Item("Description_8"))
                    HarmoniseSystemCodeStructure.Description9 = Convert.ToString(.Item("Description_9"))
                    HarmoniseSystemCodeStructure.Description10 = Convert.ToString(.Item("Description_10"))
                    HarmoniseSystemCodeStructure.Description11 = Convert.ToString(.Item("Description_11"))
                    HarmoniseSystemCodeStructure.HSUOM = Convert.ToString(.Item("HS_UOM"))
                    HarmoniseSystemCodeStructure.HSType = Convert.ToString(.Item("HS_Type"))
                    ' Convert.ToBoolean throws on DBNull, so each indicator tests for DBNull first
                    ' and reads a null as False.
                    If IsDBNull(.Item("Six_Digit_AHTN_Indicator")) Then HarmoniseSystemCodeStructure.SixDigitAHTNIndicator = False Else HarmoniseSystemCodeStructure.SixDigitAHTNIndicator = Convert.ToBoolean(.Item("Six_Digit_AHTN_Indicator"))
                    HarmoniseSystemCodeStructure.Brand = Convert.ToString(.Item("Brand"))
                    HarmoniseSystemCodeStructure.Model = Convert.ToString(.Item("Model"))
                    If IsDBNull(.Item("Controlled_Indicator")) Then HarmoniseSystemCodeStructure.ControlledIndicator = False Else HarmoniseSystemCodeStructure.ControlledIndicator = Convert.ToBoolean(.Item("Controlled_Indicator"))
                    If IsDBNull(.Item("Import_Indicator")) Then HarmoniseSystemCodeStructure.ImportIndicator = False Else HarmoniseSystemCodeStructure.ImportIndicator = Convert.ToBoolean(.Item("Import_Indicator"))
                    If IsDBNull(.Item("Export_Indicator")) Then HarmoniseSystemCodeStructure.ExportIndicator = False Else HarmoniseSystemCodeStructure.ExportIndicator = Convert.ToBoolean(.Item("Export_Indicator"))
                    If IsDBNull(.Item("Transhipment_Indicator")) Then HarmoniseSystemCodeStructure.TranshipmentIndicator = False Else HarmoniseSystemCodeStructure.TranshipmentIndicator = Convert.ToBoolean(.Item("Transhipment_Indicator"))
                    HarmoniseSystemCodeStructure.DutyRateDescription = Convert.ToString(.Item("Duty_Rate_Description"))
                    HarmoniseSystemCodeStructure.DutyRateUOM = Convert.ToString(.Item("Duty_Rate_UOM"))
                    HarmoniseSystemCodeStructure.DutyRateType = Convert.ToString(.Item("Duty_Rate_Type"))
                    HarmoniseSystemCodeStructure.DutyRate1Full = Convert.ToDouble(.Item("Duty_Rate_1_Full"))
                    HarmoniseSystemCodeStructure.DutyRate2Excise = Convert.ToDouble(.Item("Duty_Rate_2_Excise"))
                    HarmoniseSystemCodeStructure.DutyRate3 = Convert.ToDouble(.Item("Duty_Rate_3"))
                    HarmoniseSystemCodeStructure.OtherTaxRate = Convert.ToDouble(.Item("Other_Tax_Rate"))
                    HarmoniseSystemCodeStructure.PreferentialRate = Convert.ToDouble(.Item("Preferential_Rate"))
                    If IsDBNull(.Item("PO_Import_Indicator")) Then HarmoniseSystemCodeStructure.POImportIndicator = False Else HarmoniseSystemCodeStructure.POImportIndicator = Convert.ToBoolean(.Item("PO_Import_Indicator"))
                    If IsDBNull(.Item("PO_Export_Indicator")) Then HarmoniseSystemCodeStructure.POExportIndicator = False Else HarmoniseSystemCodeStructure.POExportIndicator = Convert.ToBoolean(.Item("PO_Export_Indicator"))
                    If IsDBNull(.Item("PO_Both_Indicator")) Then HarmoniseSystemCodeStructure.POBothIndicator = False Else HarmoniseSystemCodeStructure.POBothIndicator = Convert.ToBoolean(.Item("PO_Both_Indicator"))
                    HarmoniseSystemCodeStructure.PODescription = Convert.ToString(.Item("PO_Description"))
                    HarmoniseSystemCodeStructure.ImportCADescription = Convert.ToString(.Item("IM_CA_Description"))
                    HarmoniseSystemCodeStructure.ExportCADescription = Convert.ToString(.Item("EX_CA_Description"))
                    HarmoniseSystemCodeStructure.TranshipmentCADescription = Convert.ToString(.Item("TP_CA_Description"))
                    HarmoniseSystemCodeStructure.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                    ' A null date becomes CalnoRixConstant.MinDate rather than the default Date
                    ' value. Callers must compare against that constant to detect a missing date;
                    ' the same rule applies to every date and time stamp below.
                    If IsDBNull(.Item("ReleaseDate")) Then HarmoniseSystemCodeStructure.ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Else HarmoniseSystemCodeStructure.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                    HarmoniseSystemCodeStructure.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber"))
                    If IsDBNull(.Item("PreviousReleaseDate")) Then HarmoniseSystemCodeStructure.PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Else HarmoniseSystemCodeStructure.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                    HarmoniseSystemCodeStructure.ReferenceID = Convert.ToString(.Item("ReferenceID"))
                    If IsDBNull(.Item("EffectiveDate")) Then HarmoniseSystemCodeStructure.EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Else HarmoniseSystemCodeStructure.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                    If IsDBNull(.Item("ExpiryDate")) Then HarmoniseSystemCodeStructure.ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Else HarmoniseSystemCodeStructure.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))

                    Dim datasetCASCProdLinkHS As DataSet = Nothing
                    Dim Count As Integer = 0
                    Dim ccCASCProductLinkHSDC As Interfaces.ICASCProductLinkHS
                    ccCASCProductLinkHSDC = New CASCProductLinkHSDC
                    ' Linked products are fetched through a separate component with the requested
                    ' short code, and only after a parent row was found.
                    datasetCASCProdLinkHS = ccCASCProductLinkHSDC.LoadProxyByInhouseShortCode(strInhouseShortCode)
                    ccCASCProductLinkHSDC = Nothing

                    ' With no linked rows the array is never dimensioned and stays Nothing, so
                    ' callers must test for Nothing, not for zero length. ReDim takes the upper
                    ' bound: 3 rows give ReDim (2) and indices 0 to 2.
                    If datasetCASCProdLinkHS.Tables(0).Rows.Count <> 0 Then
                        ReDim HarmoniseSystemCodeStructure.CASCProductLinkHS((datasetCASCProdLinkHS.Tables(0).Rows.Count - 1))
                    End If

                    Count = 0
                    ' The loop body runs only when rows exist, which matches the ReDim guard
                    ' above, so an undimensioned array is never indexed.
                    For Each row As DataRow In datasetCASCProdLinkHS.Tables(0).Rows
                        HarmoniseSystemCodeStructure.CASCProductLinkHS(Count).InhouseShortCode = Convert.ToString(row("Inhouse_Short_Code"))
                        HarmoniseSystemCodeStructure.CASCProductLinkHS(Count).CASCProductCode = Convert.ToString(row("CASC_Product_Code"))
                        ' Quantity has no DBNull check; a null quantity throws and aborts the
                        ' whole load, parent record included.
                        HarmoniseSystemCodeStructure.CASCProductLinkHS(Count).CASCProductQuantity = Convert.ToDouble(row("CASC_Product_Quantity"))
                        HarmoniseSystemCodeStructure.CASCProductLinkHS(Count).CASCProductUOM = Convert.ToString(row("CASC_Product_UOM"))
                        HarmoniseSystemCodeStructure.CASCProductLinkHS(Count).Description1 = Convert.ToString(row("Description_1"))
                        If IsDBNull(row("Time_Stamp")) Then HarmoniseSystemCodeStructure.CASCProductLinkHS(Count).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate Else HarmoniseSystemCodeStructure.CASCProductLinkHS(Count).TimeStamp = Convert.ToDateTime(row("Time_Stamp"))
                        Count += 1
                    Next row
                    datasetCASCProdLinkHS = Nothing

                    Dim datasetLicnsLinkHS As DataSet = Nothing
                    Dim Count2 As Integer = 0
                    Dim ccLicenseLinkHSDC As Interfaces.ILicenseLinkHS
                    ccLicenseLinkHSDC = New LicenseLinkHSDC
                    datasetLicnsLinkHS = ccLicenseLinkHSDC.LoadProxyByInhouseShortCode(strInhouseShortCode)
                    ccLicenseLinkHSDC = Nothing

                    ' Same rule as for the product links: with no rows LicenseLinkHS stays
                    ' Nothing.
                    If datasetLicnsLinkHS.Tables(0).Rows.Count <> 0 Then
                        ReDim HarmoniseSystemCodeStructure.LicenseLinkHS((datasetLicnsLinkHS.Tables(0).Rows.Count - 1))
                    End If

                    Count2 = 0
                    For Each row As DataRow In datasetLicnsLinkHS.Tables(0).Rows
                        HarmoniseSystemCodeStructure.LicenseLinkHS(Count2).InhouseShortCode = Convert.ToString(row("Inhouse_Short_Code"))
                        HarmoniseSystemCodeStructure.LicenseLinkHS(Count2).License = Convert.ToString(row("License"))
                        HarmoniseSystemCodeStructure.LicenseLinkHS(Count2).Remarks = Convert.ToString(row("Remarks"))
                        If IsDBNull(row("Time_Stamp")) Then HarmoniseSystemCodeStructure.LicenseLinkHS(Count2).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate Else HarmoniseSystemCodeStructure.LicenseLinkHS(Count2).TimeStamp = Convert.ToDateTime(row("Time_Stamp"))
                        Count2 += 1
                    Next row
                    datasetLicnsLinkHS = Nothing

                    ' This is the parent row's own Time_Stamp; the linked rows keep their own
                    ' stamps in their arrays.
                    If IsDBNull(.Item("Time_Stamp")) Then HarmoniseSystemCodeStructure.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate Else HarmoniseSystemCodeStructure.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End With
            End If

            dataset_ = Nothing
        Catch ex As Exception
            Throw ex
        End Try
#End Region
        Return HarmoniseSystemCodeStructure
    End Function

End Class
