' Holds the invoices for one job, CR number and user combination as a list. The list is filled
' from the first table the data component returns and is then queried either by composite key or
' by invoice number. The constructor with arguments calls Load unless told not to, and Refresh
' empties the list before calling Load again so rows are not duplicated. Composite-key lookups
' join the job number, CR number, user ID and sequence number into one string. Invoice-number
' lookups compare the trimmed stored number with the argument as given and stop at the first
' match.
Imports System.ComponentModel

''' <summary>
''' Inheriting List gives callers indexing, Count and enumeration directly, and entries keep the
''' order of the rows returned by LoadRecords.
''' </summary>
Public Class Invoices
    Inherits List(Of Invoice)

#Region "== NEW =="
    ''' <summary>
    ''' Creates an empty list; nothing is loaded until Refresh is called.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passing blnLoad as False gives the same empty list as the parameterless constructor, which
    ''' the caller can fill later through Refresh.
    ''' </summary>
    Public Sub New(strJobNumber As String, strCRNumber As String, strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If True = blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
#End Region


#Region "== LOAD =="
    ''' <summary>
    ''' Appends one Invoice per row of the first table returned by LoadRecords and does not clear
    ''' the list first, which is why Refresh clears before calling it. An exception from the data
    ''' component or from a conversion propagates to the caller, and invoices already added for
    ''' earlier rows stay in the list.
    ''' </summary>
    Private Sub Load(strJobNumber As String, strCRNumber As String, strUserID As String)
        Try
            ' The data component is reached through the shared IInvoice interface, and the
            ' reference is dropped as soon as the DataSet is in hand.
            Dim objInvoiceDC As QuareVel.[Shared].Interfaces.IInvoice = New QuareVel.DC.InvoiceDC()
            Dim ds As DataSet = objInvoiceDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objInvoiceDC = Nothing

            Dim objRow As DataRow
            Dim objDetail As Invoice

            ' Only Tables(0) is read; a DataSet with no tables raises an exception here, while a
            ' table with no rows leaves the list unchanged.
            For Each objRow In ds.Tables(0).Rows
                ' The constructor argument and the Key set below are the same string: trimmed job
                ' number, CR number and user ID followed by the sequence number, with no
                ' separator. For example, J100, CR7, ABC and 3 give J100CR7ABC3, the form that
                ' FindCore and GetItem rebuild to match a key.
                objDetail = New Invoice(Convert.ToString(objRow.Item("Job_Number")).Trim() _
                                              & Convert.ToString(objRow.Item("CR_Number")).Trim() _
                                              & Convert.ToString(objRow.Item("User_ID")).Trim() _
                                              & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString())

                With objDetail
                    ' Loading stays True while every property below is assigned and is set back to
                    ' False only after TimeStamp, so the object is marked as loading for the whole
                    ' population.
                    .Loading = True

                    .Key = Convert.ToString(objRow.Item("Job_Number")).Trim() _
                            & Convert.ToString(objRow.Item("CR_Number")).Trim() _
                            & Convert.ToString(objRow.Item("User_ID")).Trim() _
                            & Convert.ToInt32(objRow.Item("Sequence_Number")).ToString()
                    .JobNumber = Convert.ToString(objRow.Item("Job_Number")).Trim()
                    .CRNumber = Convert.ToString(objRow.Item("CR_Number")).Trim()
                    .UserID = Convert.ToString(objRow.Item("User_ID")).Trim()
                    .SequenceNumber = Convert.ToInt32(objRow.Item("Sequence_Number"))
                    .InvoiceNumber = Convert.ToString(objRow.Item("Invoice_Number")).Trim()

                    ' A null date is replaced by the MinDate constant instead of reaching
                    ' Convert.ToDateTime, which would raise an exception on DBNull.
                    If (IsDBNull(objRow.Item("Invoice_Date"))) Then
                        .InvoiceDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .InvoiceDate = Convert.ToDateTime(objRow.Item("Invoice_Date"))
                    End If

                    .InvoiceDateText = Convert.ToString(objRow.Item("Invoice_Date_Text")).Trim()

                    ' A null indicator column defaults to False; the use-invoice, vehicle and
                    ' complete indicators below follow the same pattern.
                    If (IsDBNull(objRow.Item("Ad_Valorem_Rate_Indicator"))) Then
                        .AdValoremRateIndicator = False
                    Else
                        .AdValoremRateIndicator = Convert.ToBoolean(objRow.Item("Ad_Valorem_Rate_Indicator"))
                    End If

                    ' Unlike the indicators around it, this flag has no DBNull check, so a null
                    ' value raises an exception from Convert.ToBoolean and stops the load at this
                    ' row.
                    .SupplierImporterRelationshipOtherThanOrdinary = Convert.ToBoolean(objRow.Item("Supplier_Importer_Relationship_Other_Than_Ordinary"))
                    .SupplierManufacturerShortCode = Convert.ToString(objRow.Item("Supplier_Manufacturer_Short_Code")).Trim()
                    .SupplierManufacturerCode = Convert.ToString(objRow.Item("Supplier_Manufacturer_Code")).Trim()
                    .SupplierManufacturerName1 = Convert.ToString(objRow.Item("Supplier_Manufacturer_Name_1")).Trim()
                    .SupplierManufacturerName2 = Convert.ToString(objRow.Item("Supplier_Manufacturer_Name_2")).Trim()
                    .SupplierManufacturerName3 = Convert.ToString(objRow.Item("Supplier_Manufacturer_Name_3")).Trim()
                    .UnitPriceTermType = Convert.ToString(objRow.Item("Unit_Price_Term_Type")).Trim()
                    .TotalInvoiceAmount = Convert.ToDouble(objRow.Item("Total_Invoice_Amount"))
                    .TotalInvoiceCurrencyCode = Convert.ToString(objRow.Item("Total_Invoice_Currency_Code")).Trim()
                    .TotalInvoiceExchangeRate = Convert.ToDouble(objRow.Item("Total_Invoice_Exchange_Rate"))
                    .OptionalItemChargeAmount = Convert.ToDouble(objRow.Item("Optional_Item_Charge_Amount"))
                    .OptionalItemChargeCurrencyCode = Convert.ToString(objRow.Item("Optional_Item_Charge_Currency_Code")).Trim()
                    .OptionalItemChargeExchangeRate = Convert.ToDouble(objRow.Item("Optional_Item_Charge_Exchange_Rate"))
                    .FreightChargeAmount = Convert.ToDouble(objRow.Item("Freight_Charge_Amount"))
                    .FreightChargeCurrencyCode = Convert.ToString(objRow.Item("Freight_Charge_Currency_Code")).Trim()
                    .FreightChargeExchangeRate = Convert.ToDouble(objRow.Item("Freight_Charge_Exchange_Rate"))
                    .FreightChargePercent = Convert.ToDouble(objRow.Item("Freight_Charge_Percent"))
                    .InsuranceChargeAmount = Convert.ToDouble(objRow.Item("Insurance_Charge_Amount"))
                    .InsuranceChargeCurrencyCode = Convert.ToString(objRow.Item("Insurance_Charge_Currency_Code")).Trim()
                    .InsuranceChargeExchangeRate = Convert.ToDouble(objRow.Item("Insurance_Charge_Exchange_Rate"))
                    .InsuranceChargePercent = Convert.ToDouble(objRow.Item("Insurance_Charge_Percent"))
                    .OtherTaxableChargeAmount = Convert.ToDouble(objRow.Item("Other_Taxable_Charge_Amount"))
                    .OtherTaxableChargeCurrencyCode = Convert.ToString(objRow.Item("Other_Taxable_Charge_Currency_Code")).Trim()
                    .OtherTaxableChargeExchangeRate = Convert.ToDouble(objRow.Item("Other_Taxable_Charge_Exchange_Rate"))
                    .OtherTaxableChargePercent = Convert.ToDouble(objRow.Item("Other_Taxable_Charge_Percent"))
                    .OtherTaxableCommissionChargeAmount = Convert.ToDouble(objRow.Item("Other_Taxable_Commission_Charge_Amount"))
                    .OtherTaxableCommissionChargeCurrencyCode = Convert.ToString(objRow.Item("Other_Taxable_Commission_Charge_Currency_Code")).Trim()
                    .OtherTaxableCommissionChargeExchangeRate = Convert.ToDouble(objRow.Item("Other_Taxable_Commission_Charge_Exchange_Rate"))
                    .OtherTaxableCommissionChargePercent = Convert.ToDouble(objRow.Item("Other_Taxable_Commission_Charge_Percent"))
                    .OtherTaxableDiscountChargeAmount = Convert.ToDouble(objRow.Item("Other_Taxable_Discount_Charge_Amount"))
                    .OtherTaxableDiscountChargeCurrencyCode = Convert.ToString(objRow.Item("Other_Taxable_Discount_Charge_Currency_Code")).Trim()
                    .OtherTaxableDiscountChargeExchangeRate = Convert.ToDouble(objRow.Item("Other_Taxable_Discount_Charge_Exchange_Rate"))
                    .OtherTaxableDiscountChargePercent = Convert.ToDouble(objRow.Item("Other_Taxable_Discount_Charge_Percent"))
                    .OtherTaxableOthersChargeAmount = Convert.ToDouble(objRow.Item("Other_Taxable_Others_Charge_Amount"))
                    .OtherTaxableOthersChargeCurrencyCode = Convert.ToString(objRow.Item("Other_Taxable_Others_Charge_Currency_Code")).Trim()
                    .OtherTaxableOthersChargeExchangeRate = Convert.ToDouble(objRow.Item("Other_Taxable_Others_Charge_Exchange_Rate"))
                    .OtherTaxableOthersChargePercent = Convert.ToDouble(objRow.Item("Other_Taxable_Others_Charge_Percent"))
                    .FOBAmount = Convert.ToDouble(objRow.Item("FOB_Amount"))
                    .CAndFAmount = Convert.ToDouble(objRow.Item("CAndF_Amount"))
                    .CIFAmount = Convert.ToDouble(objRow.Item("CIF_Amount"))
                    .CustomValue = Convert.ToDouble(objRow.Item("Custom_Value"))

                    If (IsDBNull(objRow.Item("Use_Invoice_Indicator"))) Then
                        .UseInvoiceIndicator = False
                    Else
                        .UseInvoiceIndicator = Convert.ToBoolean(objRow.Item("Use_Invoice_Indicator"))
                    End If

                    If (IsDBNull(objRow.Item("Vehicle_Indicator"))) Then
                        .VehicleIndicator = False
                    Else
                        .VehicleIndicator = Convert.ToBoolean(objRow.Item("Vehicle_Indicator"))
                    End If

                    If (IsDBNull(objRow.Item("Complete_Indicator"))) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
                    End If

                    .TaskID = Convert.ToString(objRow.Item("Task_ID")).Trim()

                    ' TimeStamp gets the same null handling as InvoiceDate, falling back to the
                    ' MinDate constant.
                    If (IsDBNull(objRow.Item("Time_Stamp"))) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(objRow.Item("Time_Stamp"))
                    End If

                    .Loading = False
                End With

                ' The invoice is added only after all its fields are set, so an exception partway
                ' through a row leaves that row out while earlier rows remain.
                Me.Add(objDetail)
            Next

            ds = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clearing first makes this a replacement; calling Load alone would append a second copy of
    ''' every row. If Load fails, the list may hold only part of the new rows.
    ''' </summary>
    Public Sub Refresh(strJobNumber As String, strCRNumber As String, strUserID As String)
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
#End Region


#Region "== SEARCHING =="
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose composite key matches key ignoring case, or -1
    ''' when none does. The prop argument is not used, so the search always runs on the composite
    ''' key. Fields are lower-cased but not trimmed here, which still matches items filled by Load
    ''' because Load trims them.
    ''' </summary>
    Protected Function FindCore(prop As PropertyDescriptor, key As Object) As Integer
        Dim intReturnValue As Integer

        Try
            Dim i As Integer

            For i = 0 To Me.Count - 1
                ' The parts are joined without separators, so different field splits can produce
                ' the same string: job J1 with CR 0CR7 and job J10 with CR CR7 both start j10cr7,
                ' and the first such item in list order wins.
                If Me.Item(i).JobNumber.ToLower() & Me.Item(i).CRNumber.ToLower() & Me.Item(i).UserID.ToLower() & Me.Item(i).SequenceNumber.ToString().ToLower() = CStr(key).ToLower() Then
                    Return i
                End If
            Next

            intReturnValue = -1
        Catch ex As Exception
            Throw ex
        End Try

        Return intReturnValue
    End Function
#End Region


#Region "== GET =="
    ''' <summary>
    ''' Searches with the same case-insensitive composite key as FindCore but returns a new Invoice
    ''' filled field by field from the match, so changes to the result do not touch the list. When
    ''' nothing matches, the result is a blank Invoice from the parameterless constructor, never
    ''' Nothing.
    ''' </summary>
    Public Function GetItem(key As Object) As Invoice
        Dim objItem As New Invoice()

        Try
            Dim item As Invoice

            For Each item In Me
                ' Nothing entries are skipped instead of raising an exception on the property
                ' access.
                If item IsNot Nothing Then
                    If item.JobNumber.ToLower() & item.CRNumber.ToLower() & item.UserID.ToLower() & item.SequenceNumber.ToString().ToLower() = CStr(key).ToLower() Then
                        ' Identifier fields are trimmed on copy; Key and Loading are not among the
                        ' copied properties.
                        objItem.JobNumber = item.JobNumber.Trim()
                        objItem.CRNumber = item.CRNumber.Trim()
                        objItem.UserID = item.UserID.Trim()
                        objItem.SequenceNumber = item.SequenceNumber
                        objItem.InvoiceNumber = item.InvoiceNumber
                        objItem.InvoiceDate = item.InvoiceDate
                        objItem.InvoiceDateText = item.InvoiceDateText
                        objItem.AdValoremRateIndicator = item.AdValoremRateIndicator
                        objItem.SupplierImporterRelationshipOtherThanOrdinary = item.SupplierImporterRelationshipOtherThanOrdinary
                        objItem.SupplierManufacturerShortCode = item.SupplierManufacturerShortCode
                        objItem.SupplierManufacturerCode = item.SupplierManufacturerCode
                        objItem.SupplierManufacturerName1 = item.SupplierManufacturerName1
                        objItem.SupplierManufacturerName2 = item.SupplierManufacturerName2
                        objItem.SupplierManufacturerName3 = item.SupplierManufacturerName3
                        objItem.UnitPriceTermType = item.UnitPriceTermType
                        objItem.TotalInvoiceAmount = item.TotalInvoiceAmount
                        objItem.TotalInvoiceCurrencyCode = item.TotalInvoiceCurrencyCode
                        objItem.TotalInvoiceExchangeRate = item.TotalInvoiceExchangeRate
                        objItem.OptionalItemChargeAmount = item.OptionalItemChargeAmount
                        objItem.OptionalItemChargeCurrencyCode = item.OptionalItemChargeCurrencyCode
                        objItem.OptionalItemChargeExchangeRate = item.OptionalItemChargeExchangeRate
                        objItem.FreightChargeAmount = item.FreightChargeAmount
                        objItem.FreightChargeCurrencyCode = item.FreightChargeCurrencyCode
                        objItem.FreightChargeExchangeRate = item.FreightChargeExchangeRate
                        objItem.FreightChargePercent = item.FreightChargePercent
                        objItem.InsuranceChargeAmount = item.InsuranceChargeAmount
                        objItem.InsuranceChargeCurrencyCode = item.InsuranceChargeCurrencyCode
                        objItem.InsuranceChargeExchangeRate = item.InsuranceChargeExchangeRate
                        objItem.InsuranceChargePercent = item.InsuranceChargePercent
                        objItem.OtherTaxableChargeAmount = item.OtherTaxableChargeAmount
                        objItem.OtherTaxableChargeCurrencyCode = item.OtherTaxableChargeCurrencyCode
                        objItem.OtherTaxableChargeExchangeRate = item.OtherTaxableChargeExchangeRate
                        objItem.OtherTaxableChargePercent = item.OtherTaxableChargePercent
                        objItem.OtherTaxableCommissionChargeAmount = item.OtherTaxableCommissionChargeAmount
                        objItem.OtherTaxableCommissionChargeCurrencyCode = item.OtherTaxableCommissionChargeCurrencyCode
                        objItem.OtherTaxableCommissionChargeExchangeRate = item.OtherTaxableCommissionChargeExchangeRate
                        objItem.OtherTaxableCommissionChargePercent = item.OtherTaxableCommissionChargePercent
                        objItem.OtherTaxableDiscountChargeAmount = item.OtherTaxableDiscountChargeAmount
                        objItem.OtherTaxableDiscountChargeCurrencyCode = item.OtherTaxableDiscountChargeCurrencyCode
                        objItem.OtherTaxableDiscountChargeExchangeRate = item.OtherTaxableDiscountChargeExchangeRate
                        objItem.OtherTaxableDiscountChargePercent = item.OtherTaxableDiscountChargePercent
                        objItem.OtherTaxableOthersChargeAmount = item.OtherTaxableOthersChargeAmount
                        objItem.OtherTaxableOthersChargeCurrencyCode = item.OtherTaxableOthersChargeCurrencyCode
                        objItem.OtherTaxableOthersChargeExchangeRate = item.OtherTaxableOthersChargeExchangeRate
                        objItem.OtherTaxableOthersChargePercent = item.OtherTaxableOthersChargePercent
                        objItem.FOBAmount = item.FOBAmount
                        objItem.CAndFAmount = item.CAndFAmount
                        objItem.CIFAmount = item.CIFAmount
                        objItem.CustomValue = item.CustomValue
                        objItem.UseInvoiceIndicator = item.UseInvoiceIndicator
                        objItem.VehicleIndicator = item.VehicleIndicator
                        objItem.CompleteIndicator = item.CompleteIndicator
                        objItem.TaskID = item.TaskID
                        objItem.TimeStamp = item.TimeStamp

                        ' Stops at the first match, so later items with an equal composite key are
                        ' ignored.
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return objItem
    End Function

    ''' <summary>
    ''' Builds a one-column string table with one row per list entry, in list order. Blank and
    ''' repeated invoice numbers are included, and an empty list gives the column with no rows.
    ''' </summary>
    Public Function GetInvoiceNumbers() As DataTable
        Dim objDT As New DataTable()

        Try
            Dim objColumn As New DataColumn()
            objColumn.DataType = Type.GetType("System.String")
            objColumn.ColumnName = "InvoiceNumber"

            objDT.Columns.Add(objColumn)

            Dim objRow As DataRow
            Dim objItem As Invoice

            For Each objItem In Me
                objRow = objDT.NewRow()
                objRow("InvoiceNumber") = objItem.InvoiceNumber

                objDT.Rows.Add(objRow)
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return objDT
    End Function

    ''' <summary>
    ''' Returns the FOBAmount of the first invoice whose trimmed number equals strInvoiceNumber
    ''' exactly, or 0. The argument itself is not trimmed and the comparison is case-sensitive, so "
    ''' INV1" or "inv1" does not match a stored "INV1".
    ''' </summary>
    Public Function GetFOBAmount(strInvoiceNumber As String) As Double
        Dim dblFOBAmount As Double = 0

        Try
            ' Len returns 0 for both Nothing and an empty string, so either returns 0 without
            ' scanning the list.
            If (Len(strInvoiceNumber) <> 0) Then
                Dim item As Invoice

                For Each item In Me
                    ' Entries with a blank invoice number are skipped, so they can never supply
                    ' the amount.
                    If (Len(item.InvoiceNumber.Trim()) <> 0) AndAlso (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                        dblFOBAmount = item.FOBAmount
                        Exit For
                    End If
                Next
            Else
                dblFOBAmount = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return dblFOBAmount
    End Function

    ''' <summary>
    ''' Invoices with a blank invoice number are never used as the source. The result is 0 when
    ''' no invoice has that number.
    ''' </summary>
    Public Function GetCAndFAmount(strInvoiceNumber As String) As Double
        Dim dblCAndFAmount As Double = 0

        Try
            Dim item As Invoice

            For Each item In Me
                ' The argument is compared untrimmed and case-sensitively against the trimmed
                ' stored number. There is no empty-argument guard, but a blank argument still
                ' yields 0 because blank stored numbers are skipped.
                If (Len(item.InvoiceNumber.Trim()) <> 0) AndAlso (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                    dblCAndFAmount = item.CAndFAmount
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return dblCAndFAmount
    End Function

    ''' <summary>
    ''' Invoices with a blank invoice number are never used as the source. The result is 0 when
    ''' no invoice has that number.
    ''' </summary>
    Public Function GetCIFAmount(strInvoiceNumber As String) As Double
        Dim dblCIFAmount As Double = 0

        Try
            Dim item As Invoice

            For Each item In Me
                ' Same matching rule as GetCAndFAmount: the first item in list order whose trimmed
                ' number equals the argument exactly supplies the value.
                If (Len(item.InvoiceNumber.Trim()) <> 0) AndAlso (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                    dblCIFAmount = item.CIFAmount
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return dblCIFAmount
    End Function

    ''' <summary>
    ''' Matches like GetCIFAmount but also skips Nothing entries. A blank or Nothing argument
    ''' returns 0 because blank stored numbers never qualify.
    ''' </summary>
    Public Function GetCustomValue(strInvoiceNumber As String) As Double
        Dim dblCustomValue As Double = 0

        Try
            Dim item As Invoice

            For Each item In Me
                If item IsNot Nothing Then
                    If (Len(item.InvoiceNumber.Trim()) <> 0) Then
                        If (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                            dblCustomValue = item.CustomValue
                            Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return dblCustomValue
    End Function

    ''' <summary>
    ''' Returns the OptionalItemChargeAmount of the first matching invoice, or 0. It uses the same
    ''' empty-argument guard and matching rule as GetFOBAmount.
    ''' </summary>
    Public Function GetOptionalItemCharge(strInvoiceNumber As String) As Double
        Dim dblOptionalItemCharge As Double = 0

        Try
            If (Len(strInvoiceNumber) <> 0) Then
                Dim item As Invoice

                For Each item In Me
                    If (Len(item.InvoiceNumber.Trim()) <> 0) AndAlso (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                        dblOptionalItemCharge = item.OptionalItemChargeAmount
                        Exit For
                    End If
                Next
            Else
                dblOptionalItemCharge = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return dblOptionalItemCharge
    End Function

    ''' <summary>
    ''' Returns an empty string rather than Nothing when the argument is blank or no invoice
    ''' matches, so the result can be compared without a null check.
    ''' </summary>
    Public Function GetOptionalItemChargeCurrencyCode(strInvoiceNumber As String) As String
        Dim strOptionalItemChargeCurrencyCode As String = ""

        Try
            If (Len(strInvoiceNumber) <> 0) Then
                Dim item As Invoice

                For Each item In Me
                    If (Len(item.InvoiceNumber.Trim()) <> 0) AndAlso (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                        strOptionalItemChargeCurrencyCode = item.OptionalItemChargeCurrencyCode
                        Exit For
                    End If
                Next
            Else
                strOptionalItemChargeCurrencyCode = ""
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return strOptionalItemChargeCurrencyCode
    End Function

    ''' <summary>
    ''' Returns the optional item charge exchange rate of the first matching invoice, or 0 when the
    ''' argument is blank or unmatched. A returned 0 cannot be told apart from a stored rate of 0.
    ''' </summary>
    Public Function GetOptionalItemChargeExchangeRate(strInvoiceNumber As String) As Double
        Dim dblOptionalItemChargeExchangeRate As Double = 0

        Try
            If (Len(strInvoiceNumber) <> 0) Then
                Dim item As Invoice

                For Each item In Me
                    If (Len(item.InvoiceNumber.Trim()) <> 0) AndAlso (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                        dblOptionalItemChargeExchangeRate = item.OptionalItemChargeExchangeRate
                        Exit For
                    End If
                Next
            Else
                dblOptionalItemChargeExchangeRate = 0
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return dblOptionalItemChargeExchangeRate
    End Function

    ''' <summary>
    ''' Unlike GetItem, a match returns the stored instance itself, so changes made through the
    ''' result change the list entry. Without a match, a new blank Invoice is returned, never
    ''' Nothing.
    ''' </summary>
    Public Function GetByInvoiceNumber(strInvoiceNumber As String) As Invoice
        Dim objItem As New Invoice()

        Try
            Dim item As Invoice

            For Each item In Me
                If item IsNot Nothing Then
                    ' Blank invoice numbers are not skipped here, and the VB string comparison
                    ' treats Nothing as empty. An empty or Nothing argument therefore returns the
                    ' first invoice whose number is blank.
                    If (item.InvoiceNumber.Trim() = strInvoiceNumber) Then
                        objItem = item
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return objItem
    End Function
#End Region


End Class
