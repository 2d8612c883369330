Imports System.Windows.Forms
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.PublicConstants

Imports CalnoRix.Utilities
Imports QuareVel.Shared.Utilities

Imports TradEConnectDC

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject

    ''' <summary>
    ''' Saves one invoice as a new row in TTEC_TED_INVOICE within the caller's transaction. Database
    ''' errors are logged and passed back to the caller, which shows them and rolls back; any other
    ''' error is passed back to the caller.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sInvoice As structInvoice) Implements IInvoice.Save
        'Saves a row of data in structure to table TTEC_TED_INVOICE.

        Dim cmdSave As New SqlClient.SqlCommand

        ' All fields are copied into the instance before the Try. The object therefore holds the
        ' last invoice passed in, even when the insert fails.
        Me.JobNumber = sInvoice.JobNumber
        Me.CRNumber = sInvoice.CRNumber
        Me.UserID = sInvoice.UserID
        Me.SequenceNumber = sInvoice.SequenceNumber
        Me.InvoiceNumber = sInvoice.InvoiceNumber
        Me.InvoiceDate = sInvoice.InvoiceDate
        Me.InvoiceDateText = sInvoice.InvoiceDateText
        Me.AdValoremRateIndicator = sInvoice.AdValoremRateIndicator
        Me.SupplierImporterRelationshipOtherThanOrdinary = sInvoice.SupplierImporterRelationshipOtherThanOrdinary
        Me.SupplierManufacturerShortCode = sInvoice.SupplierManufacturerShortCode
        Me.SupplierManufacturerCode = sInvoice.SupplierManufacturerCode
        Me.SupplierManufacturerName1 = sInvoice.SupplierManufacturerName1
        Me.SupplierManufacturerName2 = sInvoice.SupplierManufacturerName2
        Me.SupplierManufacturerName3 = sInvoice.SupplierManufacturerName3
        Me.UnitPriceTermType = sInvoice.UnitPriceTermType
        Me.TotalInvoiceAmount = sInvoice.TotalInvoiceAmount
        Me.TotalInvoiceCurrencyCode = sInvoice.TotalInvoiceCurrencyCode
        Me.TotalInvoiceExchangeRate = sInvoice.TotalInvoiceExchangeRate
        Me.OptionalItemChargeAmount = sInvoice.OptionalItemChargeAmount
        Me.OptionalItemChargeCurrencyCode = sInvoice.OptionalItemChargeCurrencyCode
        Me.OptionalItemChargeExchangeRate = sInvoice.OptionalItemChargeExchangeRate
        Me.FreightChargeAmount = sInvoice.FreightChargeAmount
        Me.FreightChargeCurrencyCode = sInvoice.FreightChargeCurrencyCode
        Me.FreightChargeExchangeRate = sInvoice.FreightChargeExchangeRate
        Me.FreightChargePercent = sInvoice.FreightChargePercent
        Me.InsuranceChargeAmount = sInvoice.InsuranceChargeAmount
        Me.InsuranceChargeCurrencyCode = sInvoice.InsuranceChargeCurrencyCode
        Me.InsuranceChargeExchangeRate = sInvoice.InsuranceChargeExchangeRate
        Me.InsuranceChargePercent = sInvoice.InsuranceChargePercent
        Me.OtherTaxableChargeAmount = sInvoice.OtherTaxableChargeAmount
        Me.OtherTaxableChargeCurrencyCode = sInvoice.OtherTaxableChargeCurrencyCode
        Me.OtherTaxableChargeExchangeRate = sInvoice.OtherTaxableChargeExchangeRate
        Me.OtherTaxableChargePercent = sInvoice.OtherTaxableChargePercent
        Me.OtherTaxableCommissionChargeAmount = sInvoice.OtherTaxableCommissionChargeAmount
        Me.OtherTaxableCommissionChargeCurrencyCode = sInvoice.OtherTaxableCommissionChargeCurrencyCode
        Me.OtherTaxableCommissionChargeExchangeRate = sInvoice.OtherTaxableCommissionChargeExchangeRate
        Me.OtherTaxableCommissionChargePercent = sInvoice.OtherTaxableCommissionChargePercent
        Me.OtherTaxableDiscountChargeAmount = sInvoice.OtherTaxableDiscountChargeAmount
        Me.OtherTaxableDiscountChargeCurrencyCode = sInvoice.OtherTaxableDiscountChargeCurrencyCode
        Me.OtherTaxableDiscountChargeExchangeRate = sInvoice.OtherTaxableDiscountChargeExchangeRate
        Me.OtherTaxableDiscountChargePercent = sInvoice.OtherTaxableDiscountChargePercent
        Me.OtherTaxableOthersChargeAmount = sInvoice.OtherTaxableOthersChargeAmount
        Me.OtherTaxableOthersChargeCurrencyCode = sInvoice.OtherTaxableOthersChargeCurrencyCode
        Me.OtherTaxableOthersChargeExchangeRate = sInvoice.OtherTaxableOthersChargeExchangeRate
        Me.OtherTaxableOthersChargePercent = sInvoice.OtherTaxableOthersChargePercent
        Me.FOBAmount = sInvoice.FOBAmount
        Me.CAndFAmount = sInvoice.CAndFAmount
        Me.CIFAmount = sInvoice.CIFAmount
        Me.CustomValue = sInvoice.CustomValue
        Me.UseInvoiceIndicator = sInvoice.UseInvoiceIndicator
        Me.VehicleIndicator = sInvoice.VehicleIndicator
        Me.CompleteIndicator = sInvoice.CompleteIndicator
        Me.TaskID = sInvoice.TaskID
        Me.TimeStamp = sInvoice.TimeStamp

        Try
            With cmdSave
                ' The command borrows the caller's connection and transaction. Save never opens,
                ' commits, rolls back or closes anything, so tr must be open and its owner decides
                ' whether the row is kept. A tr of Nothing fails here and is passed back through
                ' the general Exception branch.
                .Connection = tr.Connection
                .Transaction = tr
                ' The column list and the VALUES list must stay in the same order, because each
                ' column takes the value at the same position. A column added to one list needs
                ' its twin in the other list and a matching AddWithValue call.
                .CommandText = "INSERT INTO TTEC_TED_INVOICE ( " & _
                               "Job_Number, CR_Number, User_ID, Sequence_Number, Invoice_Number, Invoice_Date, " & _
                               "Invoice_Date_Text, Ad_Valorem_Rate_Indicator, " & _
                               "Supplier_Importer_Relationship_Other_Than_Ordinary, Supplier_Manufacturer_Short_Code, " & _
                               "Supplier_Manufacturer_Code, Supplier_Manufacturer_Name_1, " & _
                               "Supplier_Manufacturer_Name_2, Supplier_Manufacturer_Name_3, Unit_Price_Term_Type, " & _
                               "Total_Invoice_Amount, Total_Invoice_Currency_Code, Total_Invoice_Exchange_Rate, " & _
                               "Freight_Charge_Amount, Freight_Charge_Currency_Code, " & _
                               "Freight_Charge_Exchange_Rate, Freight_Charge_Percent, " & _
                               "Insurance_Charge_Amount, Insurance_Charge_Currency_Code, " & _
                               "Insurance_Charge_Exchange_Rate, Insurance_Charge_Percent, " & _
                               "Other_Taxable_Charge_Amount, Other_Taxable_Charge_Currency_Code, " & _
                               "Other_Taxable_Charge_Exchange_Rate, Other_Taxable_Charge_Percent, " & _
                               "Other_Taxable_Commission_Charge_Amount, " & _
                               "Other_Taxable_Commission_Charge_Currency_Code, " & _
                               "Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                               "Other_Taxable_Commission_Charge_Percent, " & _
                               "Other_Taxable_Discount_Charge_Amount, " & _
                               "Other_Taxable_Discount_Charge_Currency_Code, " & _
                               "Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                               "Other_Taxable_Discount_Charge_Percent, " & _
                               "Other_Taxable_Others_Charge_Amount, Other_Taxable_Others_Charge_Currency_Code, " & _
                               "Other_Taxable_Others_Charge_Exchange_Rate, " & _
                               "Other_Taxable_Others_Charge_Percent, Optional_Item_Charge_Amount, " & _
                               "Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, " & _
                               "FOB_Amount, CAndF_Amount, CIF_Amount, Custom_Value, " & _
                               "Use_Invoice_Indicator, Vehicle_Indicator, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( " & _
                               "@Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Invoice_Number, @Invoice_Date, " & _
                               "@Invoice_Date_Text, @Ad_Valorem_Rate_Indicator, " & _
                               "@Supplier_Importer_Relationship_Other_Than_Ordinary, @Supplier_Manufacturer_Short_Code, " & _
                               "@Supplier_Manufacturer_Code, @Supplier_Manufacturer_Name_1, " & _
                               "@Supplier_Manufacturer_Name_2, @Supplier_Manufacturer_Name_3, " & _
                               "@Unit_Price_Term_Type, @Total_Invoice_Amount, " & _
                               "@Total_Invoice_Currency_Code, @Total_Invoice_Exchange_Rate, " & _
                               "@Freight_Charge_Amount, @Freight_Charge_Currency_Code, " & _
                               "@Freight_Charge_Exchange_Rate, @Freight_Charge_Percent, " & _
                               "@Insurance_Charge_Amount, @Insurance_Charge_Currency_Code, " & _
                               "@Insurance_Charge_Exchange_Rate, @Insurance_Charge_Percent, " & _
                               "@Other_Taxable_Charge_Amount, @Other_Taxable_Charge_Currency_Code, " & _
                               "@Other_Taxable_Charge_Exchange_Rate, @Other_Taxable_Charge_Percent, " & _
                               "@Other_Taxable_Commission_Charge_Amount, " & _
                               "@Other_Taxable_Commission_Charge_Currency_Code, " & _
                               "@Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                               "@Other_Taxable_Commission_Charge_Percent, " & _
                               "@Other_Taxable_Discount_Charge_Amount, " & _
                               "@Other_Taxable_Discount_Charge_Currency_Code, " & _
                               "@Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                               "@Other_Taxable_Discount_Charge_Percent, " & _
                               "@Other_Taxable_Others_Charge_Amount, @Other_Taxable_Others_Charge_Currency_Code, " & _
                               "@Other_Taxable_Others_Charge_Exchange_Rate, " & _
                               "@Other_Taxable_Others_Charge_Percent, @Optional_Item_Charge_Amount, " & _
                               "@Optional_Item_Charge_Currency_Code, @Optional_Item_Charge_Exchange_Rate, " & _
                               "@FOB_Amount, @CAndF_Amount, @CIF_Amount, @Custom_Value, " & _
                               "@Use_Invoice_Indicator, @Vehicle_Indicator, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                ' Parameters are matched to the SQL text by name, so the order of these calls does
                ' not matter. AddWithValue infers the SQL type from the .NET value. A string
                ' property left as Nothing is sent as an unsupplied parameter, and SQL Server then
                ' rejects the insert. That error lands in the SqlException branch below.
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Invoice_Number", Me.InvoiceNumber)
                ' MinDate is the "no date" marker. It is stored as NULL, so a missing invoice date
                ' is never written as a real date.
                If Me.InvoiceDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Invoice_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Invoice_Date", Me.InvoiceDate)
                End If
                ' A missing date text is stored as an empty string, not NULL, unlike the date
                ' itself.
                If Me.InvoiceDateText Is Nothing Then
                    .Parameters.AddWithValue("@Invoice_Date_Text", "")
                Else
                    .Parameters.AddWithValue("@Invoice_Date_Text", Me.InvoiceDateText)
                End If
                ' Boolean flags are sent as the integers 1 and 0, so the parameter type is Int
                ' rather than Boolean. The same pattern is used for every indicator below.
                If Me.AdValoremRateIndicator = True Then
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 0)
                End If
                If Me.SupplierImporterRelationshipOtherThanOrdinary = True Then
                    .Parameters.AddWithValue("@Supplier_Importer_Relationship_Other_Than_Ordinary", 1)
                Else
                    .Parameters.AddWithValue("@Supplier_Importer_Relationship_Other_Than_Ordinary", 0)
                End If
                .Parameters.AddWithValue("@Supplier_Manufacturer_Short_Code", Me.SupplierManufacturerShortCode)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Name_1", Me.SupplierManufacturerName1)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Name_2", Me.SupplierManufacturerName2)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Name_3", Me.SupplierManufacturerName3)
                .Parameters.AddWithValue("@Unit_Price_Term_Type", Me.UnitPriceTermType)
                .Parameters.AddWithValue("@Total_Invoice_Amount", Me.TotalInvoiceAmount)
                .Parameters.AddWithValue("@Total_Invoice_Currency_Code", Me.TotalInvoiceCurrencyCode)
                .Parameters.AddWithValue("@Total_Invoice_Exchange_Rate", Me.TotalInvoiceExchangeRate)
                .Parameters.AddWithValue("@Freight_Charge_Amount", Me.FreightChargeAmount)
                .Parameters.AddWithValue("@Freight_Charge_Currency_Code", Me.FreightChargeCurrencyCode)
                .Parameters.AddWithValue("@Freight_Charge_Exchange_Rate", Me.FreightChargeExchangeRate)
                .Parameters.AddWithValue("@Freight_Charge_Percent", Me.FreightChargePercent)
                .Parameters.AddWithValue("@Insurance_Charge_Amount", Me.InsuranceChargeAmount)
                .Parameters.AddWithValue("@Insurance_Charge_Currency_Code", Me.InsuranceChargeCurrencyCode)
                .Parameters.AddWithValue("@Insurance_Charge_Exchange_Rate", Me.InsuranceChargeExchangeRate)
                .Parameters.AddWithValue("@Insurance_Charge_Percent", Me.InsuranceChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Amount", Me.OtherTaxableChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Currency_Code", Me.OtherTaxableChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Exchange_Rate", Me.OtherTaxableChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Percent", Me.OtherTaxableChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Amount", Me.OtherTaxableCommissionChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Currency_Code", Me.OtherTaxableCommissionChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Exchange_Rate", Me.OtherTaxableCommissionChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Percent", Me.OtherTaxableCommissionChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Amount", Me.OtherTaxableDiscountChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Currency_Code", Me.OtherTaxableDiscountChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Exchange_Rate", Me.OtherTaxableDiscountChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Percent", Me.OtherTaxableDiscountChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Amount", Me.OtherTaxableOthersChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Currency_Code", Me.OtherTaxableOthersChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Exchange_Rate", Me.OtherTaxableOthersChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Percent", Me.OtherTaxableOthersChargePercent)
                .Parameters.AddWithValue("@Optional_Item_Charge_Amount", Me.OptionalItemChargeAmount)
                .Parameters.AddWithValue("@Optional_Item_Charge_Currency_Code", Me.OptionalItemChargeCurrencyCode)
                .Parameters.AddWithValue("@Optional_Item_Charge_Exchange_Rate", Me.OptionalItemChargeExchangeRate)
                .Parameters.AddWithValue("@FOB_Amount", Me.FOBAmount)
                .Parameters.AddWithValue("@CAndF_Amount", Me.CAndFAmount)
                .Parameters.AddWithValue("@CIF_Amount", Me.CIFAmount)
                .Parameters.AddWithValue("@Custom_Value", Me.CustomValue)
                If Me.UseInvoiceIndicator = True Then
                    .Parameters.AddWithValue("@Use_Invoice_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Use_Invoice_Indicator", 0)
                End If
                If Me.VehicleIndicator = True Then
                    .Parameters.AddWithValue("@Vehicle_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Vehicle_Indicator", 0)
                End If
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' Time_Stamp is always the local clock at the moment of the insert. The
                ' sInvoice.TimeStamp value copied into Me.TimeStamp above is not written to the
                ' row.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                ' The row becomes permanent only if the caller commits tr.
                .ExecuteNonQuery()
            End With
            cmdSave.Dispose()
            cmdSave = Nothing
        Catch sqlEx As SqlClient.SqlException
            'Logs error to file log.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                ' The file log is written only when the current Windows user is in the
                ' Administrator role.
                Call CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            ' The SqlException is rethrown after logging, so the caller shows it once and does
            ' not commit tr as if the row was inserted.
            Call ErrorDatabase.LogException(sqlEx)
            Throw
        Catch exp As Exception
            ' Errors other than SqlException get no message box or logging here and go straight
            ' back to the caller.
            Throw exp
        Finally
            If cmdSave IsNot Nothing Then cmdSave.Dispose()
        End Try
    End Sub

End Class
