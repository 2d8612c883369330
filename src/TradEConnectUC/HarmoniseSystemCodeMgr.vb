' Holds a single shared, dictionary-keyed cache of harmonised system codes, loaded from the same
' data-layer LoadProxy call and mapped with the same column rules as the bindable list.
' GetInstance builds and loads the cache on first use and returns that same object afterwards.
' Refresh reloads the existing instance in place, while GetInstanceRefresh builds a fresh instance
' and swaps it into the shared field. Lookups, additions and removals go straight to the
' underlying dictionary by in-house short code.
#Region "Imports"

Imports TradEConnectShared
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities.CalnoRixConstant


#End Region

''' <summary>
''' DictionaryBase keeps entries in a Hashtable, so lookups by code are exact and case-sensitive,
''' unlike the lower-cased matching in HarmoniseSystemCodeList.
''' </summary>
Public Class HarmoniseSystemCodeMgr
  Inherits DictionaryBase

  ''' <summary>
  ''' Shared across the process; holders of an earlier instance keep it even after
  ''' GetInstanceRefresh replaces this field.
  ''' </summary>
  Private Shared mobjHarmoniseSystemCodeMgr As HarmoniseSystemCodeMgr

  ''' <summary>
  ''' The first call pays for the full database load in the constructor; later calls return the
  ''' cached object without reloading.
  ''' </summary>
  Public Shared Function GetInstance() As HarmoniseSystemCodeMgr
    If mobjHarmoniseSystemCodeMgr Is Nothing Then
      mobjHarmoniseSystemCodeMgr = New HarmoniseSystemCodeMgr
    End If
    Return mobjHarmoniseSystemCodeMgr
  End Function

  ''' <summary>
  ''' Protected, so outside code obtains an instance only through GetInstance or GetInstanceRefresh,
  ''' and each construction loads immediately.
  ''' </summary>
  Protected Sub New()
    Call Load()
  End Sub

  ''' <summary>
  ''' A code that is not present returns Nothing, since the Hashtable indexer yields Nothing for a
  ''' missing key.
  ''' </summary>
  Public Function Item(ByVal Key As Object) As HarmoniseSystemCode
    Return DirectCast(Dictionary.Item(Key), HarmoniseSystemCode)
  End Function

  ''' <summary>
  ''' Keyed by InhouseShortCode; adding a code already present throws ArgumentException, and a
  ''' Nothing code throws ArgumentNullException.
  ''' </summary>
  Public Sub Add(ByVal obj As HarmoniseSystemCode)
    Dictionary.Add(obj.InhouseShortCode, obj)
  End Sub

  Public Sub Remove(ByVal Key As Object)
    Dictionary.Remove(Key)
  End Sub

  ''' <summary>
  ''' Any exception, including a duplicate code from Add or a null indicator or rate column, is
  ''' rethrown to the caller; in the constructor this means no instance is created.
  ''' </summary>
  Private Sub Load()
    Try

      Dim objDAO As IHarmoniseSystemCode = New HarmoniseSystemCodeDC
      Dim dt As DataSet = DirectCast(objDAO, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
      objDAO = Nothing
      Dim blnFirstTime As Boolean = True
      Dim obj As HarmoniseSystemCode

      For Each row As DataRow In dt.Tables(0).Rows
        ' The second constructor argument is False here, and Loading is held True for the whole
        ' mapping and cleared before the object goes into the dictionary.
        obj = New HarmoniseSystemCode(Convert.ToString(row("Inhouse_Short_Code")), False)
        With obj
          .Loading = True

          .InhouseShortCode = Convert.ToString(row("Inhouse_Short_Code")).Trim
          .HSCode = Convert.ToString(row("HS_Code")).Trim
          .SITCCode = Convert.ToString(row("SITC_Code")).Trim
          .Description1 = Convert.ToString(row("Description_1")).Trim
          .Description2 = Convert.ToString(row("Description_2")).Trim
          .Description3 = Convert.ToString(row("Description_3")).Trim
          .Description4 = Convert.ToString(row("Description_4")).Trim
          .Description5 = Convert.ToString(row("Description_5")).Trim
          .Description6 = Convert.ToString(row("Description_6")).Trim
          .Description7 = Convert.ToString(row("Description_7")).Trim
          .Description8 = Convert.ToString(row("Description_8")).Trim
          .Description9 = Convert.ToString(row("Description_9")).Trim
          .Description10 = Convert.ToString(row("Description_10")).Trim
          .Description11 = Convert.ToString(row("Description_11")).Trim
          .HSUOM = Convert.ToString(row("HS_UOM")).Trim
          .HSType = Convert.ToString(row("HS_Type")).Trim
          .Brand = Convert.ToString(row("Brand")).Trim
          .Model = Convert.ToString(row("Model")).Trim

          If Convert.ToInt32(row("Six_Digit_AHTN_Indicator")) = 0 Then
            .SixDigitAHTNIndicator = False
          Else
            .SixDigitAHTNIndicator = True
          End If

          If Convert.ToInt32(row("Controlled_Indicator")) = 0 Then
            .ControlledIndicator = False
          Else
            .ControlledIndicator = True
          End If

          If Convert.ToInt32(row("Import_Indicator")) = 0 Then
            .ImportIndicator = False
          Else
            .ImportIndicator = True
          End If

          If Convert.ToInt32(row("Export_Indicator")) = 0 Then
            .ExportIndicator = False
          Else
            .ExportIndicator = True
          End If

          If Convert.ToInt32(row("Transhipment_Indicator")) = 0 Then
            .TranshipmentIndicator = False
          Else
            .TranshipmentIndicator = True
          End If

          .DutyRateDescription = Convert.ToString(row("Duty_Rate_Description")).Trim
          .DutyRateUOM = Convert.ToString(row("Duty_Rate_UOM")).Trim
          .DutyRateType = Convert.ToString(row("Duty_Rate_Type")).Trim
          .DutyRate1Full = Convert.ToDouble(row("Duty_Rate_1_Full"))
          .DutyRate2Excise = Convert.ToDouble(row("Duty_Rate_2_Excise"))
          .DutyRate3 = Convert.ToDouble(row("Duty_Rate_3"))
          .OtherTaxRate = Convert.ToDouble(row("Other_Tax_Rate"))
          .PreferentialRate = Convert.ToDouble(row("Preferential_Rate"))

          If Convert.ToInt32(row("PO_Import_Indicator")) = 0 Then
            .POImportIndicator = False
          Else
            .POImportIndicator = True
          End If

          If Convert.ToInt32(row("PO_Export_Indicator")) = 0 Then
            .POExportIndicator = False
          Else
            .POExportIndicator = True
          End If

          If Convert.ToInt32(row("PO_Both_Indicator")) = 0 Then
            .POBothIndicator = False
          Else
            .POBothIndicator = True
          End If

          .PODescription = Convert.ToString(row("PO_Description")).Trim
          .ImportCADescription = Convert.ToString(row("IM_CA_Description")).Trim
          .ExportCADescription = Convert.ToString(row("EX_CA_Description")).Trim
          .TranshipmentCADescription = Convert.ToString(row("TP_CA_Description")).Trim
          .ReleaseNumber = Convert.ToString(row("ReleaseNumber")).Trim
          If IsDBNull(row("ReleaseDate")) Then
            .ReleaseDate = MinDate()
          Else
            .ReleaseDate = Convert.ToDateTime(row("ReleaseDate"))
          End If
          .PreviousReleaseNumber = Convert.ToString(row("PreviousReleaseNumber")).Trim
          If IsDBNull(row("PreviousReleaseDate")) Then
            .PreviousReleaseDate = MinDate()
          Else
            .PreviousReleaseDate = Convert.ToDateTime(row("PreviousReleaseDate"))
          End If
          .ReferenceID = Convert.ToString(row("ReferenceID")).Trim
          If IsDBNull(row("EffectiveDate")) Then
            .EffectiveDate = MinDate()
          Else
            .EffectiveDate = Convert.ToDateTime(row("EffectiveDate"))
          End If
          If IsDBNull(row("ExpiryDate")) Then
            .ExpiryDate = MinDate()
          Else
            .ExpiryDate = Convert.ToDateTime(row("ExpiryDate"))
          End If

          .Loading = False
        End With

        If blnFirstTime Then
          blnFirstTime = False
        End If
        ' Two rows whose trimmed codes are equal make this Add throw, which aborts the remaining
        ' rows.
        Add(obj)
      Next
      dt = Nothing
    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' Reloads this same instance, so existing references see the new data; if Load throws, the
  ''' dictionary is left holding only the rows added before the failure.
  ''' </summary>
  Public Sub Refresh()
    Call Dictionary.Clear()
    Call Load()
  End Sub

  ''' <summary>
  ''' Always reloads from the database; if the constructor throws, the assignment never happens and
  ''' the previous shared instance stays in place.
  ''' </summary>
  Public Shared Function GetInstanceRefresh() As HarmoniseSystemCodeMgr
    mobjHarmoniseSystemCodeMgr = New HarmoniseSystemCodeMgr
    Return mobjHarmoniseSystemCodeMgr
  End Function

End Class
