' Caches every row of the old harmonised system code data as HarmoniseSystemCode objects in a
' dictionary keyed by the in-house short code. GetInstance creates one shared instance lazily, and
' its constructor calls Load. Load reads a DataSet through HarmoniseSystemCodeDC.LoadProxyOld and
' converts each row of the first table. Refresh reloads the same instance in place, while
' GetInstanceRefresh swaps in a freshly loaded one.
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Public Class OldHarmoniseSystemCodeMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' Shared slot behind GetInstance and GetInstanceRefresh; whatever it holds is what later
    ''' GetInstance calls return.
    ''' </summary>
    Private Shared mobjHarmoniseSystemCodeMgr As OldHarmoniseSystemCodeMgr


    ''' <summary>
    ''' The first call pays for a full Load; later calls return the cached object without touching
    ''' the data layer.
    ''' </summary>
    Public Shared Function GetInstance() As OldHarmoniseSystemCodeMgr

        If mobjHarmoniseSystemCodeMgr Is Nothing Then

            mobjHarmoniseSystemCodeMgr = New OldHarmoniseSystemCodeMgr

        End If

        GetInstance = mobjHarmoniseSystemCodeMgr

    End Function


    ' Prevent creating an instance of this class
    Protected Sub New()
        ' Because loading happens in the constructor, a Load failure surfaces from GetInstance and
        ' leaves the shared slot empty, so the next call tries again.
        Load()
    End Sub

    Public Sub Add(ByVal obj As HarmoniseSystemCode)

        ' The key is the object's InhouseShortCode at the time of adding, and changing it later
        ' does not re-key the entry. A second object with the same code makes Dictionary.Add throw
        ' ArgumentException, which during Load aborts the load.
        Dictionary.Add(obj.InhouseShortCode, obj)


    End Sub


    Public Function Item(ByVal Key As Object) As HarmoniseSystemCode

        ' A missing key yields Nothing from the underlying Hashtable rather than an exception, so
        ' callers must test the result.
        Item = CType(Dictionary.Item(Key), HarmoniseSystemCode)

    End Function


    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        ' Remove item from Dictionary.
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()
        Dim dtrData As DataRow
        Dim dtsData As DataSet
        Dim objCode As IHarmoniseSystemCode
        Dim mobjHarmoniseSystemCode As HarmoniseSystemCode


        Try

            objCode = New HarmoniseSystemCodeDC()
            dtsData = objCode.LoadProxyOld
            objCode = Nothing

            ' Convert records on file to objects
            For Each dtrData In dtsData.Tables(0).Rows


                ' The constructor gets the untrimmed code, but the dictionary key comes from the
                ' trimmed value set below. For example, a column value "ABC  " is keyed as "ABC".
                mobjHarmoniseSystemCode = New HarmoniseSystemCode(Convert.ToString(dtrData("Inhouse_Short_Code")), False)

                With mobjHarmoniseSystemCode
                    .Loading = True
                    ' Convert.ToString turns a DBNull column into an empty string, so null text
                    ' columns load as "".
                    .InhouseShortCode = Convert.ToString(dtrData("Inhouse_Short_Code")).Trim
                    .HSCode = Convert.ToString(dtrData("HS_Code")).Trim
                    .SITCCode = Convert.ToString(dtrData("SITC_Code")).Trim
                    .Description1 = Convert.ToString(dtrData("Description_1")).Trim
                    .Description2 = Convert.ToString(dtrData("Description_2")).Trim
                    .Description3 = Convert.ToString(dtrData("Description_3")).Trim
                    .Description4 = Convert.ToString(dtrData("Description_4")).Trim
                    .Description5 = Convert.ToString(dtrData("Description_5")).Trim
                    .Description6 = Convert.ToString(dtrData("Description_6")).Trim
                    .Description7 = Convert.ToString(dtrData("Description_7")).Trim
                    .Description8 = Convert.ToString(dtrData("Description_8")).Trim
                    .Description9 = Convert.ToString(dtrData("Description_9")).Trim
                    .Description10 = Convert.ToString(dtrData("Description_10")).Trim
                    .Description11 = Convert.ToString(dtrData("Description_11")).Trim
                    .HSUOM = Convert.ToString(dtrData("HS_UOM")).Trim
                    .HSType = Convert.ToString(dtrData("HS_Type")).Trim
                    .Brand = Convert.ToString(dtrData("Brand")).Trim
                    .Model = Convert.ToString(dtrData("Model")).Trim
                    ' Any nonzero value counts as True, so 1 and -1 both set the flag. A null
                    ' column makes Convert.ToInt32 throw, which aborts the whole load.
                    If Convert.ToInt32(dtrData("Six_Digit_AHTN_Indicator")) = 0 Then .SixDigitAHTNIndicator = False Else .SixDigitAHTNIndicator = True
                    If Convert.ToInt32(dtrData("Controlled_Indicator")) = 0 Then .ControlledIndicator = False Else .ControlledIndicator = True
                    If Convert.ToInt32(dtrData("Import_Indicator")) = 0 Then .ImportIndicator = False Else .ImportIndicator = True
                    If Convert.ToInt32(dtrData("Export_Indicator")) = 0 Then .ExportIndicator = False Else .ExportIndicator = True
                    If Convert.ToInt32(dtrData("Transhipment_Indicator")) = 0 Then .TranshipmentIndicator = False Else .TranshipmentIndicator = True
                    .DutyRateDescription = Convert.ToString(dtrData("Duty_Rate_Description")).Trim
                    .DutyRateUOM = Convert.ToString(dtrData("Duty_Rate_UOM")).Trim
                    .DutyRateType = Convert.ToString(dtrData("Duty_Rate_Type")).Trim
                    .DutyRate1Full = Convert.ToDouble(dtrData("Duty_Rate_1_Full"))
                    .DutyRate2Excise = Convert.ToDouble(dtrData("Duty_Rate_2_Excise"))
                    .DutyRate3 = Convert.ToDouble(dtrData("Duty_Rate_3"))
                    .OtherTaxRate = Convert.ToDouble(dtrData("Other_Tax_Rate"))
                    .PreferentialRate = Convert.ToDouble(dtrData("Preferential_Rate"))
                    If Convert.ToInt32(dtrData("PO_Import_Indicator")) = 0 Then .POImportIndicator = False Else .POImportIndicator = True
                    If Convert.ToInt32(dtrData("PO_Export_Indicator")) = 0 Then .POExportIndicator = False Else .POExportIndicator = True
                    If Convert.ToInt32(dtrData("PO_Both_Indicator")) = 0 Then .POBothIndicator = False Else .POBothIndicator = True
                    .PODescription = Convert.ToString(dtrData("PO_Description")).Trim

                    .ImportCADescription = Convert.ToString(dtrData("IM_CA_Description")).Trim
                    .ExportCADescription = Convert.ToString(dtrData("EX_CA_Description")).Trim
                    .TranshipmentCADescription = Convert.ToString(dtrData("TP_CA_Description")).Trim

                    .ReleaseNumber = Convert.ToString(dtrData("ReleaseNumber")).Trim
                    ' Null dates become CalnoRixConstant.MinDate instead of throwing, unlike the
                    ' numeric and indicator columns.
                    If IsDBNull(dtrData("ReleaseDate")) Then
                        .ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .ReleaseDate = Convert.ToDateTime(dtrData("ReleaseDate"))
                    End If
                    .PreviousReleaseNumber = Convert.ToString(dtrData("PreviousReleaseNumber")).Trim
                    If IsDBNull(dtrData("PreviousReleaseDate")) Then
                        .PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .PreviousReleaseDate = Convert.ToDateTime(dtrData("PreviousReleaseDate"))
                    End If
                    .ReferenceID = Convert.ToString(dtrData("ReferenceID")).Trim
                    If IsDBNull(dtrData("EffectiveDate")) Then
                        .EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .EffectiveDate = Convert.ToDateTime(dtrData("EffectiveDate"))
                    End If
                    If IsDBNull(dtrData("ExpiryDate")) Then
                        .ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .ExpiryDate = Convert.ToDateTime(dtrData("ExpiryDate"))
                    End If
                    ' Loading is cleared before Add, so every object enters the dictionary with
                    ' Loading False.
                    .Loading = False
                End With


                Add(mobjHarmoniseSystemCode)

            Next


            dtsData = Nothing


        Catch ex As Exception

            Throw ex

        End Try


    End Sub

    ''' <summary>
    ''' Clears before reloading, so users of this instance see an empty or partial dictionary until
    ''' Load finishes. If Load fails, only the rows before the failing one remain.
    ''' </summary>
    Public Sub Refresh()

        Dictionary.Clear()
        Load()

    End Sub


    Public Shared Function GetInstanceRefresh() As OldHarmoniseSystemCodeMgr


        ' Always builds and loads a new instance, even if one exists. References taken earlier
        ' still point to the old, unrefreshed object.
        mobjHarmoniseSystemCodeMgr = New OldHarmoniseSystemCodeMgr


        GetInstanceRefresh = mobjHarmoniseSystemCodeMgr

    End Function
End Class
