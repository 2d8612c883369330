' Loads harmonised system code rows from the TradEConnectDC data class into one shared, keyed
' collection. GetInstance creates the single instance on first use, and its protected constructor
' runs Load, which turns each DataRow of the first table into a HarmoniseSystemCode stored under
' its trimmed InhouseShortCode. Refresh clears and reloads that same instance in place.
' GetInstanceRefresh builds a new instance and replaces the shared one, so callers that still hold
' the old reference keep the old data. Lookups are exact, case-sensitive key matches against the
' underlying Hashtable.
Imports TradEConnectShared.Interfaces
Imports CalnoRix


Public Class NewHarmoniseSystemCodeMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' The shared instance handed out by both factory methods; it stays Nothing until a
    ''' construction, and therefore a Load, has finished without throwing.
    ''' </summary>
    Private Shared mobjHarmoniseSystemCodeMgr As NewHarmoniseSystemCodeMgr
    ''' <summary>
    ''' Creates and loads the instance only on the first call and returns the cached one after that.
    ''' If Load throws, the field is never assigned, so the next call tries the whole load again.
    ''' </summary>
    Public Shared Function GetInstance() As NewHarmoniseSystemCodeMgr

        If IsNothing(mobjHarmoniseSystemCodeMgr) = True Then
            'Write new
            mobjHarmoniseSystemCodeMgr = New NewHarmoniseSystemCodeMgr()
        End If

        ' Set Instance to Collection
        Return NewHarmoniseSystemCodeMgr.mobjHarmoniseSystemCodeMgr

    End Function

    ''' <summary>
    ''' Protected, so code outside the class or its subclasses gets instances only through
    ''' GetInstance or GetInstanceRefresh, and every instance is fully loaded when it is returned.
    ''' </summary>
    Protected Sub New()
        Load()
    End Sub

    ''' <summary>
    ''' The trimmed InhouseShortCode is the key. A second object with the same key makes
    ''' Dictionary.Add throw ArgumentException, and nothing is stored for it.
    ''' </summary>
    Public Sub Add(ByVal obj As HarmoniseSystemCode)
        Dictionary.Add(obj.InhouseShortCode, obj)
    End Sub

    ''' <summary>
    ''' Lookup is exact and case-sensitive, so "ab01" does not find "AB01". A missing key gives
    ''' Nothing from the Hashtable, and CType passes that through as Nothing rather than throwing.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As HarmoniseSystemCode
        Return CType(Dictionary.Item(Key), HarmoniseSystemCode)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Reads only Tables(0). An empty table leaves the collection empty, and any exception is
    ''' thrown again to the caller.
    ''' </summary>
    Private Sub Load()
        Try

            Dim oHarmoniseSystemCodeInt As IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
            Dim oDS As DataSet = oHarmoniseSystemCodeInt.LoadProxyNew()
            oHarmoniseSystemCodeInt = Nothing
            Dim oHarmoniseSystemCode As HarmoniseSystemCode
            For Each oDR As DataRow In oDS.Tables(0).Rows
                ' The constructor is given the untrimmed code, while the dictionary key set below
                ' is trimmed. For example, " AB01 " is keyed as "AB01".
                oHarmoniseSystemCode = New HarmoniseSystemCode(Convert.ToString(oDR("Inhouse_Short_Code")), False)
                With oHarmoniseSystemCode
                    ' Every property from the row is assigned between Loading = True and Loading =
                    ' False, before the object is added.
                    .Loading = True

                    .InhouseShortCode = Convert.ToString(oDR("Inhouse_Short_Code")).Trim
                    .HSCode = Convert.ToString(oDR("HS_Code")).Trim
                    .SITCCode = Convert.ToString(oDR("SITC_Code")).Trim
                    .Description1 = Convert.ToString(oDR("Description_1")).Trim
                    .Description2 = Convert.ToString(oDR("Description_2")).Trim
                    .Description3 = Convert.ToString(oDR("Description_3")).Trim
                    .Description4 = Convert.ToString(oDR("Description_4")).Trim
                    .Description5 = Convert.ToString(oDR("Description_5")).Trim
                    .Description6 = Convert.ToString(oDR("Description_6")).Trim
                    .Description7 = Convert.ToString(oDR("Description_7")).Trim
                    .Description8 = Convert.ToString(oDR("Description_8")).Trim
                    .Description9 = Convert.ToString(oDR("Description_9")).Trim
                    .Description10 = Convert.ToString(oDR("Description_10")).Trim
                    .Description11 = Convert.ToString(oDR("Description_11")).Trim
                    .HSUOM = Convert.ToString(oDR("HS_UOM")).Trim
                    .HSType = Convert.ToString(oDR("HS_Type")).Trim
                    .Brand = Convert.ToString(oDR("Brand")).Trim
                    .Model = Convert.ToString(oDR("Model")).Trim
                    ' Any nonzero value counts as True, so 0 gives False and 1 or 2 give True. A
                    ' DBNull indicator makes Convert.ToInt32 throw InvalidCastException, which
                    ' stops the whole load.
                    If Convert.ToInt32(oDR("Six_Digit_AHTN_Indicator")) = 0 Then
                        .SixDigitAHTNIndicator = False
                    Else
                        .SixDigitAHTNIndicator = True
                    End If
                    If Convert.ToInt32(oDR("Controlled_Indicator")) = 0 Then
                        .ControlledIndicator = False
                    Else
                        .ControlledIndicator = True
                    End If

                    If Convert.ToInt32(oDR("Import_Indicator")) = 0 Then
                        .ImportIndicator = False
                    Else
                        .ImportIndicator = True
                    End If
                    If Convert.ToInt32(oDR("Export_Indicator")) = 0 Then
                        .ExportIndicator = False
                    Else
                        .ExportIndicator = True
                    End If
                    If Convert.ToInt32(oDR("Transhipment_Indicator")) = 0 Then
                        .TranshipmentIndicator = False
                    Else
                        .TranshipmentIndicator = True
                    End If
                    .DutyRateDescription = Convert.ToString(oDR("Duty_Rate_Description")).Trim
                    .DutyRateUOM = Convert.ToString(oDR("Duty_Rate_UOM")).Trim
                    .DutyRateType = Convert.ToString(oDR("Duty_Rate_Type")).Trim
                    ' Rate columns have no DBNull check, so a null rate throws here and ends the
                    ' load, unlike the text and date columns.
                    .DutyRate1Full = Convert.ToDouble(oDR("Duty_Rate_1_Full"))
                    .DutyRate2Excise = Convert.ToDouble(oDR("Duty_Rate_2_Excise"))
                    .DutyRate3 = Convert.ToDouble(oDR("Duty_Rate_3"))
                    .OtherTaxRate = Convert.ToDouble(oDR("Other_Tax_Rate"))
                    .PreferentialRate = Convert.ToDouble(oDR("Preferential_Rate"))
                    If Convert.ToInt32(oDR("PO_Import_Indicator")) = 0 Then
                        .POImportIndicator = False
                    Else
                        .POImportIndicator = True
                    End If
                    If Convert.ToInt32(oDR("PO_Export_Indicator")) = 0 Then
                        .POExportIndicator = False
                    Else
                        .POExportIndicator = True
                    End If
                    If Convert.ToInt32(oDR("PO_Both_Indicator")) = 0 Then
                        .POBothIndicator = False
                    Else
                        .POBothIndicator = True
                    End If
                    .PODescription = Convert.ToString(oDR("PO_Description")).Trim
                    .ImportCADescription = Convert.ToString(oDR("IM_CA_Description")).Trim
                    .ExportCADescription = Convert.ToString(oDR("EX_CA_Description")).Trim
                    .TranshipmentCADescription = Convert.ToString(oDR("TP_CA_Description")).Trim
                    .ReleaseNumber = Convert.ToString(oDR("ReleaseNumber")).Trim
                    ' Null dates become CalnoRixConstant.MinDate, so callers test against that
                    ' constant rather than Nothing.
                    If IsDBNull(oDR("ReleaseDate")) Then
                        .ReleaseDate = Utilities.CalnoRixConstant.MinDate
                    Else
                        .ReleaseDate = Convert.ToDateTime(oDR("ReleaseDate"))
                    End If
                    .PreviousReleaseNumber = Convert.ToString(oDR("PreviousReleaseNumber")).Trim
                    If IsDBNull(oDR("PreviousReleaseDate")) Then
                        .PreviousReleaseDate = Utilities.CalnoRixConstant.MinDate
                    Else
                        .PreviousReleaseDate = Convert.ToDateTime(oDR("PreviousReleaseDate"))
                    End If
                    .ReferenceID = Convert.ToString(oDR("ReferenceID")).Trim
                    If IsDBNull(oDR("EffectiveDate")) Then
                        .EffectiveDate = Utilities.CalnoRixConstant.MinDate
                    Else
                        .EffectiveDate = Convert.ToDateTime(oDR("EffectiveDate"))
                    End If
                    If IsDBNull(oDR("ExpiryDate")) Then
                        .ExpiryDate = Utilities.CalnoRixConstant.MinDate
                    Else
                        .ExpiryDate = Convert.ToDateTime(oDR("ExpiryDate"))
                    End If


                    .Loading = False
                End With
                ' Rows whose codes differ only by surrounding spaces, such as "AB01" and "AB01 ",
                ' trim to the same key, so the second Add throws and the load stops.
                Add(oHarmoniseSystemCode)
            Next
            oDS = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the existing shared instance. If Load fails partway, the dictionary keeps only the
    ''' rows added before the failure.
    ''' </summary>
    Public Sub Refresh()

        Dictionary.Clear()
        Load()

    End Sub


    ''' <summary>
    ''' Always constructs and loads a new instance and replaces the shared field with it; a failed
    ''' load leaves the previous instance in place.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As NewHarmoniseSystemCodeMgr

        mobjHarmoniseSystemCodeMgr = New NewHarmoniseSystemCodeMgr()

        ' Set Instance to Collection
        Return mobjHarmoniseSystemCodeMgr

    End Function
End Class
