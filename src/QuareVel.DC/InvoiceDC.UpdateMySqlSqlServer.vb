Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports Business.Rules.Base.TradEConnectCache
Imports QuareVel.Shared.ContainerState
Imports TradEConnectDC.ErrorDatabase
Imports CalnoRix.Utilities.CalnoRixString

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject

    Implements IInvoice

    ''' <summary>
    ''' Updates one invoice row through MySQL inside the caller's transaction. This method never
    ''' commits or rolls back; the caller owns tr and decides the outcome. Marked
    ''' non-CLS-compliant so the assembly-level compliance check does not flag this public
    ''' overload, which takes a Connector/NET type.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sInvoice As structInvoice, ByRef strJobNumber As String, _
                       ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IInvoice.Update
        ' Every field of sInvoice is copied into this instance's properties before the
        ' statement runs. The values stay on the object after the call returns, even when the
        ' update fails.
        Dim cmd As New MySqlCommand
        JobNumber = sInvoice.JobNumber
        CRNumber = sInvoice.CRNumber
        UserID = sInvoice.UserID
        SequenceNumber = sInvoice.SequenceNumber
        InvoiceNumber = sInvoice.InvoiceNumber
        InvoiceDate = sInvoice.InvoiceDate
        InvoiceDateText = sInvoice.InvoiceDateText
        AdValoremRateIndicator = sInvoice.AdValoremRateIndicator
        SupplierImporterRelationshipOtherThanOrdinary = sInvoice.SupplierImporterRelationshipOtherThanOrdinary
        SupplierManufacturerShortCode = sInvoice.SupplierManufacturerShortCode
        SupplierManufacturerCode = sInvoice.SupplierManufacturerCode
        SupplierManufacturerName1 = sInvoice.SupplierManufacturerName1
        SupplierManufacturerName2 = sInvoice.SupplierManufacturerName2
        SupplierManufacturerName3 = sInvoice.SupplierManufacturerName3
        UnitPriceTermType = sInvoice.UnitPriceTermType
        TotalInvoiceAmount = sInvoice.TotalInvoiceAmount
        TotalInvoiceCurrencyCode = sInvoice.TotalInvoiceCurrencyCode
        TotalInvoiceExchangeRate = sInvoice.TotalInvoiceExchangeRate
        OptionalItemChargeAmount = sInvoice.OptionalItemChargeAmount
        OptionalItemChargeCurrencyCode = sInvoice.OptionalItemChargeCurrencyCode
        OptionalItemChargeExchangeRate = sInvoice.OptionalItemChargeExchangeRate
        FreightChargeAmount = sInvoice.FreightChargeAmount
        FreightChargeCurrencyCode = sInvoice.FreightChargeCurrencyCode
        FreightChargeExchangeRate = sInvoice.FreightChargeExchangeRate
        FreightChargePercent = sInvoice.FreightChargePercent
        InsuranceChargeAmount = sInvoice.InsuranceChargeAmount
        InsuranceChargeCurrencyCode = sInvoice.InsuranceChargeCurrencyCode
        InsuranceChargeExchangeRate = sInvoice.InsuranceChargeExchangeRate
        InsuranceChargePercent = sInvoice.InsuranceChargePercent
        OtherTaxableChargeAmount = sInvoice.OtherTaxableChargeAmount
        OtherTaxableChargeCurrencyCode = sInvoice.OtherTaxableChargeCurrencyCode
        OtherTaxableChargeExchangeRate = sInvoice.OtherTaxableChargeExchangeRate
        OtherTaxableChargePercent = sInvoice.OtherTaxableChargePercent
        OtherTaxableCommissionChargeAmount = sInvoice.OtherTaxableCommissionChargeAmount
        OtherTaxableCommissionChargeCurrencyCode = sInvoice.OtherTaxableCommissionChargeCurrencyCode
        OtherTaxableCommissionChargeExchangeRate = sInvoice.OtherTaxableCommissionChargeExchangeRate
        OtherTaxableCommissionChargePercent = sInvoice.OtherTaxableCommissionChargePercent
        OtherTaxableDiscountChargeAmount = sInvoice.OtherTaxableDiscountChargeAmount
        OtherTaxableDiscountChargeCurrencyCode = sInvoice.OtherTaxableDiscountChargeCurrencyCode
        OtherTaxableDiscountChargeExchangeRate = sInvoice.OtherTaxableDiscountChargeExchangeRate
        OtherTaxableDiscountChargePercent = sInvoice.OtherTaxableDiscountChargePercent
        OtherTaxableOthersChargeAmount = sInvoice.OtherTaxableOthersChargeAmount
        OtherTaxableOthersChargeCurrencyCode = sInvoice.OtherTaxableOthersChargeCurrencyCode
        OtherTaxableOthersChargeExchangeRate = sInvoice.OtherTaxableOthersChargeExchangeRate
        OtherTaxableOthersChargePercent = sInvoice.OtherTaxableOthersChargePercent
        FOBAmount = sInvoice.FOBAmount
        CAndFAmount = sInvoice.CAndFAmount
        CIFAmount = sInvoice.CIFAmount
        CustomValue = sInvoice.CustomValue
        UseInvoiceIndicator = sInvoice.UseInvoiceIndicator
        VehicleIndicator = sInvoice.VehicleIndicator
        CompleteIndicator = sInvoice.CompleteIndicator
        TaskID = sInvoice.TaskID
        TimeStamp = sInvoice.TimeStamp

        Try
            With cmd
                ' The command must run on the transaction's own connection and be enlisted in
                ' tr. Otherwise it would run outside the caller's unit of work. The connection
                ' therefore has to be open and tr still active when this is called.
                .Connection = tr.Connection
                .Transaction = tr
                ' Connector/NET marks named parameters with "?". Each name in this SET list
                ' must match a name in the Add calls below. Parameters are bound by name, so
                ' their order need not follow the SET list.
                .CommandText = "UPDATE TTEC_TED_INVOICE SET " & _
                "Invoice_Number = ?Invoice_Number, " & _
                "Invoice_Date = ?Invoice_Date, " & _
                "Invoice_Date_Text = ?Invoice_Date_Text, " & _
                "Ad_Valorem_Rate_Indicator = ?Ad_Valorem_Rate_Indicator, " & _
                "Supplier_Importer_Relationship_Other_Than_Ordinary = ?Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                "Supplier_Manufacturer_Short_Code = ?Supplier_Manufacturer_Short_Code, " & _
                "Supplier_Manufacturer_Code = ?Supplier_Manufacturer_Code, " & _
                "Supplier_Manufacturer_Name_1 = ?Supplier_Manufacturer_Name_1, " & _
                "Supplier_Manufacturer_Name_2 = ?Supplier_Manufacturer_Name_2, " & _
                "Supplier_Manufacturer_Name_3 = ?Supplier_Manufacturer_Name_3, " & _
                "Unit_Price_Term_Type = ?Unit_Price_Term_Type, " & _
                "Total_Invoice_Amount = ?Total_Invoice_Amount, " & _
                "Total_Invoice_Currency_Code = ?Total_Invoice_Currency_Code, " & _
                "Total_Invoice_Exchange_Rate = ?Total_Invoice_Exchange_Rate, " & _
                "Optional_Item_Charge_Amount = ?Optional_Item_Charge_Amount, " & _
                "Optional_Item_Charge_Currency_Code = ?Optional_Item_Charge_Currency_Code, " & _
                "Optional_Item_Charge_Exchange_Rate = ?Optional_Item_Charge_Exchange_Rate, " & _
                "Freight_Charge_Amount = ?Freight_Charge_Amount, " & _
                "Freight_Charge_Currency_Code = ?Freight_Charge_Currency_Code, " & _
                "Freight_Charge_Exchange_Rate = ?Freight_Charge_Exchange_Rate, " & _
                "Freight_Charge_Percent = ?Freight_Charge_Percent, " & _
                "Insurance_Charge_Amount = ?Insurance_Charge_Amount, " & _
                "Insurance_Charge_Currency_Code = ?Insurance_Charge_Currency_Code, " & _
                "Insurance_Charge_Exchange_Rate = ?Insurance_Charge_Exchange_Rate, " & _
                "Insurance_Charge_Percent = ?Insurance_Charge_Percent, " & _
                "Other_Taxable_Charge_Amount = ?Other_Taxable_Charge_Amount, " & _
                "Other_Taxable_Charge_Currency_Code = ?Other_Taxable_Charge_Currency_Code, " & _
                "Other_Taxable_Charge_Exchange_Rate = ?Other_Taxable_Charge_Exchange_Rate, " & _
                "Other_Taxable_Charge_Percent = ?Other_Taxable_Charge_Percent, " & _
                "Other_Taxable_Commission_Charge_Amount = ?Other_Taxable_Commission_Charge_Amount, " & _
                "Other_Taxable_Commission_Charge_Currency_Code = ?Other_Taxable_Commission_Charge_Currency_Code, " & _
                "Other_Taxable_Commission_Charge_Exchange_Rate = ?Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                "Other_Taxable_Commission_Charge_Percent = ?Other_Taxable_Commission_Charge_Percent, " & _
                "Other_Taxable_Discount_Charge_Amount = ?Other_Taxable_Discount_Charge_Amount, " & _
                "Other_Taxable_Discount_Charge_Currency_Code = ?Other_Taxable_Discount_Charge_Currency_Code, " & _
                "Other_Taxable_Discount_Charge_Exchange_Rate = ?Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                "Other_Taxable_Discount_Charge_Percent = ?Other_Taxable_Discount_Charge_Percent, " & _
                "Other_Taxable_Others_Charge_Amount = ?Other_Taxable_Others_Charge_Amount, " & _
                "Other_Taxable_Others_Charge_Currency_Code = ?Other_Taxable_Others_Charge_Currency_Code, " & _
                "Other_Taxable_Others_Charge_Exchange_Rate = ?Other_Taxable_Others_Charge_Exchange_Rate, " & _
                "Other_Taxable_Others_Charge_Percent = ?Other_Taxable_Others_Charge_Percent, " & _
                "FOB_Amount = ?FOB_Amount, " & _
                "CAndF_Amount = ?CAndF_Amount, " & _
                "CIF_Amount = ?CIF_Amount, " & _
                "Custom_Value = ?Custom_Value, " & _
                "Use_Invoice_Indicator = ?Use_Invoice_Indicator, " & _
                "Vehicle_Indicator = ?Vehicle_Indicator, " & _
                "Complete_Indicator = ?Complete_Indicator, " & _
                "Task_ID = ?Task_ID, " & _
                "Time_Stamp = ?Time_Stamp " & _
                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                ' Each value is bound as a parameter rather than spliced into the SQL text, so
                ' quotes or other SQL characters in supplier names and codes are stored as
                ' literal data.
                .Parameters.Add("?Invoice_Number", InvoiceNumber)
                ' MinDate() is the sentinel for "no invoice date". It is stored as NULL rather
                ' than as a real date value.
                If InvoiceDate = MinDate() Then
                    .Parameters.Add("?Invoice_Date", System.DBNull.Value)
                Else
                    .Parameters.Add("?Invoice_Date", InvoiceDate)
                End If
                .Parameters.Add("?Invoice_Date_Text", InvoiceDateText)
                ' The Boolean indicators are written as the integers 1 and 0, not as True and
                ' False.
                If AdValoremRateIndicator = True Then
                    .Parameters.Add("?Ad_Valorem_Rate_Indicator", 1)
                Else
                    .Parameters.Add("?Ad_Valorem_Rate_Indicator", 0)
                End If
                .Parameters.Add("?Supplier_Importer_Relationship_Other_Than_Ordinary", SupplierImporterRelationshipOtherThanOrdinary)
                .Parameters.Add("?Supplier_Manufacturer_Short_Code", SupplierManufacturerShortCode)
                .Parameters.Add("?Supplier_Manufacturer_Code", SupplierManufacturerCode)
                .Parameters.Add("?Supplier_Manufacturer_Name_1", SupplierManufacturerName1)
                .Parameters.Add("?Supplier_Manufacturer_Name_2", SupplierManufacturerName2)
                .Parameters.Add("?Supplier_Manufacturer_Name_3", SupplierManufacturerName3)
                .Parameters.Add("?Unit_Price_Term_Type", UnitPriceTermType)
                .Parameters.Add("?Total_Invoice_Amount", TotalInvoiceAmount)
                .Parameters.Add("?Total_Invoice_Currency_Code", TotalInvoiceCurrencyCode)
                .Parameters.Add("?Total_Invoice_Exchange_Rate", TotalInvoiceExchangeRate)
                .Parameters.Add("?Optional_Item_Charge_Amount", OptionalItemChargeAmount)
                .Parameters.Add("?Optional_Item_Charge_Currency_Code", OptionalItemChargeCurrencyCode)
                .Parameters.Add("?Optional_Item_Charge_Exchange_Rate", OptionalItemChargeExchangeRate)
                .Parameters.Add("?Freight_Charge_Amount", FreightChargeAmount)
                .Parameters.Add("?Freight_Charge_Currency_Code", FreightChargeCurrencyCode)
                .Parameters.Add("?Freight_Charge_Exchange_Rate", FreightChargeExchangeRate)
                .Parameters.Add("?Freight_Charge_Percent", FreightChargePercent)
                .Parameters.Add("?Insurance_Charge_Amount", InsuranceChargeAmount)
                .Parameters.Add("?Insurance_Charge_Currency_Code", InsuranceChargeCurrencyCode)
                .Parameters.Add("?Insurance_Charge_Exchange_Rate", InsuranceChargeExchangeRate)
                .Parameters.Add("?Insurance_Charge_Percent", InsuranceChargePercent)
                .Parameters.Add("?Other_Taxable_Charge_Amount", OtherTaxableChargeAmount)
                .Parameters.Add("?Other_Taxable_Charge_Currency_Code", OtherTaxableChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Charge_Exchange_Rate", OtherTaxableChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Charge_Percent", OtherTaxableChargePercent)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Amount", OtherTaxableCommissionChargeAmount)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Currency_Code", OtherTaxableCommissionChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Exchange_Rate", OtherTaxableCommissionChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Percent", OtherTaxableCommissionChargePercent)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Amount", OtherTaxableDiscountChargeAmount)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Currency_Code", OtherTaxableDiscountChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Exchange_Rate", OtherTaxableDiscountChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Percent", OtherTaxableDiscountChargePercent)
                .Parameters.Add("?Other_Taxable_Others_Charge_Amount", OtherTaxableOthersChargeAmount)
                .Parameters.Add("?Other_Taxable_Others_Charge_Currency_Code", OtherTaxableOthersChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Others_Charge_Exchange_Rate", OtherTaxableOthersChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Others_Charge_Percent", OtherTaxableOthersChargePercent)
                .Parameters.Add("?FOB_Amount", FOBAmount)
                .Parameters.Add("?CAndF_Amount", CAndFAmount)
                .Parameters.Add("?CIF_Amount", CIFAmount)
                .Parameters.Add("?Custom_Value", CustomValue)
                If UseInvoiceIndicator = True Then
                    .Parameters.Add("?Use_Invoice_Indicator", 1)
                Else
                    .Parameters.Add("?Use_Invoice_Indicator", 0)
                End If
                If VehicleIndicator = True Then
                    .Parameters.Add("?Vehicle_Indicator", 1)
                Else
                    .Parameters.Add("?Vehicle_Indicator", 0)
                End If
                If CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp records the moment this update runs, taken from the local clock.
                ' It is not the TimeStamp copied from sInvoice above.
                .Parameters.Add("?Time_Stamp", DateTime.Now)
                ' The row is located by the four ByRef key arguments, not by the key fields of
                ' sInvoice. A caller that changes sInvoice.JobNumber does not move the update
                ' to another row.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' The row count is discarded. If no row matches the four key values, nothing
                ' changes and no error is raised.
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                ' LogNoPrompt runs only for users in the local Administrators role.
                ' LogException below runs for every user.
                LogNoPrompt(ex)
            End If
            LogException(ex)
            Throw
        Catch ex As Exception
            ' Any other exception goes back to the caller, which can then roll back tr.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same update as the MySQL overload, but through SQL Server. On a SqlException it also
    ''' shows the user a message before logging. This method never commits or rolls back; the
    ''' caller owns tr. Marked non-CLS-compliant so the assembly-level compliance check does not
    ''' flag this public overload.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sInvoice As structInvoice, ByRef strJobNumber As String, _
                       ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IInvoice.Update
        ' Every field of sInvoice is copied into this instance's properties before the
        ' statement runs. The values remain on the object after the call, whether or not the
        ' update succeeds.
        Dim cmd As New SqlCommand
        JobNumber = sInvoice.JobNumber
        CRNumber = sInvoice.CRNumber
        UserID = sInvoice.UserID
        SequenceNumber = sInvoice.SequenceNumber
        InvoiceNumber = sInvoice.InvoiceNumber
        InvoiceDate = sInvoice.InvoiceDate
        InvoiceDateText = sInvoice.InvoiceDateText
        AdValoremRateIndicator = sInvoice.AdValoremRateIndicator
        SupplierImporterRelationshipOtherThanOrdinary = sInvoice.SupplierImporterRelationshipOtherThanOrdinary
        SupplierManufacturerShortCode = sInvoice.SupplierManufacturerShortCode
        SupplierManufacturerCode = sInvoice.SupplierManufacturerCode
        SupplierManufacturerName1 = sInvoice.SupplierManufacturerName1
        SupplierManufacturerName2 = sInvoice.SupplierManufacturerName2
        SupplierManufacturerName3 = sInvoice.SupplierManufacturerName3
        UnitPriceTermType = sInvoice.UnitPriceTermType
        TotalInvoiceAmount = sInvoice.TotalInvoiceAmount
        TotalInvoiceCurrencyCode = sInvoice.TotalInvoiceCurrencyCode
        TotalInvoiceExchangeRate = sInvoice.TotalInvoiceExchangeRate
        OptionalItemChargeAmount = sInvoice.OptionalItemChargeAmount
        OptionalItemChargeCurrencyCode = sInvoice.OptionalItemChargeCurrencyCode
        OptionalItemChargeExchangeRate = sInvoice.OptionalItemChargeExchangeRate
        FreightChargeAmount = sInvoice.FreightChargeAmount
        FreightChargeCurrencyCode = sInvoice.FreightChargeCurrencyCode
        FreightChargeExchangeRate = sInvoice.FreightChargeExchangeRate
        FreightChargePercent = sInvoice.FreightChargePercent
        InsuranceChargeAmount = sInvoice.InsuranceChargeAmount
        InsuranceChargeCurrencyCode = sInvoice.InsuranceChargeCurrencyCode
        InsuranceChargeExchangeRate = sInvoice.InsuranceChargeExchangeRate
        InsuranceChargePercent = sInvoice.InsuranceChargePercent
        OtherTaxableChargeAmount = sInvoice.OtherTaxableChargeAmount
        OtherTaxableChargeCurrencyCode = sInvoice.OtherTaxableChargeCurrencyCode
        OtherTaxableChargeExchangeRate = sInvoice.OtherTaxableChargeExchangeRate
        OtherTaxableChargePercent = sInvoice.OtherTaxableChargePercent
        OtherTaxableCommissionChargeAmount = sInvoice.OtherTaxableCommissionChargeAmount
        OtherTaxableCommissionChargeCurrencyCode = sInvoice.OtherTaxableCommissionChargeCurrencyCode
        OtherTaxableCommissionChargeExchangeRate = sInvoice.OtherTaxableCommissionChargeExchangeRate
        OtherTaxableCommissionChargePercent = sInvoice.OtherTaxableCommissionChargePercent
        OtherTaxableDiscountChargeAmount = sInvoice.OtherTaxableDiscountChargeAmount
        OtherTaxableDiscountChargeCurrencyCode = sInvoice.OtherTaxableDiscountChargeCurrencyCode
        OtherTaxableDiscountChargeExchangeRate = sInvoice.OtherTaxableDiscountChargeExchangeRate
        OtherTaxableDiscountChargePercent = sInvoice.OtherTaxableDiscountChargePercent
        OtherTaxableOthersChargeAmount = sInvoice.OtherTaxableOthersChargeAmount
        OtherTaxableOthersChargeCurrencyCode = sInvoice.OtherTaxableOthersChargeCurrencyCode
        OtherTaxableOthersChargeExchangeRate = sInvoice.OtherTaxableOthersChargeExchangeRate
        OtherTaxableOthersChargePercent = sInvoice.OtherTaxableOthersChargePercent
        FOBAmount = sInvoice.FOBAmount
        CAndFAmount = sInvoice.CAndFAmount
        CIFAmount = sInvoice.CIFAmount
        CustomValue = sInvoice.CustomValue
        UseInvoiceIndicator = sInvoice.UseInvoiceIndicator
        VehicleIndicator = sInvoice.VehicleIndicator
        CompleteIndicator = sInvoice.CompleteIndicator
        TaskID = sInvoice.TaskID
        TimeStamp = sInvoice.TimeStamp

        Try
            With cmd
                ' SqlClient refuses to execute a command on a connection with a pending local
                ' transaction unless the command's Transaction is set to it. Both assignments
                ' are needed, and tr's connection must be open.
                .Connection = tr.Connection
                .Transaction = tr
                ' SqlClient uses "@" for named parameters. Each name here must match a name in
                ' the AddWithValue calls below. Binding is by name, so call order does not
                ' matter.
                .CommandText = "UPDATE TTEC_TED_INVOICE SET " & _
                "Invoice_Number = @Invoice_Number, " & _
                "Invoice_Date = @Invoice_Date, " & _
                "Invoice_Date_Text = @Invoice_Date_Text, " & _
                "Ad_Valorem_Rate_Indicator = @Ad_Valorem_Rate_Indicator, " & _
                "Supplier_Importer_Relationship_Other_Than_Ordinary = @Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                "Supplier_Manufacturer_Short_Code = @Supplier_Manufacturer_Short_Code, " & _
                "Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code, " & _
                "Supplier_Manufacturer_Name_1 = @Supplier_Manufacturer_Name_1, " & _
                "Supplier_Manufacturer_Name_2 = @Supplier_Manufacturer_Name_2, " & _
                "Supplier_Manufacturer_Name_3 = @Supplier_Manufacturer_Name_3, " & _
                "Unit_Price_Term_Type = @Unit_Price_Term_Type, " & _
                "Total_Invoice_Amount = @Total_Invoice_Amount, " & _
                "Total_Invoice_Currency_Code = @Total_Invoice_Currency_Code, " & _
                "Total_Invoice_Exchange_Rate = @Total_Invoice_Exchange_Rate, " & _
                "Optional_Item_Charge_Amount = @Optional_Item_Charge_Amount, " & _
                "Optional_Item_Charge_Currency_Code = @Optional_Item_Charge_Currency_Code, " & _
                "Optional_Item_Charge_Exchange_Rate = @Optional_Item_Charge_Exchange_Rate, " & _
                "Freight_Charge_Amount = @Freight_Charge_Amount, " & _
                "Freight_Charge_Currency_Code = @Freight_Charge_Currency_Code, " & _
                "Freight_Charge_Exchange_Rate = @Freight_Charge_Exchange_Rate, " & _
                "Freight_Charge_Percent = @Freight_Charge_Percent, " & _
                "Insurance_Charge_Amount = @Insurance_Charge_Amount, " & _
                "Insurance_Charge_Currency_Code = @Insurance_Charge_Currency_Code, " & _
                "Insurance_Charge_Exchange_Rate = @Insurance_Charge_Exchange_Rate, " & _
                "Insurance_Charge_Percent = @Insurance_Charge_Percent, " & _
                "Other_Taxable_Charge_Amount = @Other_Taxable_Charge_Amount, " & _
                "Other_Taxable_Charge_Currency_Code = @Other_Taxable_Charge_Currency_Code, " & _
                "Other_Taxable_Charge_Exchange_Rate = @Other_Taxable_Charge_Exchange_Rate, " & _
                "Other_Taxable_Charge_Percent = @Other_Taxable_Charge_Percent, " & _
                "Other_Taxable_Commission_Charge_Amount = @Other_Taxable_Commission_Charge_Amount, " & _
                "Other_Taxable_Commission_Charge_Currency_Code = @Other_Taxable_Commission_Charge_Currency_Code, " & _
                "Other_Taxable_Commission_Charge_Exchange_Rate = @Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                "Other_Taxable_Commission_Charge_Percent = @Other_Taxable_Commission_Charge_Percent, " & _
                "Other_Taxable_Discount_Charge_Amount = @Other_Taxable_Discount_Charge_Amount, " & _
                "Other_Taxable_Discount_Charge_Currency_Code = @Other_Taxable_Discount_Charge_Currency_Code, " & _
                "Other_Taxable_Discount_Charge_Exchange_Rate = @Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                "Other_Taxable_Discount_Charge_Percent = @Other_Taxable_Discount_Charge_Percent, " & _
                "Other_Taxable_Others_Charge_Amount = @Other_Taxable_Others_Charge_Amount, " & _
                "Other_Taxable_Others_Charge_Currency_Code = @Other_Taxable_Others_Charge_Currency_Code, " & _
                "Other_Taxable_Others_Charge_Exchange_Rate = @Other_Taxable_Others_Charge_Exchange_Rate, " & _
                "Other_Taxable_Others_Charge_Percent = @Other_Taxable_Others_Charge_Percent, " & _
                "FOB_Amount = @FOB_Amount, " & _
                "CAndF_Amount = @CAndF_Amount, " & _
                "CIF_Amount = @CIF_Amount, " & _
                "Custom_Value = @Custom_Value, " & _
                "Use_Invoice_Indicator = @Use_Invoice_Indicator, " & _
                "Vehicle_Indicator = @Vehicle_Indicator, " & _
                "Complete_Indicator = @Complete_Indicator, " & _
                "Task_ID = @Task_ID, " & _
                "Time_Stamp = @Time_Stamp " & _
                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                ' AddWithValue infers the SQL type from the .NET value. An Integer becomes
                ' int, a String becomes nvarchar, and a Date becomes datetime. A change in a
                ' property's .NET type therefore changes the type sent to the server.
                .Parameters.AddWithValue("@Invoice_Number", InvoiceNumber)
                ' MinDate() stands for "no invoice date" and is written as NULL. Without this
                ' check the sentinel would be stored as an actual date.
                If InvoiceDate = MinDate() Then
                    .Parameters.AddWithValue("@Invoice_Date", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Invoice_Date", InvoiceDate)
                End If
                .Parameters.AddWithValue("@Invoice_Date_Text", InvoiceDateText)
                ' The Boolean indicators are written as the integers 1 and 0.
                If AdValoremRateIndicator = True Then
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Supplier_Importer_Relationship_Other_Than_Ordinary", SupplierImporterRelationshipOtherThanOrdinary)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Short_Code", SupplierManufacturerShortCode)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Code", SupplierManufacturerCode)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Name_1", SupplierManufacturerName1)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Name_2", SupplierManufacturerName2)
                .Parameters.AddWithValue("@Supplier_Manufacturer_Name_3", SupplierManufacturerName3)
                .Parameters.AddWithValue("@Unit_Price_Term_Type", UnitPriceTermType)
                .Parameters.AddWithValue("@Total_Invoice_Amount", TotalInvoiceAmount)
                .Parameters.AddWithValue("@Total_Invoice_Currency_Code", TotalInvoiceCurrencyCode)
                .Parameters.AddWithValue("@Total_Invoice_Exchange_Rate", TotalInvoiceExchangeRate)
                .Parameters.AddWithValue("@Optional_Item_Charge_Amount", OptionalItemChargeAmount)
                .Parameters.AddWithValue("@Optional_Item_Charge_Currency_Code", OptionalItemChargeCurrencyCode)
                .Parameters.AddWithValue("@Optional_Item_Charge_Exchange_Rate", OptionalItemChargeExchangeRate)
                .Parameters.AddWithValue("@Freight_Charge_Amount", FreightChargeAmount)
                .Parameters.AddWithValue("@Freight_Charge_Currency_Code", FreightChargeCurrencyCode)
                .Parameters.AddWithValue("@Freight_Charge_Exchange_Rate", FreightChargeExchangeRate)
                .Parameters.AddWithValue("@Freight_Charge_Percent", FreightChargePercent)
                .Parameters.AddWithValue("@Insurance_Charge_Amount", InsuranceChargeAmount)
                .Parameters.AddWithValue("@Insurance_Charge_Currency_Code", InsuranceChargeCurrencyCode)
                .Parameters.AddWithValue("@Insurance_Charge_Exchange_Rate", InsuranceChargeExchangeRate)
                .Parameters.AddWithValue("@Insurance_Charge_Percent", InsuranceChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Amount", OtherTaxableChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Currency_Code", OtherTaxableChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Exchange_Rate", OtherTaxableChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Charge_Percent", OtherTaxableChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Amount", OtherTaxableCommissionChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Currency_Code", OtherTaxableCommissionChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Exchange_Rate", OtherTaxableCommissionChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Commission_Charge_Percent", OtherTaxableCommissionChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Amount", OtherTaxableDiscountChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Currency_Code", OtherTaxableDiscountChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Exchange_Rate", OtherTaxableDiscountChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Discount_Charge_Percent", OtherTaxableDiscountChargePercent)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Amount", OtherTaxableOthersChargeAmount)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Currency_Code", OtherTaxableOthersChargeCurrencyCode)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Exchange_Rate", OtherTaxableOthersChargeExchangeRate)
                .Parameters.AddWithValue("@Other_Taxable_Others_Charge_Percent", OtherTaxableOthersChargePercent)
                .Parameters.AddWithValue("@FOB_Amount", FOBAmount)
                .Parameters.AddWithValue("@CAndF_Amount", CAndFAmount)
                .Parameters.AddWithValue("@CIF_Amount", CIFAmount)
                .Parameters.AddWithValue("@Custom_Value", CustomValue)
                If UseInvoiceIndicator = True Then
                    .Parameters.AddWithValue("@Use_Invoice_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Use_Invoice_Indicator", 0)
                End If
                If VehicleIndicator = True Then
                    .Parameters.AddWithValue("@Vehicle_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Vehicle_Indicator", 0)
                End If
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Time_Stamp is the local clock at execution, not sInvoice.TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                ' The WHERE clause uses these four ByRef arguments, not the key fields copied
                ' from sInvoice. The caller must pass the key of the row to change.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                ' The affected-row count is ignored, so a key that matches no row leaves the
                ' table unchanged without any error.
                .ExecuteNonQuery()
            End With
            cmd.Dispose()
            cmd = Nothing
        Catch ex As SqlException
            ' The field is shared by the whole instance. Clearing it first means a failed or
            ' blank lookup cannot show text left from an earlier error.
            mstrErrorMessage = ""
            ' The message text is looked up by SQL Server error number under the "SQLEXPRESS"
            ' key. For example, error number 2627 is looked up as the string "2627".
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            ' If the lookup returns nothing but spaces or an empty string, the user sees the
            ' general message instead. The error itself is still logged either way.
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Update Invoice")
            Else
                MessageBox.Show("Invoice - " & mstrErrorMessage, "Update Invoice")
            End If
            ' LogNoPrompt is called only for members of the local Administrators role.
            ' LogException runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(ex)
            End If
            LogException(ex)
            Throw
        Catch ex As Exception
            ' Non-SQL exceptions propagate to the caller, which remains responsible for
            ' rolling back tr.
            Throw ex
        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try

    End Sub

End Class
