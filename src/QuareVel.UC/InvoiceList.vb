' Holds the invoices for one job number, CR number and user ID as a bindable list. The constructor
' or Refresh calls Load, which asks InvoiceDC for a DataSet and turns each row of its first table
' into an Invoice. Lookups use a composite key made of job number, CR number, user ID and sequence
' number, compared without regard to case. FindCore answers BindingList.Find once
' SupportsSearchingCore allows searching, while GetItem returns a separate copy of the match
' rather than the stored element. Refresh clears the list before reloading, so old and new rows
' are never mixed.
Imports System.ComponentModel

''' <summary>
''' As a BindingList, each Add and Clear below raises ListChanged, so bound controls follow loads
''' and refreshes as they happen.
''' </summary>
Public Class InvoiceList
    Inherits BindingList(Of Invoice)

    ''' <summary>
    ''' With blnLoad False the list starts empty and the three arguments are ignored; a later
    ''' Refresh with the same values fills it.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad = True Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    ''' <summary>
    ''' Appends one Invoice per row of the first table returned by LoadRecords without clearing the
    ''' list first, which is why Refresh clears before calling it; on an already filled list it
    ''' would add the rows a second time.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            ' The data component is reached through the IInvoice interface, and LoadRecords is the
            ' only member used from it.
            Dim objRDC As QuareVel.Shared.Interfaces.IInvoice = New QuareVel.DC.InvoiceDC()
            Dim objDS As DataSet = objRDC.LoadRecords(strJobNumber, strCRNumber, strUserID)

            objRDC = Nothing

            Dim objRow As DataRow
            Dim objInvoice As Invoice

            ' Only Tables(0) is read: a DataSet with no table throws here, and an empty table
            ' leaves the list as it was.
            For Each objRow In objDS.Tables(0).Rows
                ' The key is the trimmed job number, CR number and user ID followed by the
                ' sequence number, with no separators. For Job_Number "J001 ", CR_Number "CR1",
                ' User_ID "U7" and Sequence_Number 3 it gives "J001CR1U73". FindCore and GetItem
                ' rebuild the same string from the properties to match a caller's key.
                Dim key As String = System.Convert.ToString(objRow("Job_Number")).Trim & System.Convert.ToString(objRow("CR_Number")).Trim + System.Convert.ToString(objRow("User_ID")).Trim & System.Convert.ToInt32(objRow("Sequence_Number")).ToString

                objInvoice = New Invoice(key)
                With objInvoice
                    ' Loading stays True for all the assignments below and is cleared after the
                    ' last one, just before the invoice is added to the list.
                    .Loading = True

                    .Key = System.Convert.ToString(objRow("Job_Number")).Trim + System.Convert.ToString(objRow("CR_Number")).Trim + System.Convert.ToString(objRow("User_ID")).Trim + System.Convert.ToInt32(objRow("Sequence_Number")).ToString
                    .JobNumber = System.Convert.ToString(objRow("Job_Number")).Trim
                    .CRNumber = System.Convert.ToString(objRow("CR_Number")).Trim
                    .UserID = System.Convert.ToString(objRow("User_ID")).Trim
                    .SequenceNumber = System.Convert.ToInt32(objRow("Sequence_Number"))
                    .InvoiceNumber = System.Convert.ToString(objRow("Invoice_Number")).Trim
                    ' A null Invoice_Date becomes the shared minimum date instead of failing in
                    ' Convert.ToDateTime; Time_Stamp further down is handled the same way.
                    If IsDBNull(objRow("Invoice_Date")) Then
                        .InvoiceDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .InvoiceDate = System.Convert.ToDateTime(objRow("Invoice_Date"))
                    End If
                    ' Text columns need no null check, because Convert.ToString turns DBNull into
                    ' an empty string and Trim leaves it empty.
                    .InvoiceDateText = System.Convert.ToString(objRow("Invoice_Date_Text")).Trim
                    ' A null indicator reads as False; Use_Invoice_Indicator, Vehicle_Indicator
                    ' and Complete_Indicator below follow the same pattern.
                    If IsDBNull(objRow("Ad_Valorem_Rate_Indicator")) Then
                        .AdValoremRateIndicator = False
                    Else
                        .AdValoremRateIndicator = System.Convert.ToBoolean(objRow("Ad_Valorem_Rate_Indicator"))
                    End If
                    ' This flag and every numeric column are converted without a DBNull check, so
                    ' a null in any of them makes the conversion throw InvalidCastException and
                    ' stops the load at that row.
                    .SupplierImporterRelationshipOtherThanOrdinary = System.Convert.ToBoolean(objRow("Supplier_Importer_Relationship_Other_Than_Ordinary"))
                    .SupplierManufacturerShortCode = System.Convert.ToString(objRow("Supplier_Manufacturer_Short_Code")).Trim
                    .SupplierManufacturerCode = System.Convert.ToString(objRow("Supplier_Manufacturer_Code")).Trim
                    .SupplierManufacturerName1 = System.Convert.ToString(objRow("Supplier_Manufacturer_Name_1")).Trim
                    .SupplierManufacturerName2 = System.Convert.ToString(objRow("Supplier_Manufacturer_Name_2")).Trim
                    .SupplierManufacturerName3 = System.Convert.ToString(objRow("Supplier_Manufacturer_Name_3")).Trim
                    .UnitPriceTermType = System.Convert.ToString(objRow("Unit_Price_Term_Type")).Trim
                    ' Amounts, exchange rates and percents are stored as Double exactly as read,
                    ' with no rounding; only the string columns are trimmed.
                    .TotalInvoiceAmount = System.Convert.ToDouble(objRow("Total_Invoice_Amount"))
                    .TotalInvoiceCurrencyCode = System.Convert.ToString(objRow("Total_Invoice_Currency_Code")).Trim
                    .TotalInvoiceExchangeRate = System.Convert.ToDouble(objRow("Total_Invoice_Exchange_Rate"))
                    .OptionalItemChargeAmount = System.Convert.ToDouble(objRow("Optional_Item_Charge_Amount"))
                    .OptionalItemChargeCurrencyCode = System.Convert.ToString(objRow("Optional_item_Charge_Currency_Code")).Trim
                    .OptionalItemChargeExchangeRate = System.Convert.ToDouble(objRow("Optional_Item_Charge_Exchange_Rate"))
                    .FreightChargeAmount = System.Convert.ToDouble(objRow("Freight_Charge_Amount"))
                    .FreightChargeCurrencyCode = System.Convert.ToString(objRow("Freight_Charge_Currency_Code")).Trim
                    .FreightChargeExchangeRate = System.Convert.ToDouble(objRow("Freight_Charge_Exchange_Rate"))
                    .FreightChargePercent = System.Convert.ToDouble(objRow("Freight_Charge_Percent"))
                    .InsuranceChargeAmount = System.Convert.ToDouble(objRow("Insurance_Charge_Amount"))
                    .InsuranceChargeCurrencyCode = System.Convert.ToString(objRow("Insurance_Charge_Currency_Code")).Trim
                    .InsuranceChargeExchangeRate = System.Convert.ToDouble(objRow("Insurance_Charge_Exchange_Rate"))
                    .InsuranceChargePercent = System.Convert.ToDouble(objRow("Insurance_Charge_Percent"))
                    .OtherTaxableChargeAmount = System.Convert.ToDouble(objRow("Other_Taxable_Charge_Amount"))
                    .OtherTaxableChargeCurrencyCode = System.Convert.ToString(objRow("Other_Taxable_Charge_Currency_Code")).Trim
                    .OtherTaxableChargeExchangeRate = System.Convert.ToDouble(objRow("Other_Taxable_Charge_Exchange_Rate"))
                    .OtherTaxableChargePercent = System.Convert.ToDouble(objRow("Other_Taxable_Charge_Percent"))
                    .OtherTaxableCommissionChargeAmount = System.Convert.ToDouble(objRow("Other_Taxable_Commission_Charge_Amount"))
                    .OtherTaxableCommissionChargeCurrencyCode = System.Convert.ToString(objRow("Other_Taxable_Commission_Charge_Currency_Code")).Trim
                    .OtherTaxableCommissionChargeExchangeRate = System.Convert.ToDouble(objRow("Other_Taxable_Commission_Charge_Exchange_Rate"))
                    .OtherTaxableCommissionChargePercent = System.Convert.ToDouble(objRow("Other_Taxable_Commission_Charge_Percent"))
                    .OtherTaxableDiscountChargeAmount = System.Convert.ToDouble(objRow("Other_Taxable_Discount_Charge_Amount"))
                    .OtherTaxableDiscountChargeCurrencyCode = System.Convert.ToString(objRow("Other_Taxable_Discount_Charge_Currency_Code")).Trim
                    .OtherTaxableDiscountChargeExchangeRate = System.Convert.ToDouble(objRow("Other_Taxable_Discount_Charge_Exchange_Rate"))
                    .OtherTaxableDiscountChargePercent = System.Convert.ToDouble(objRow("Other_Taxable_Discount_Charge_Percent"))
                    .OtherTaxableOthersChargeAmount = System.Convert.ToDouble(objRow("Other_Taxable_Others_Charge_Amount"))
                    .OtherTaxableOthersChargeCurrencyCode = System.Convert.ToString(objRow("Other_Taxable_Others_Charge_Currency_Code")).Trim
                    .OtherTaxableOthersChargeExchangeRate = System.Convert.ToDouble(objRow("Other_Taxable_Others_Charge_Exchange_Rate"))
                    .OtherTaxableOthersChargePercent = System.Convert.ToDouble(objRow("Other_Taxable_Others_Charge_Percent"))
                    .FOBAmount = System.Convert.ToDouble(objRow("FOB_Amount"))
                    .CAndFAmount = System.Convert.ToDouble(objRow("CAndF_Amount"))
                    .CIFAmount = System.Convert.ToDouble(objRow("CIF_Amount"))
                    .CustomValue = System.Convert.ToDouble(objRow("Custom_Value"))
                    If IsDBNull(objRow("Use_Invoice_Indicator")) Then
                        .UseInvoiceIndicator = False
                    Else
                        .UseInvoiceIndicator = System.Convert.ToBoolean(objRow("Use_Invoice_Indicator"))
                    End If
                    If IsDBNull(objRow("Vehicle_Indicator")) Then
                        .VehicleIndicator = False
                    Else
                        .VehicleIndicator = System.Convert.ToBoolean(objRow("Vehicle_Indicator"))
                    End If
                    If IsDBNull(objRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = System.Convert.ToBoolean(objRow("Complete_Indicator"))
                    End If
                    .TaskID = System.Convert.ToString(objRow("Task_ID")).Trim
                    If IsDBNull(objRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = System.Convert.ToDateTime(objRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Each invoice is added as soon as it is built, so if a later row throws, the rows
                ' before it stay in the list.
                Me.Add(objInvoice)
            Next
            objDS = Nothing
        Catch ex As System.Exception
            ' The exception reaches the caller with its type unchanged, and nothing here removes
            ' the rows already added.
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clearing first stops Load from appending to the previous contents; if Load then fails,
        ' the list holds only the rows read before the failure.
        Me.Clear()

        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Returning True lets BindingList.Find, and components that search through it, reach the list,
    ''' and each such search is routed to FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The prop argument is ignored, so every search compares the composite key built as in Load,
    ''' lowercased, with the lowercased key; "j001cr1u73" finds the invoice keyed "J001CR1U73". The
    ''' key must be a String: any other type makes CType throw, and Nothing makes ToLower throw. The
    ''' result is the index of the first match, or -1 when no element matches.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            For i As Integer = 0 To Me.Count - 1
                If (Me.Items(i).JobNumber.ToLower & Me.Items(i).CRNumber.ToLower & Me.Items(i).UserID.ToLower & Me.Items(i).SequenceNumber.ToString.ToLower) = CType(key, System.String).ToLower Then
                    Return i
                End If
            Next

            ' Not found.
            Return -1
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Matches the same way as FindCore but returns a new Invoice filled from the first matching
    ''' element, so changes to the result do not reach the list. With no match it returns the blank
    ''' Invoice from the parameterless constructor, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Invoice
        Dim objItem As New Invoice
        For Each item As Invoice In Me
            If (item.JobNumber.ToLower & item.CRNumber.ToLower & item.UserID.ToLower & item.SequenceNumber.ToString.ToLower) = CType(key, System.String).ToLower Then
                ' Every property set in Load is copied here except Key and Loading, so the copy is
                ' not keyed the way the list's own elements are.
                With objItem
                    .JobNumber = item.JobNumber.Trim
                    .CRNumber = item.CRNumber.Trim
                    .UserID = item.UserID.Trim
                    .SequenceNumber = item.SequenceNumber
                    .InvoiceNumber = item.InvoiceNumber
                    .InvoiceDate = item.InvoiceDate
                    .InvoiceDateText = item.InvoiceDateText
                    .AdValoremRateIndicator = item.AdValoremRateIndicator
                    .SupplierImporterRelationshipOtherThanOrdinary = item.SupplierImporterRelationshipOtherThanOrdinary
                    .SupplierManufacturerShortCode = item.SupplierManufacturerShortCode
                    .SupplierManufacturerCode = item.SupplierManufacturerCode
                    .SupplierManufacturerName1 = item.SupplierManufacturerName1
                    .SupplierManufacturerName2 = item.SupplierManufacturerName2
                    .SupplierManufacturerName3 = item.SupplierManufacturerName3
                    .UnitPriceTermType = item.UnitPriceTermType
                    .TotalInvoiceAmount = item.TotalInvoiceAmount
                    .TotalInvoiceCurrencyCode = item.TotalInvoiceCurrencyCode
                    .TotalInvoiceExchangeRate = item.TotalInvoiceExchangeRate
                    .OptionalItemChargeAmount = item.OptionalItemChargeAmount
                    .OptionalItemChargeCurrencyCode = item.OptionalItemChargeCurrencyCode
                    .OptionalItemChargeExchangeRate = item.OptionalItemChargeExchangeRate
                    .FreightChargeAmount = item.FreightChargeAmount
                    .FreightChargeCurrencyCode = item.FreightChargeCurrencyCode
                    .FreightChargeExchangeRate = item.FreightChargeExchangeRate
                    .FreightChargePercent = item.FreightChargePercent
                    .InsuranceChargeAmount = item.InsuranceChargeAmount
                    .InsuranceChargeCurrencyCode = item.InsuranceChargeCurrencyCode
                    .InsuranceChargeExchangeRate = item.InsuranceChargeExchangeRate
                    .InsuranceChargePercent = item.InsuranceChargePercent
                    .OtherTaxableChargeAmount = item.OtherTaxableChargeAmount
                    .OtherTaxableChargeCurrencyCode = item.OtherTaxableChargeCurrencyCode
                    .OtherTaxableChargeExchangeRate = item.OtherTaxableChargeExchangeRate
                    .OtherTaxableChargePercent = item.OtherTaxableChargePercent
                    .OtherTaxableCommissionChargeAmount = item.OtherTaxableCommissionChargeAmount
                    .OtherTaxableCommissionChargeCurrencyCode = item.OtherTaxableCommissionChargeCurrencyCode
                    .OtherTaxableCommissionChargeExchangeRate = item.OtherTaxableCommissionChargeExchangeRate
                    .OtherTaxableCommissionChargePercent = item.OtherTaxableCommissionChargePercent
                    .OtherTaxableDiscountChargeAmount = item.OtherTaxableDiscountChargeAmount
                    .OtherTaxableDiscountChargeCurrencyCode = item.OtherTaxableDiscountChargeCurrencyCode
                    .OtherTaxableDiscountChargeExchangeRate = item.OtherTaxableDiscountChargeExchangeRate
                    .OtherTaxableDiscountChargePercent = item.OtherTaxableDiscountChargePercent
                    .OtherTaxableOthersChargeAmount = item.OtherTaxableOthersChargeAmount
                    .OtherTaxableOthersChargeCurrencyCode = item.OtherTaxableOthersChargeCurrencyCode
                    .OtherTaxableOthersChargeExchangeRate = item.OtherTaxableOthersChargeExchangeRate
                    .OtherTaxableOthersChargePercent = item.OtherTaxableOthersChargePercent
                    .FOBAmount = item.FOBAmount
                    .CAndFAmount = item.CAndFAmount
                    .CIFAmount = item.CIFAmount
                    .CustomValue = item.CustomValue
                    .UseInvoiceIndicator = item.UseInvoiceIndicator
                    .VehicleIndicator = item.VehicleIndicator
                    .CompleteIndicator = item.CompleteIndicator
                    .TaskID = item.TaskID
                    .TimeStamp = item.TimeStamp
                End With
                ' Stopping at the first match gives the same element FindCore would find when two
                ' elements share a key.
                Exit For
            End If
        Next
        Return objItem
    End Function
End Class
