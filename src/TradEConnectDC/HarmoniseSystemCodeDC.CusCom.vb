Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities
Imports TradEConnectShared


Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode

#Region " Member Variables "

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Looks up one record by in-house short code and returns it as a structure with its
    ''' product-code and licence rows attached. If no row matches, the structure comes back with
    ''' its fields at their defaults and both link arrays left as Nothing. Callers must read an
    ''' unset short code as "not found".
    ''' </summary>
    Public Function LoadRecordByShCdCusCom(ByVal strInhouseShortCode As String) As Structures.structHarmoniseSystemCodeTemp Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.LoadRecordByShCdCusCom

        ' The configured type picks the provider. Only "SQLEXPRESS" and "SQLite" run a query;
        ' any other value just shows a message and runs nothing.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        'Set up a DataSet and Harmonise System Code stucture to pass back
        Dim objDs As DataSet = New DataSet()
        Dim objStru As New Structures.structHarmoniseSystemCodeTemp

        'temp variables
        Dim drLink As DataRow
        Dim objCASCProductLinkHSDS As DataSet
        Dim objLicenseLinkHSDS As DataSet
        Dim intIndex As Integer
        Dim objCASCProductLinkHS As Interfaces.ICASCProductLinkHS
        Dim objLicenseLinkHS As Interfaces.ILicenseLinkHS
        Dim dr As DataRow

        'load harmonise system code data first from SQL, fill it into objDS
        Select Case strDatabaseType
            Case "SQLEXPRESS" 'Sql Server
                Dim connection As New SqlConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim command As New SqlCommand()
                Dim da As New SqlDataAdapter(command)
                Try
                    connection.Open()
                    With command
                        .Connection = connection
                        ' Both providers take CommandTimeout in seconds, so each query may run
                        ' for up to two minutes before it fails.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_TEMP WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        ' The short code goes in as a parameter, so its text is never spliced
                        ' into the SQL string. The SQLite branch does the same.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    da.Fill(objDs)

                    command = Nothing
                    connection.Close()
                Catch sqlExcept As SqlException
                    mstrErrorMessage = ""
                    ' SQL Server errors are mapped by error number to a configured message. If
                    ' the lookup comes back blank, a generic message is shown instead. The
                    ' SQLite branch has no such map and shows the exception text as it is.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, sqlExcept.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If
                    ' Only a user in the Windows Administrator role gets the extra no-prompt
                    ' log entry. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    connection.Close()
                End Try

            Case "SQLite" 'SQLite
                Dim connection As New SQLiteConnection(CalnoRixRegReader.getConnString(strDatabaseType, ""))
                Dim command As New SQLiteCommand()
                Dim da As New SQLiteDataAdapter(command)
                Try
                    connection.Open()
                    With command
                        .Connection = connection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_TEMP WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    da.Fill(objDs)

                    command = Nothing
                    connection.Close()
                Catch sqlExcept As SQLiteException
                    MessageBox.Show("Harmonise System Code - " & sqlExcept.Message, "Load Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    connection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        'once filled the objDs with record
        'then we check if objDs got record listed
        'if yes then we fill into our structure for passing back
        Try

            ' Only the first matching row is used; any further rows with the same short code
            ' are ignored.
            If objDs.Tables.Count > 0 AndAlso objDs.Tables(0).Rows.Count > 0 Then
                dr = objDs.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so NULL text columns
                ' arrive as "" rather than Nothing.
                objStru.InhouseShortCode = Convert.ToString(dr.Item("Inhouse_Short_Code"))
                objStru.HSCode = Convert.ToString(dr.Item("HS_Code"))
                objStru.SITCCode = Convert.ToString(dr.Item("SITC_Code"))
                objStru.Description1 = Convert.ToString(dr.Item("Description_1"))
                objStru.Description2 = Convert.ToString(dr.Item("Description_2"))
                objStru.Description3 = Convert.ToString(dr.Item("Description_3"))
                objStru.Description4 = Convert.ToString(dr.Item("Description_4"))
                objStru.Description5 = Convert.ToString(dr.Item("Description_5"))
                objStru.Description6 = Convert.ToString(dr.Item("Description_6"))
                objStru.Description7 = Convert.ToString(dr.Item("Description_7"))
                objStru.Description8 = Convert.ToString(dr.Item("Description_8"))
                objStru.Description9 = Convert.ToString(dr.Item("Description_9"))
                objStru.Description10 = Convert.ToString(dr.Item("Description_10"))
                objStru.Description11 = Convert.ToString(dr.Item("Description_11"))
                objStru.HSUOM = Convert.ToString(dr.Item("HS_UOM"))
                objStru.HSType = Convert.ToString(dr.Item("HS_Type"))
                If IsDBNull(dr.Item("Six_Digit_AHTN_Indicator")) = True Then
                    objStru.SixDigitAHTNIndicator = False
                Else
                    ' Convert.ToBoolean takes a stored boolean or a number, where any non-zero
                    ' value means True. This covers both providers' storage. A NULL indicator
                    ' is read as False.
                    objStru.SixDigitAHTNIndicator = Convert.ToBoolean(dr.Item("Six_Digit_AHTN_Indicator"))
                End If
                objStru.Brand = Convert.ToString(dr.Item("Brand"))
                objStru.Model = Convert.ToString(dr.Item("Model"))
                If IsDBNull(dr.Item("Controlled_Indicator")) = True Then
                    objStru.ControlledIndicator = False
                Else
                    objStru.ControlledIndicator = Convert.ToBoolean(dr.Item("Controlled_Indicator"))
                End If
                If IsDBNull(dr.Item("Import_Indicator")) = True Then
                    objStru.ImportIndicator = False
                Else
                    objStru.ImportIndicator = Convert.ToBoolean(dr.Item("Import_Indicator"))
                End If
                If IsDBNull(dr.Item("Export_Indicator")) = True Then
                    objStru.ExportIndicator = False
                Else
                    objStru.ExportIndicator = Convert.ToBoolean(dr.Item("Export_Indicator"))
                End If
                If IsDBNull(dr.Item("Transhipment_Indicator")) = True Then
                    objStru.TranshipmentIndicator = False
                Else
                    objStru.TranshipmentIndicator = Convert.ToBoolean(dr.Item("Transhipment_Indicator"))
                End If
                objStru.DutyRateDescription = Convert.ToString(dr.Item("Duty_Rate_Description"))
                objStru.DutyRateUOM = Convert.ToString(dr.Item("Duty_Rate_UOM"))
                objStru.DutyRateType = Convert.ToString(dr.Item("Duty_Rate_Type"))
                ' Unlike the indicators and dates, the rate columns have no DBNull check. They
                ' must hold a number for the record to load.
                objStru.DutyRate1Full = Convert.ToDouble(dr.Item("Duty_Rate_1_Full"))
                objStru.DutyRate2Excise = Convert.ToDouble(dr.Item("Duty_Rate_2_Excise"))
                objStru.DutyRate3 = Convert.ToDouble(dr.Item("Duty_Rate_3"))
                objStru.OtherTaxRate = Convert.ToDouble(dr.Item("Other_Tax_Rate"))
                objStru.PreferentialRate = Convert.ToDouble(dr.Item("Preferential_Rate"))
                If IsDBNull(dr.Item("PO_Import_Indicator")) = True Then
                    objStru.POImportIndicator = False
                Else
                    objStru.POImportIndicator = Convert.ToBoolean(dr.Item("PO_Import_Indicator"))
                End If
                If IsDBNull(dr.Item("PO_Export_Indicator")) = True Then
                    objStru.POExportIndicator = False
                Else
                    objStru.POExportIndicator = Convert.ToBoolean(dr.Item("PO_Export_Indicator"))
                End If
                If IsDBNull(dr.Item("PO_Both_Indicator")) = True Then
                    objStru.POBothIndicator = False
                Else
                    objStru.POBothIndicator = Convert.ToBoolean(dr.Item("PO_Both_Indicator"))
                End If
                objStru.PODescription = Convert.ToString(dr.Item("PO_Description"))
                objStru.ImportCADescription = Convert.ToString(dr.Item("IM_CA_Description"))
                objStru.ExportCADescription = Convert.ToString(dr.Item("EX_CA_Description"))
                objStru.TranshipmentCADescription = Convert.ToString(dr.Item("TP_CA_Description"))
                objStru.ReleaseNumber = Convert.ToString(dr.Item("ReleaseNumber"))
                If IsDBNull(dr.Item("ReleaseDate")) = True Then
                    ' NULL dates become CalnoRixConstant.MinDate, not DateTime's default. Code
                    ' that tests for "no date" must compare with that constant.
                    objStru.ReleaseDate = CalnoRixConstant.MinDate
                Else
                    objStru.ReleaseDate = Convert.ToDateTime(dr.Item("ReleaseDate"))
                End If
                objStru.PreviousReleaseNumber = Convert.ToString(dr.Item("PreviousReleaseNumber"))
                If IsDBNull(dr.Item("PreviousReleaseDate")) = True Then
                    objStru.PreviousReleaseDate = CalnoRixConstant.MinDate
                Else
                    objStru.PreviousReleaseDate = Convert.ToDateTime(dr.Item("PreviousReleaseDate"))
                End If
                objStru.ReferenceID = Convert.ToString(dr.Item("ReferenceID"))
                If IsDBNull(dr.Item("EffectiveDate")) = True Then
                    objStru.EffectiveDate = CalnoRixConstant.MinDate
                Else
                    objStru.EffectiveDate = Convert.ToDateTime(dr.Item("EffectiveDate"))
                End If
                If IsDBNull(dr.Item("ExpiryDate")) = True Then
                    objStru.ExpiryDate = CalnoRixConstant.MinDate
                Else
                    objStru.ExpiryDate = Convert.ToDateTime(dr.Item("ExpiryDate"))
                End If
                objStru.OperationCode = Convert.ToString(dr.Item("OperationCode"))


                'once load the harmonise system code data
                'we further load the sub child record, for ex we load the CASC Product Link and License Link for this inhouse short code
                'fill the objCASCProductLinkHSDS and load the proxy by inhouse short code
                objCASCProductLinkHSDS = Nothing
                intIndex = 0
                objCASCProductLinkHS = New CASCProductLinkHSDC
                ' The child rows are loaded with the short code passed in, not the value read
                ' back from the row. This happens only after the main record was found.
                objCASCProductLinkHSDS = objCASCProductLinkHS.LoadProxyByInhouseShortCode(strInhouseShortCode)
                objCASCProductLinkHS = Nothing
                If objCASCProductLinkHSDS.Tables(0).Rows.Count <> 0 Then
                    ' The upper bound is one less than the row count, so indices run from 0 to
                    ' Count-1; for example, 3 link rows give slots 0, 1 and 2. With zero rows
                    ' the array is not allocated, and the loop below never runs, so nothing
                    ' indexes it.
                    ReDim objStru.CASCProductLinkHS(objCASCProductLinkHSDS.Tables(0).Rows.Count - 1)
                End If

                intIndex = 0
                ' intIndex must move in step with the row order so that each row fills its own
                ' slot. It is the only thing tying a row to its array position.
                For Each drLink In objCASCProductLinkHSDS.Tables(0).Rows

                    'pass the value into the structure object for sending back
                    objStru.CASCProductLinkHS(intIndex).InhouseShortCode = Convert.ToString(drLink.Item("Inhouse_Short_Code"))
                    objStru.CASCProductLinkHS(intIndex).CASCProductCode = Convert.ToString(drLink.Item("CASC_Product_Code"))
                    objStru.CASCProductLinkHS(intIndex).CASCProductQuantity = Convert.ToDouble(drLink.Item("CASC_Product_Quantity"))
                    objStru.CASCProductLinkHS(intIndex).CASCProductUOM = Convert.ToString(drLink.Item("CASC_Product_UOM"))
                    objStru.CASCProductLinkHS(intIndex).Description1 = Convert.ToString(drLink.Item("Description_1"))
                    ' A NULL link time stamp becomes CalnoRixConstant.MinDate, the same as the
                    ' record dates.
                    If IsDBNull(drLink.Item("Time_Stamp")) = True Then
                        objStru.CASCProductLinkHS(intIndex).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        objStru.CASCProductLinkHS(intIndex).TimeStamp = Convert.ToDateTime(drLink.Item("Time_Stamp"))
                    End If

                    intIndex += 1
                Next
                objCASCProductLinkHSDS = Nothing
                'complete loop to store all the CASC Product Link HS


                'do the same as above, but for License Link HS now
                objLicenseLinkHSDS = Nothing
                intIndex = 0
                objLicenseLinkHS = New LicenseLinkHSDC
                ' Licence rows follow the same rules as the product-code rows: they are keyed
                ' by the passed short code, sized from the row count, and the array is left as
                ' Nothing when there are none.
                objLicenseLinkHSDS = objLicenseLinkHS.LoadProxyByInhouseShortCode(strInhouseShortCode)
                objLicenseLinkHS = Nothing
                If objLicenseLinkHSDS.Tables(0).Rows.Count <> 0 Then
                    ' For example, 2 licence rows give an array with slots 0 and 1.
                    ReDim objStru.LicenseLinkHS(objLicenseLinkHSDS.Tables(0).Rows.Count - 1)
                End If

                intIndex = 0
                For Each drLink In objLicenseLinkHSDS.Tables(0).Rows

                    'pass the value into the structure object for sending back
                    objStru.LicenseLinkHS(intIndex).InhouseShortCode = Convert.ToString(drLink.Item("Inhouse_Short_Code"))
                    objStru.LicenseLinkHS(intIndex).License = Convert.ToString(drLink.Item("License"))
                    objStru.LicenseLinkHS(intIndex).Remarks = Convert.ToString(drLink.Item("Remarks"))
                    If IsDBNull(drLink.Item("Time_Stamp")) = True Then
                        objStru.LicenseLinkHS(intIndex).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        objStru.LicenseLinkHS(intIndex).TimeStamp = Convert.ToDateTime(drLink.Item("Time_Stamp"))
                    End If

                    intIndex += 1
                Next
                objLicenseLinkHSDS = Nothing
                'complete loop to store all the License Link HS

                'pass in the time stamp for latest check
                If IsDBNull(dr.Item("Time_Stamp")) = True Then
                    ' The time stamp is copied into the structure only here, after both link
                    ' sets have loaded. A NULL time stamp becomes CalnoRixConstant.MinDate.
                    objStru.TimeStamp = CalnoRixConstant.MinDate
                Else
                    objStru.TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                End If
                dr = Nothing
                'complete fill in data back to our struture of harmonise system code detail
            End If
            objDs = Nothing
        Catch ex As Exception
            Throw ex
        End Try

        'return our struture object of harmonise system code with all data filled
        Return objStru

    End Function

    ''' <summary>
    ''' SaveCusCom stages a tariff code row, with its OperationCode, in TTEC_HARMONISE_SYSTEM_CODE_TEMP;
    ''' UpdateHSOnlyCusCom rewrites the staged row whose short code is strInhouseShortCode.
    ''' </summary>
    Public Sub SaveCusCom(ByVal sHarmoniseSystemCode As Structures.structHarmoniseSystemCodeTemp, ByRef strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.SaveCusCom
        Dim aobjValues() As Object = TempValues(sHarmoniseSystemCode)
        Dim strColumns As String = "", strValues As String = ""
        For i As Integer = 0 To aobjValues.Length - 1 Step 2
            strColumns &= If(i = 0, "", ", ") & aobjValues(i)
            strValues &= If(i = 0, "@", ", @") & aobjValues(i)
        Next
        DCDatabase.Execute("Harmonise System Code", "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE_TEMP (Inhouse_Short_Code, " & strColumns & _
                           ") VALUES (@Inhouse_Short_Code, " & strValues & ")", "Save Harmonise System Code", _
                           aobjValues.Concat(New Object() {"Inhouse_Short_Code", sHarmoniseSystemCode.InhouseShortCode}).ToArray())
    End Sub

    Public Sub UpdateHSOnlyCusCom(ByVal sHarmoniseSystemCode As Structures.structHarmoniseSystemCodeTemp, ByRef strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.UpdateHSOnlyCusCom
        Dim aobjValues() As Object = TempValues(sHarmoniseSystemCode)
        Dim strSets As String = ""
        For i As Integer = 0 To aobjValues.Length - 1 Step 2
            strSets &= If(i = 0, "", ", ") & aobjValues(i) & " = @" & aobjValues(i)
        Next
        DCDatabase.Execute("Harmonise System Code", "UPDATE TTEC_HARMONISE_SYSTEM_CODE_TEMP SET " & strSets & _
                           " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)", "Update Harmonise System Code", _
                           aobjValues.Concat(New Object() {"Inhouse_Short_Code", strInhouseShortCode}).ToArray())
    End Sub

    ''' <summary>
    ''' Column/value pairs of a staged row, all but its short code; the flags are stored as 1 or 0.
    ''' </summary>
    Private Shared Function TempValues(ByVal s As Structures.structHarmoniseSystemCodeTemp) As Object()
        Return New Object() {"HS_Code", s.HSCode, "SITC_Code", s.SITCCode, _
            "Description_1", s.Description1, "Description_2", s.Description2, "Description_3", s.Description3, _
            "Description_4", s.Description4, "Description_5", s.Description5, "Description_6", s.Description6, _
            "Description_7", s.Description7, "Description_8", s.Description8, "Description_9", s.Description9, _
            "Description_10", s.Description10, "Description_11", s.Description11, "HS_UOM", s.HSUOM, "HS_Type", s.HSType, _
            "Six_Digit_AHTN_Indicator", If(s.SixDigitAHTNIndicator, 1, 0), "Brand", s.Brand, "Model", s.Model, _
            "Controlled_Indicator", If(s.ControlledIndicator, 1, 0), "Import_Indicator", If(s.ImportIndicator, 1, 0), _
            "IM_CA_Description", s.ImportCADescription, "Export_Indicator", If(s.ExportIndicator, 1, 0), _
            "EX_CA_Description", s.ExportCADescription, "Transhipment_Indicator", If(s.TranshipmentIndicator, 1, 0), _
            "TP_CA_Description", s.TranshipmentCADescription, "Duty_Rate_Description", s.DutyRateDescription, _
            "Duty_Rate_UOM", s.DutyRateUOM, "Duty_Rate_Type", s.DutyRateType, "Duty_Rate_1_Full", s.DutyRate1Full, _
            "Duty_Rate_2_Excise", s.DutyRate2Excise, "Duty_Rate_3", s.DutyRate3, "Other_Tax_Rate", s.OtherTaxRate, _
            "Preferential_Rate", s.PreferentialRate, "PO_Import_Indicator", If(s.POImportIndicator, 1, 0), _
            "PO_Export_Indicator", If(s.POExportIndicator, 1, 0), "PO_Both_Indicator", If(s.POBothIndicator, 1, 0), _
            "PO_Description", s.PODescription, "ReleaseNumber", s.ReleaseNumber, "ReleaseDate", s.ReleaseDate, _
            "PreviousReleaseNumber", s.PreviousReleaseNumber, "PreviousReleaseDate", s.PreviousReleaseDate, _
            "ReferenceID", s.ReferenceID, "EffectiveDate", s.EffectiveDate, "ExpiryDate", s.ExpiryDate, _
            "OperationCode", s.OperationCode, "Time_Stamp", Date.Now}
    End Function

#End Region

End Class
