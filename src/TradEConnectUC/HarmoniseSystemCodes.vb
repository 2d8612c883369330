' Two collection classes load harmonised system code records through a HarmoniseSystemCodeDC proxy
' and offer case-insensitive lookup by inhouse short code. Each Load call reads the first table of
' the returned DataSet and turns every row into one HarmoniseSystemCode. String columns are
' trimmed, integer indicator columns become booleans (zero is False, anything else True), and null
' dates become CalnoRixConstant.MinDate. Refresh clears the collection and loads it again. GetItem
' hands back a detached copy of the first matching record, so editing the result never changes the
' list.
Imports System.ComponentModel
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities

''' <summary>
''' Plain generic List of codes, filled from LoadProxy. Lookups scan the whole list in order, so
''' each search costs time in proportion to the number of items.
''' </summary>
Public Class HarmoniseSystemCodes
    Inherits System.Collections.Generic.List(Of HarmoniseSystemCode)

    ''' <summary>
    ''' Passing False skips the data call and leaves the list empty; the caller can fill it later
    ''' through Refresh.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
    End Sub

    ''' <summary>
    ''' Builds one HarmoniseSystemCode per row, in row order, and appends it to this list. Any
    ''' conversion failure stops the loop, so the items added before the failing row stay in the
    ''' list.
    ''' </summary>
    Private Sub Load()

        Dim iDataRow As DataRow
        Dim iDataSet As DataSet

        Try
            ' The data component is reached through IBaseInterface.LoadProxy. The
            ' NewHarmoniseSystemCodeList class below calls LoadProxyNew on IHarmoniseSystemCode
            ' instead, so the two lists may draw different row sets.
            Dim oProxy As IHarmoniseSystemCode = New HarmoniseSystemCodeDC
            iDataSet = DirectCast(oProxy, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
            oProxy = Nothing

            ' Only Tables(0) is read. A DataSet with no tables throws here, while an empty table
            ' simply leaves the list empty.
            For Each iDataRow In iDataSet.Tables(0).Rows
                ' The constructor receives the raw, untrimmed code, and InhouseShortCode is then
                ' overwritten with the trimmed value. Lookups compare against the property, so it
                ' is the trimmed value they see.
                Dim oHarmoniseSystemCode As New HarmoniseSystemCode(CStr(iDataRow.Item("Inhouse_Short_Code")))
                With oHarmoniseSystemCode
                    ' Loading stays True while every field is assigned and is reset to False just
                    ' before the item is added to the list.
                    .Loading = True
                    ' CStr throws InvalidCastException on DBNull, so every string column read this
                    ' way must be non-null in the source. Only the four date columns are
                    ' null-checked.
                    .InhouseShortCode = CStr(iDataRow.Item("Inhouse_Short_Code")).Trim
                    .HSCode = CStr(iDataRow.Item("HS_Code")).Trim
                    .SITCCode = CStr(iDataRow.Item("SITC_Code")).Trim
                    .Description1 = CStr(iDataRow.Item("Description_1")).Trim
                    .Description2 = CStr(iDataRow.Item("Description_2")).Trim
                    .Description3 = CStr(iDataRow.Item("Description_3")).Trim
                    .Description4 = CStr(iDataRow.Item("Description_4")).Trim
                    .Description5 = CStr(iDataRow.Item("Description_5")).Trim
                    .Description6 = CStr(iDataRow.Item("Description_6")).Trim
                    .Description7 = CStr(iDataRow.Item("Description_7")).Trim
                    .Description8 = CStr(iDataRow.Item("Description_8")).Trim
                    .Description9 = CStr(iDataRow.Item("Description_9")).Trim
                    .Description10 = CStr(iDataRow.Item("Description_10")).Trim
                    .Description11 = CStr(iDataRow.Item("Description_11")).Trim
                    .HSUOM = CStr(iDataRow.Item("HS_UOM")).Trim
                    .HSType = CStr(iDataRow.Item("HS_Type")).Trim
                    .Brand = CStr(iDataRow.Item("Brand")).Trim
                    .Model = CStr(iDataRow.Item("Model")).Trim

                    ' Any non-zero value counts as True. For example, a stored 2 or -1 gives CInt
                    ' 2 or -1, which is not 0, so the flag becomes True. A DBNull here throws
                    ' instead of defaulting to False.
                    If CInt(iDataRow.Item("Six_Digit_AHTN_Indicator")) = 0 Then
                        .SixDigitAHTNIndicator = False
                    Else
                        .SixDigitAHTNIndicator = True
                    End If

                    If CInt(iDataRow.Item("Controlled_Indicator")) = 0 Then
                        .ControlledIndicator = False
                    Else
                        .ControlledIndicator = True
                    End If

                    If CInt(iDataRow.Item("Import_Indicator")) = 0 Then
                        .ImportIndicator = False
                    Else
                        .ImportIndicator = True
                    End If

                    If CInt(iDataRow.Item("Export_Indicator")) = 0 Then
                        .ExportIndicator = False
                    Else
                        .ExportIndicator = True
                    End If

                    If CInt(iDataRow.Item("Transhipment_Indicator")) = 0 Then
                        .TranshipmentIndicator = False
                    Else
                        .TranshipmentIndicator = True
                    End If

                    .DutyRateDescription = CStr(iDataRow.Item("Duty_Rate_Description")).Trim
                    .DutyRateUOM = CStr(iDataRow.Item("Duty_Rate_UOM")).Trim
                    .DutyRateType = CStr(iDataRow.Item("Duty_Rate_Type")).Trim
                    ' The rate columns are converted with CDbl and are not null-checked, so a null
                    ' rate throws rather than becoming 0.
                    .DutyRate1Full = CDbl(iDataRow.Item("Duty_Rate_1_Full"))
                    .DutyRate2Excise = CDbl(iDataRow.Item("Duty_Rate_2_Excise"))
                    .DutyRate3 = CDbl(iDataRow.Item("Duty_Rate_3"))
                    .OtherTaxRate = CDbl(iDataRow.Item("Other_Tax_Rate"))
                    .PreferentialRate = CDbl(iDataRow.Item("Preferential_Rate"))

                    If CInt(iDataRow.Item("PO_Import_Indicator")) = 0 Then
                        .POImportIndicator = False
                    Else
                        .POImportIndicator = True
                    End If

                    If CInt(iDataRow.Item("PO_Export_Indicator")) = 0 Then
                        .POExportIndicator = False
                    Else
                        .POExportIndicator = True
                    End If

                    If CInt(iDataRow.Item("PO_Both_Indicator")) = 0 Then
                        .POBothIndicator = False
                    Else
                        .POBothIndicator = True
                    End If

                    .PODescription = CStr(iDataRow.Item("PO_Description")).Trim
                    .ImportCADescription = CStr(iDataRow.Item("IM_CA_Description")).Trim
                    .ExportCADescription = CStr(iDataRow.Item("EX_CA_Description")).Trim
                    .TranshipmentCADescription = CStr(iDataRow.Item("TP_CA_Description")).Trim
                    .ReleaseNumber = CStr(iDataRow.Item("ReleaseNumber")).Trim
                    ' A null date is stored as CalnoRixConstant.MinDate rather than left
                    ' empty, so callers must compare against that constant to detect "no
                    ' date".
                    If IsDBNull(iDataRow.Item("ReleaseDate")) Then
                        ' MinDate doubles as the "no date" marker for every date column, so a real
                        ' value equal to that constant cannot be told apart from a null.
                        .ReleaseDate = CalnoRixConstant.MinDate
                    Else
                        .ReleaseDate = CDate(iDataRow.Item("ReleaseDate"))
                    End If
                    .PreviousReleaseNumber = CStr(iDataRow.Item("PreviousReleaseNumber")).Trim
                    If IsDBNull(iDataRow.Item("PreviousReleaseDate")) Then
                        .PreviousReleaseDate = CalnoRixConstant.MinDate
                    Else
                        .PreviousReleaseDate = CDate(iDataRow.Item("PreviousReleaseDate"))
                    End If
                    .ReferenceID = CStr(iDataRow.Item("ReferenceID")).Trim
                    If IsDBNull(iDataRow.Item("EffectiveDate")) Then
                        .EffectiveDate = CalnoRixConstant.MinDate
                    Else
                        .EffectiveDate = CDate(iDataRow.Item("EffectiveDate"))
                    End If
                    If IsDBNull(iDataRow.Item("ExpiryDate")) Then
                        .ExpiryDate = CalnoRixConstant.MinDate
                    Else
                        .ExpiryDate = CDate(iDataRow.Item("ExpiryDate"))
                    End If
                    ' Loading is reset here rather than after Add, so the item is back in its
                    ' normal state by the time it joins the list.
                    .Loading = False
                End With
                ' Duplicates are not filtered. Two rows with the same code both end up in the
                ' list, and lookups will only ever find the first one.
                Add(oHarmoniseSystemCode)
            Next

            iDataSet = Nothing

        Catch exp As Exception
            ' The exception is rethrown as is, so data and conversion errors reach the caller of
            ' the constructor or of Refresh.
            Throw exp
        End Try

    End Sub

    ''' <summary>
    ''' Clears first and then reloads. If Load fails partway, the list is left holding only the rows
    ''' read before the failure.
    ''' </summary>
    Public Overloads Sub Refresh()
        Me.Clear()
        Me.Load()
    End Sub

    ''' <summary>
    ''' Always returns True. On a List base class this member is not consulted by any binding
    ''' search.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose InhouseShortCode matches key case-insensitively,
    ''' or -1 if none matches. The prop argument is not used.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Dim intLoopA As Integer

        Try
            For intLoopA = 0 To Me.Count - 1
                ' Both sides are lower-cased with the current culture before comparing. A key that
                ' is not a string throws InvalidCastException, and a Nothing key throws
                ' NullReferenceException on ToLower.
                If Me.Item(intLoopA).InhouseShortCode.ToString.ToLower = CType(key, String).ToLower Then
                    Return intLoopA
                End If
            Next

            Return -1
        Catch exp As Exception
            Throw exp
        End Try

    End Function

    ''' <summary>
    ''' Searches the same way as FindCore but returns a field-by-field copy instead of an index.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As HarmoniseSystemCode

        ' A fresh object is created before the search. When no code matches, this default
        ' HarmoniseSystemCode is returned instead of Nothing, so callers must check its fields to
        ' detect a miss.
        Dim objData As New HarmoniseSystemCode

        Try
            For Each iHarmoniseSystemCode As HarmoniseSystemCode In Me
                ' The key is not trimmed, so a key with surrounding spaces never matches the
                ' trimmed codes that Load stores.
                If iHarmoniseSystemCode.InhouseShortCode.ToLower = CType(key, String).ToLower Then
                    With objData
                        .InhouseShortCode = iHarmoniseSystemCode.InhouseShortCode.Trim
                        .HSCode = iHarmoniseSystemCode.HSCode.Trim
                        .SITCCode = iHarmoniseSystemCode.SITCCode.Trim
                        .Description1 = iHarmoniseSystemCode.Description1.Trim
                        .Description2 = iHarmoniseSystemCode.Description2.Trim
                        .Description3 = iHarmoniseSystemCode.Description3.Trim
                        .Description4 = iHarmoniseSystemCode.Description4.Trim
                        .Description5 = iHarmoniseSystemCode.Description5.Trim
                        .Description6 = iHarmoniseSystemCode.Description6.Trim
                        .Description7 = iHarmoniseSystemCode.Description7.Trim
                        .Description8 = iHarmoniseSystemCode.Description8.Trim
                        .Description9 = iHarmoniseSystemCode.Description9.Trim
                        .Description10 = iHarmoniseSystemCode.Description10.Trim
                        .Description11 = iHarmoniseSystemCode.Description11.Trim
                        .HSUOM = iHarmoniseSystemCode.HSUOM.Trim
                        .HSType = iHarmoniseSystemCode.HSType.Trim
                        .Brand = iHarmoniseSystemCode.Brand.Trim
                        .Model = iHarmoniseSystemCode.Model.Trim
                        .SixDigitAHTNIndicator = iHarmoniseSystemCode.SixDigitAHTNIndicator
                        .ControlledIndicator = iHarmoniseSystemCode.ControlledIndicator
                        .ImportIndicator = iHarmoniseSystemCode.ImportIndicator
                        .ExportIndicator = iHarmoniseSystemCode.ExportIndicator
                        .TranshipmentIndicator = iHarmoniseSystemCode.TranshipmentIndicator
                        .DutyRateDescription = iHarmoniseSystemCode.DutyRateDescription.Trim
                        .DutyRateUOM = iHarmoniseSystemCode.DutyRateUOM.Trim
                        .DutyRateType = iHarmoniseSystemCode.DutyRateType.Trim
                        .DutyRate1Full = iHarmoniseSystemCode.DutyRate1Full
                        .DutyRate2Excise = iHarmoniseSystemCode.DutyRate2Excise
                        .DutyRate3 = iHarmoniseSystemCode.DutyRate3
                        .OtherTaxRate = iHarmoniseSystemCode.OtherTaxRate
                        .PreferentialRate = iHarmoniseSystemCode.PreferentialRate
                        .POImportIndicator = iHarmoniseSystemCode.POImportIndicator
                        .POExportIndicator = iHarmoniseSystemCode.POExportIndicator
                        .POBothIndicator = iHarmoniseSystemCode.POBothIndicator
                        .PODescription = iHarmoniseSystemCode.PODescription.Trim
                        ' These fields are copied without Trim. They were already trimmed by Load,
                        ' so the values match the stored ones, and the dates keep any MinDate
                        ' marker.
                        .ImportCADescription = iHarmoniseSystemCode.ImportCADescription
                        .ExportCADescription = iHarmoniseSystemCode.ExportCADescription
                        .TranshipmentCADescription = iHarmoniseSystemCode.TranshipmentCADescription
                        .ReleaseNumber = iHarmoniseSystemCode.ReleaseNumber
                        .ReleaseDate = iHarmoniseSystemCode.ReleaseDate
                        .PreviousReleaseNumber = iHarmoniseSystemCode.PreviousReleaseNumber
                        .PreviousReleaseDate = iHarmoniseSystemCode.PreviousReleaseDate
                        .ReferenceID = iHarmoniseSystemCode.ReferenceID
                        .EffectiveDate = iHarmoniseSystemCode.EffectiveDate
                        .ExpiryDate = iHarmoniseSystemCode.ExpiryDate
                    End With
                    ' Stops at the first match, so with duplicate codes the earliest loaded row
                    ' wins.
                    Exit For
                End If
            Next

            ' The copy is independent of the list item, so changes made to it are not reflected in
            ' the collection.
            Return objData

        Catch exp As Exception
            Throw exp
        End Try

    End Function

End Class

''' <summary>
''' BindingList version of the collection, filled from LoadProxyNew. It raises change notifications
''' for bound controls and supports Find through the FindCore override.
''' </summary>
Public Class NewHarmoniseSystemCodeList
    Inherits BindingList(Of HarmoniseSystemCode)

    ''' <summary>
    ''' Passing False leaves the binding list empty, ready for a later Refresh.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
            Load()
        End If
    End Sub

    ''' <summary>
    ''' Same row-to-object mapping as HarmoniseSystemCodes.Load, but with no Try block, and Loading
    ''' is not toggled around the field assignments.
    ''' </summary>
    Private Sub Load()

        Dim iDataRow As DataRow
        Dim iDataSet As DataSet

        Dim oProxy As IHarmoniseSystemCode = New HarmoniseSystemCodeDC
        ' Calls LoadProxyNew directly on the IHarmoniseSystemCode interface, without the
        ' IBaseInterface cast.
        iDataSet = oProxy.LoadProxyNew
        oProxy = Nothing

        For Each iDataRow In iDataSet.Tables(0).Rows
            ' The raw code goes to the constructor and is then replaced by its trimmed form on the
            ' next line.
            Dim oHarmoniseSystemCode As New HarmoniseSystemCode(CStr(iDataRow.Item("Inhouse_Short_Code")))
            With oHarmoniseSystemCode
                .InhouseShortCode = CStr(iDataRow.Item("Inhouse_Short_Code")).Trim
                .HSCode = CStr(iDataRow.Item("HS_Code")).Trim
                .SITCCode = CStr(iDataRow.Item("SITC_Code")).Trim
                .Description1 = CStr(iDataRow.Item("Description_1")).Trim
                .Description2 = CStr(iDataRow.Item("Description_2")).Trim
                .Description3 = CStr(iDataRow.Item("Description_3")).Trim
                .Description4 = CStr(iDataRow.Item("Description_4")).Trim
                .Description5 = CStr(iDataRow.Item("Description_5")).Trim
                .Description6 = CStr(iDataRow.Item("Description_6")).Trim
                .Description7 = CStr(iDataRow.Item("Description_7")).Trim
                .Description8 = CStr(iDataRow.Item("Description_8")).Trim
                .Description9 = CStr(iDataRow.Item("Description_9")).Trim
                .Description10 = CStr(iDataRow.Item("Description_10")).Trim
                .Description11 = CStr(iDataRow.Item("Description_11")).Trim
                .HSUOM = CStr(iDataRow.Item("HS_UOM")).Trim
                .HSType = CStr(iDataRow.Item("HS_Type")).Trim
                .Brand = CStr(iDataRow.Item("Brand")).Trim
                .Model = CStr(iDataRow.Item("Model")).Trim

                ' As in the other list, zero becomes False and any other integer becomes True. A
                ' DBNull throws InvalidCastException.
                If CInt(iDataRow.Item("Six_Digit_AHTN_Indicator")) = 0 Then
                    .SixDigitAHTNIndicator = False
                Else
                    .SixDigitAHTNIndicator = True
                End If

                If CInt(iDataRow.Item("Controlled_Indicator")) = 0 Then
                    .ControlledIndicator = False
                Else
                    .ControlledIndicator = True
                End If

                If CInt(iDataRow.Item("Import_Indicator")) = 0 Then
                    .ImportIndicator = False
                Else
                    .ImportIndicator = True
                End If

                If CInt(iDataRow.Item("Export_Indicator")) = 0 Then
                    .ExportIndicator = False
                Else
                    .ExportIndicator = True
                End If

                If CInt(iDataRow.Item("Transhipment_Indicator")) = 0 Then
                    .TranshipmentIndicator = False
                Else
                    .TranshipmentIndicator = True
                End If

                .DutyRateDescription = CStr(iDataRow.Item("Duty_Rate_Description")).Trim
                .DutyRateUOM = CStr(iDataRow.Item("Duty_Rate_UOM")).Trim
                .DutyRateType = CStr(iDataRow.Item("Duty_Rate_Type")).Trim
                .DutyRate1Full = CDbl(iDataRow.Item("Duty_Rate_1_Full"))
                .DutyRate2Excise = CDbl(iDataRow.Item("Duty_Rate_2_Excise"))
                .DutyRate3 = CDbl(iDataRow.Item("Duty_Rate_3"))
                .OtherTaxRate = CDbl(iDataRow.Item("Other_Tax_Rate"))
                .PreferentialRate = CDbl(iDataRow.Item("Preferential_Rate"))

                If CInt(iDataRow.Item("PO_Import_Indicator")) = 0 Then
                    .POImportIndicator = False
                Else
                    .POImportIndicator = True
                End If

                If CInt(iDataRow.Item("PO_Export_Indicator")) = 0 Then
                    .POExportIndicator = False
                Else
                    .POExportIndicator = True
                End If

                If CInt(iDataRow.Item("PO_Both_Indicator")) = 0 Then
                    .POBothIndicator = False
                Else
                    .POBothIndicator = True
                End If

                .PODescription = CStr(iDataRow.Item("PO_Description")).Trim
                .ImportCADescription = CStr(iDataRow.Item("IM_CA_Description")).Trim
                .ExportCADescription = CStr(iDataRow.Item("EX_CA_Description")).Trim
                .TranshipmentCADescription = CStr(iDataRow.Item("TP_CA_Description")).Trim
                .ReleaseNumber = CStr(iDataRow.Item("ReleaseNumber")).Trim
                ' A null date becomes CalnoRixConstant.MinDate.
                If IsDBNull(iDataRow.Item("ReleaseDate")) Then
                    .ReleaseDate = CalnoRixConstant.MinDate
                Else
                    .ReleaseDate = CDate(iDataRow.Item("ReleaseDate"))
                End If
                .PreviousReleaseNumber = CStr(iDataRow.Item("PreviousReleaseNumber")).Trim
                If IsDBNull(iDataRow.Item("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRixConstant.MinDate
                Else
                    .PreviousReleaseDate = CDate(iDataRow.Item("PreviousReleaseDate"))
                End If
                .ReferenceID = CStr(iDataRow.Item("ReferenceID")).Trim
                If IsDBNull(iDataRow.Item("EffectiveDate")) Then
                    .EffectiveDate = CalnoRixConstant.MinDate
                Else
                    .EffectiveDate = CDate(iDataRow.Item("EffectiveDate"))
                End If
                If IsDBNull(iDataRow.Item("ExpiryDate")) Then
                    .ExpiryDate = CalnoRixConstant.MinDate
                Else
                    .ExpiryDate = CDate(iDataRow.Item("ExpiryDate"))
                End If
            End With

            ' On a BindingList each Add raises ListChanged with ItemAdded, so bound controls
            ' update as each row arrives.
            Me.Add(oHarmoniseSystemCode)
        Next

        iDataSet = Nothing

    End Sub

    ''' <summary>
    ''' Clear raises a reset notification, after which Load adds the rows one at a time. An
    ''' exception from Load leaves the list partly filled.
    ''' </summary>
    Public Overloads Sub Refresh()
        Me.Clear()
        Me.Load()
    End Sub

    ''' <summary>
    ''' Returning True makes IBindingList.SupportsSearching report True, so binding code may call
    ''' Find, which reaches FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Called by BindingList when IBindingList.Find runs. The PropertyDescriptor is not used, so
    ''' the search always runs against InhouseShortCode whatever property is passed. Returns -1 when
    ''' nothing matches.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Dim intLoopA As Integer

        For intLoopA = 0 To Me.Count - 1
            ' Items is the underlying IList of the BindingList. Reading it by index raises no
            ' change events, and the same culture-sensitive lower-casing and cast rules apply as
            ' in the other list.
            If Me.Items(intLoopA).InhouseShortCode.ToString.ToLower = CType(key, String).ToLower Then
                Return intLoopA
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Builds a detached copy of the first item whose code matches key, ignoring case, so that
    ''' edits to the result do not fire the binding list's notifications.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As HarmoniseSystemCode

        Dim objData As New HarmoniseSystemCode

        For Each iHarmoniseSystemCode As HarmoniseSystemCode In Me
            ' As in the first class, a non-string key throws InvalidCastException and a Nothing
            ' key throws NullReferenceException.
            If iHarmoniseSystemCode.InhouseShortCode.ToLower = CType(key, String).ToLower Then
                With objData
                    .InhouseShortCode = iHarmoniseSystemCode.InhouseShortCode.Trim
                    .HSCode = iHarmoniseSystemCode.HSCode.Trim
                    .SITCCode = iHarmoniseSystemCode.SITCCode.Trim
                    .Description1 = iHarmoniseSystemCode.Description1.Trim
                    .Description2 = iHarmoniseSystemCode.Description2.Trim
                    .Description3 = iHarmoniseSystemCode.Description3.Trim
                    .Description4 = iHarmoniseSystemCode.Description4.Trim
                    .Description5 = iHarmoniseSystemCode.Description5.Trim
                    .Description6 = iHarmoniseSystemCode.Description6.Trim
                    .Description7 = iHarmoniseSystemCode.Description7.Trim
                    .Description8 = iHarmoniseSystemCode.Description8.Trim
                    .Description9 = iHarmoniseSystemCode.Description9.Trim
                    .Description10 = iHarmoniseSystemCode.Description10.Trim
                    .Description11 = iHarmoniseSystemCode.Description11.Trim
                    .HSUOM = iHarmoniseSystemCode.HSUOM.Trim
                    .HSType = iHarmoniseSystemCode.HSType.Trim
                    .Brand = iHarmoniseSystemCode.Brand.Trim
                    .Model = iHarmoniseSystemCode.Model.Trim
                    .SixDigitAHTNIndicator = iHarmoniseSystemCode.SixDigitAHTNIndicator
                    .ControlledIndicator = iHarmoniseSystemCode.ControlledIndicator
                    .ImportIndicator = iHarmoniseSystemCode.ImportIndicator
                    .ExportIndicator = iHarmoniseSystemCode.ExportIndicator
                    .TranshipmentIndicator = iHarmoniseSystemCode.TranshipmentIndicator
                    .DutyRateDescription = iHarmoniseSystemCode.DutyRateDescription.Trim
                    .DutyRateUOM = iHarmoniseSystemCode.DutyRateUOM.Trim
                    .DutyRateType = iHarmoniseSystemCode.DutyRateType.Trim
                    .DutyRate1Full = iHarmoniseSystemCode.DutyRate1Full
                    .DutyRate2Excise = iHarmoniseSystemCode.DutyRate2Excise
                    .DutyRate3 = iHarmoniseSystemCode.DutyRate3
                    .OtherTaxRate = iHarmoniseSystemCode.OtherTaxRate
                    .PreferentialRate = iHarmoniseSystemCode.PreferentialRate
                    .POImportIndicator = iHarmoniseSystemCode.POImportIndicator
                    .POExportIndicator = iHarmoniseSystemCode.POExportIndicator
                    .POBothIndicator = iHarmoniseSystemCode.POBothIndicator
                    .PODescription = iHarmoniseSystemCode.PODescription.Trim
                    .ImportCADescription = iHarmoniseSystemCode.ImportCADescription
                    .ExportCADescription = iHarmoniseSystemCode.ExportCADescription
                    .TranshipmentCADescription = iHarmoniseSystemCode.TranshipmentCADescription
                    .ReleaseNumber = iHarmoniseSystemCode.ReleaseNumber
                    .ReleaseDate = iHarmoniseSystemCode.ReleaseDate
                    .PreviousReleaseNumber = iHarmoniseSystemCode.PreviousReleaseNumber
                    .PreviousReleaseDate = iHarmoniseSystemCode.PreviousReleaseDate
                    .ReferenceID = iHarmoniseSystemCode.ReferenceID
                    .EffectiveDate = iHarmoniseSystemCode.EffectiveDate
                    .ExpiryDate = iHarmoniseSystemCode.ExpiryDate
                End With
                ' Stops at the first match, so with duplicate codes the earliest loaded row wins.
                Exit For
            End If
        Next

        ' If nothing matched, this is the default-constructed object rather than Nothing.
        Return objData

    End Function
End Class
