' Holds harmonised system code rows from LoadProxyOld in a BindingList so they can be bound and
' searched. The constructor loads the rows unless told not to, and Refresh clears the list and
' loads it again. Each row is mapped the same way the keyed manager maps it, but items are kept in
' table order and duplicate codes are allowed. FindCore gives BindingList.Find a case-insensitive
' match on InhouseShortCode, while GetItem returns a detached, mostly trimmed copy of the first
' matching item instead of the stored object.
Imports TradEConnectShared.Interfaces
Imports System.ComponentModel
Imports CalnoRix

Public Class OldHarmoniseSystemCodeList
    Inherits BindingList(Of HarmoniseSystemCode)

    ''' <summary>
    ''' Passing False gives an empty list, for example one that is filled later with Add or Refresh.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad = True Then
            Load()
        End If
    End Sub
    ''' <summary>
    ''' Nothing is caught here: a null indicator or rate column throws out of the constructor or
    ''' Refresh. Null text becomes an empty string and null dates become CalnoRixConstant.MinDate.
    ''' </summary>
    Private Sub Load()

        Dim oHarmoniseSystemCodeInt As IHarmoniseSystemCode = New TradEConnectDC.HarmoniseSystemCodeDC()
        ' Only the first table of the returned DataSet is read, and an empty table leaves the list
        ' empty.
        Dim oDS As DataSet = oHarmoniseSystemCodeInt.LoadProxyOld()
        oHarmoniseSystemCodeInt = Nothing
        Dim oHarmoniseSystemCode As HarmoniseSystemCode

        ' Items are appended in row order. Unlike a dictionary, duplicate or blank codes are kept,
        ' so later searches return the first of them.
        For Each oDR As DataRow In oDS.Tables(0).Rows
            ' The constructor is given the raw, untrimmed code; InhouseShortCode is then
            ' overwritten with the trimmed value.
            oHarmoniseSystemCode = New HarmoniseSystemCode(Convert.ToString(oDR("Inhouse_Short_Code")))
            With oHarmoniseSystemCode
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
                ' Indicators map 0 to False and any other integer to True, so for example 1 and -1
                ' both give True.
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
                ' Rates are copied as Double with no DBNull check, so they have to be present in
                ' every row.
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

            End With
            ' Me.Add on a BindingList raises ListChanged for each row, so controls that are
            ' already bound update as the list fills.
            Me.Add(oHarmoniseSystemCode)
        Next
        oDS = Nothing

    End Sub
    ''' <summary>
    ''' Clear runs before Load, so a failed reload leaves only the rows read before the failure, and
    ''' bound controls see the list empty out first.
    ''' </summary>
    Public Sub Refresh()

        Clear()
        Load()

    End Sub
    ''' <summary>
    ''' Returning True is what lets IBindingList.Find run; the base BindingList would otherwise
    ''' throw NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Ignores prop and always searches InhouseShortCode. It is a linear scan, so the cost grows
    ''' with Count and the lowest matching index wins.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer
        For intIndex = 0 To Count - 1
            Dim oHarmoniseSystemCode As HarmoniseSystemCode = Items(intIndex)

            ' Both sides are lowercased, so "ab01" finds "AB01". A key of Nothing converts to
            ' Nothing, and calling ToLower on it throws NullReferenceException.
            If oHarmoniseSystemCode.InhouseShortCode.ToString.ToLower = CType(key, String).ToLower Then
                Return intIndex
            End If
        Next
        ' Follows the BindingList.Find convention of -1 for no match.
        Return -1
    End Function
    ''' <summary>
    ''' Returns a new object copied from the first case-insensitive match, so changing the result
    ''' never changes the list. It is never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As HarmoniseSystemCode

        ' If nothing matches, this freshly constructed object is what gets returned, so callers
        ' cannot test the result for Nothing to detect a miss.
        Dim oHarmoniseSystemCode As HarmoniseSystemCode = New HarmoniseSystemCode()


        For Each oHSCode As HarmoniseSystemCode In Me
            If oHSCode.InhouseShortCode.ToLower = CType(key, String).ToLower Then


                ' Trim is applied to the earlier text fields only. The CA descriptions, release
                ' numbers and ReferenceID are copied unchanged, though Load has already trimmed
                ' them. A Nothing in any trimmed field would throw here.
                With oHarmoniseSystemCode
                    .InhouseShortCode = oHSCode.InhouseShortCode.Trim
                    .HSCode = oHSCode.HSCode.Trim
                    .SITCCode = oHSCode.SITCCode.Trim
                    .Description1 = oHSCode.Description1.Trim
                    .Description2 = oHSCode.Description2.Trim
                    .Description3 = oHSCode.Description3.Trim
                    .Description4 = oHSCode.Description4.Trim
                    .Description5 = oHSCode.Description5.Trim
                    .Description6 = oHSCode.Description6.Trim
                    .Description7 = oHSCode.Description7.Trim
                    .Description8 = oHSCode.Description8.Trim
                    .Description9 = oHSCode.Description9.Trim
                    .Description10 = oHSCode.Description10.Trim
                    .Description11 = oHSCode.Description11.Trim
                    .HSUOM = oHSCode.HSUOM.Trim
                    .HSType = oHSCode.HSType.Trim
                    .Brand = oHSCode.Brand.Trim
                    .Model = oHSCode.Model.Trim
                    .SixDigitAHTNIndicator = oHSCode.SixDigitAHTNIndicator
                    .ControlledIndicator = oHSCode.ControlledIndicator
                    .ImportIndicator = oHSCode.ImportIndicator
                    .ExportIndicator = oHSCode.ExportIndicator
                    .TranshipmentIndicator = oHSCode.TranshipmentIndicator
                    .DutyRateDescription = oHSCode.DutyRateDescription.Trim
                    .DutyRateUOM = oHSCode.DutyRateUOM.Trim
                    .DutyRateType = oHSCode.DutyRateType.Trim
                    .DutyRate1Full = oHSCode.DutyRate1Full
                    .DutyRate2Excise = oHSCode.DutyRate2Excise
                    .DutyRate3 = oHSCode.DutyRate3
                    .OtherTaxRate = oHSCode.OtherTaxRate
                    .PreferentialRate = oHSCode.PreferentialRate
                    .POImportIndicator = oHSCode.POImportIndicator
                    .POExportIndicator = oHSCode.POExportIndicator
                    .POBothIndicator = oHSCode.POBothIndicator
                    .PODescription = oHSCode.PODescription.Trim
                    .ImportCADescription = oHSCode.ImportCADescription
                    .ExportCADescription = oHSCode.ExportCADescription
                    .TranshipmentCADescription = oHSCode.TranshipmentCADescription
                    .ReleaseNumber = oHSCode.ReleaseNumber
                    .ReleaseDate = oHSCode.ReleaseDate
                    .PreviousReleaseNumber = oHSCode.PreviousReleaseNumber
                    .PreviousReleaseDate = oHSCode.PreviousReleaseDate
                    .ReferenceID = oHSCode.ReferenceID
                    .EffectiveDate = oHSCode.EffectiveDate
                    .ExpiryDate = oHSCode.ExpiryDate
                End With
                ' Stops at the first match, which matches FindCore's choice when codes are
                ' duplicated.
                Exit For
            End If
        Next

        Return oHarmoniseSystemCode

    End Function
End Class
