' Loads harmonised system code records through the data layer's LoadProxy and exposes them as a
' bindable list of HarmoniseSystemCode objects. Load reads the first table of the returned
' DataSet, trims each text column, turns integer indicator columns into booleans and gives null
' date columns MinDate(). Refresh empties the list and runs Load again. Searching matches the
' in-house short code case-insensitively, both through the BindingList Find path and through
' GetItem, which hands back a detached copy instead of the stored object.
#Region "Imports"

Imports System.ComponentModel
Imports TradEConnectShared
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities.CalnoRixConstant

#End Region

''' <summary>
''' A BindingList, so Add and Clear raise ListChanged events that bound controls react to; items are
''' keyed in practice by InhouseShortCode.
''' </summary>
Public Class HarmoniseSystemCodeList
  Inherits BindingList(Of HarmoniseSystemCode)

  ''' <summary>
  ''' With blnLoad = False the list starts empty and stays empty until Refresh is called, since Load
  ''' is private.
  ''' </summary>
  Public Sub New(Optional ByVal blnLoad As Boolean = True)
    If blnLoad Then
      Call Load()
    End If
  End Sub

  ''' <summary>
  ''' Appends one HarmoniseSystemCode per data row without clearing first, so calling it on a filled
  ''' list would duplicate entries; Refresh is the only other caller and clears beforehand.
  ''' </summary>
  Private Sub Load()
    Dim objDAO As IHarmoniseSystemCode = New HarmoniseSystemCodeDC
    ' The data object is reached through IBaseInterface rather than IHarmoniseSystemCode; only
    ' Tables(0) of the result is read, so any further tables are ignored.
    Dim dt As DataSet = DirectCast(objDAO, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
    objDAO = Nothing
    Dim obj As HarmoniseSystemCode
    For Each row As DataRow In dt.Tables(0).Rows
      ' The constructor receives the raw, untrimmed code, while InhouseShortCode is set to the
      ' trimmed value on the next line.
      obj = New HarmoniseSystemCode(Convert.ToString(row("Inhouse_Short_Code")))
      With obj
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

        ' Every indicator column is read as an integer where 0 gives False and any other value,
        ' for example 1 or 2, gives True; a database null here makes Convert.ToInt32 throw and
        ' stops the whole load.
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
        ' Each nullable date column is checked with IsDBNull first, so a missing date becomes
        ' MinDate() instead of throwing.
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
      End With
      Add(obj)
    Next
    dt = Nothing
  End Sub

  ''' <summary>
  ''' Clear runs before Load so the reload replaces the rows rather than adding to them.
  ''' </summary>
  Public Sub Refresh()
    Me.Clear()
    Call Load()
  End Sub

  ''' <summary>
  ''' Returning True lets IBindingList.Find reach FindCore below; without it Find throws
  ''' NotSupportedException.
  ''' </summary>
  Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Ignores prop and always compares InhouseShortCode, lower-casing both sides, scanning from
  ''' index 0 and returning the first hit or -1; a key of "abc12" finds a stored "ABC12", but "
  ''' ABC12" with a space does not, because the key is not trimmed.
  ''' </summary>
  Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
    Dim i As Integer
    While i < Me.Count
      If Me.Items(i).InhouseShortCode.ToString.ToLower = CStr(key).ToLower Then
        Return i
      End If
      i += 1
    End While
    Return -1
  End Function

  ''' <summary>
  ''' Uses the same case-insensitive match as FindCore but returns a new HarmoniseSystemCode filled
  ''' from the match, so edits to the result do not touch the list's own item.
  ''' </summary>
  Public Function GetItem(ByVal key As Object) As HarmoniseSystemCode
    ' Created before the search, so when no code matches, the caller gets this default-constructed
    ' object rather than Nothing.
    Dim nObj As New HarmoniseSystemCode
    For Each obj As HarmoniseSystemCode In Me
      If obj.InhouseShortCode.ToLower = CStr(key).ToLower Then
        With nObj
          .InhouseShortCode = obj.InhouseShortCode.Trim
          .HSCode = obj.HSCode.Trim
          .SITCCode = obj.SITCCode.Trim
          .Description1 = obj.Description1.Trim
          .Description2 = obj.Description2.Trim
          .Description3 = obj.Description3.Trim
          .Description4 = obj.Description4.Trim
          .Description5 = obj.Description5.Trim
          .Description6 = obj.Description6.Trim
          .Description7 = obj.Description7.Trim
          .Description8 = obj.Description8.Trim
          .Description9 = obj.Description9.Trim
          .Description10 = obj.Description10.Trim
          .Description11 = obj.Description11.Trim
          .HSUOM = obj.HSUOM.Trim
          .HSType = obj.HSType.Trim
          .Brand = obj.Brand.Trim
          .Model = obj.Model.Trim
          .SixDigitAHTNIndicator = obj.SixDigitAHTNIndicator
          .ControlledIndicator = obj.ControlledIndicator
          .ImportIndicator = obj.ImportIndicator
          .ExportIndicator = obj.ExportIndicator
          .TranshipmentIndicator = obj.TranshipmentIndicator
          .DutyRateDescription = obj.DutyRateDescription.Trim
          .DutyRateUOM = obj.DutyRateUOM.Trim
          .DutyRateType = obj.DutyRateType.Trim
          .DutyRate1Full = obj.DutyRate1Full
          .DutyRate2Excise = obj.DutyRate2Excise
          .DutyRate3 = obj.DutyRate3
          .OtherTaxRate = obj.OtherTaxRate
          .PreferentialRate = obj.PreferentialRate
          .POImportIndicator = obj.POImportIndicator
          .POExportIndicator = obj.POExportIndicator
          .POBothIndicator = obj.POBothIndicator
          .PODescription = obj.PODescription.Trim
          ' These and the release fields below are copied without Trim; items built by Load
          ' already have them trimmed.
          .ImportCADescription = obj.ImportCADescription
          .ExportCADescription = obj.ExportCADescription
          .TranshipmentCADescription = obj.TranshipmentCADescription
          .ReleaseNumber = obj.ReleaseNumber
          .ReleaseDate = obj.ReleaseDate
          .PreviousReleaseNumber = obj.PreviousReleaseNumber
          .PreviousReleaseDate = obj.PreviousReleaseDate
          .ReferenceID = obj.ReferenceID
          .EffectiveDate = obj.EffectiveDate
          .ExpiryDate = obj.ExpiryDate
        End With
        Exit For
      End If
    Next
    ' Callers cannot tell "not found" from the return value alone and have to inspect its fields.
    Return nObj
  End Function

End Class
