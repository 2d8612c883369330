#Region " Imports "

Imports TradEConnectDC
Imports CalnoRix.Utilities

#End Region


#Region " Invoice "

Partial Public Class InvoiceDC
    Inherits System.MarshalByRefObject

#Region " Public Methods "

    ''' <summary>
    ''' Saves a invoice record using a transaction object upon the database...
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <remarks></remarks>
    <CLSCompliant(False)> Public Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction,
                                          ByVal sInvoice As QuareVel.Shared.Structures.structInvoice) Implements QuareVel.Shared.Interfaces.IInvoice.Save

        ' Inserts one row into TTEC_TED_INVOICE on the caller's transaction. Save never commits or
        ' rolls back, so the row is kept only if the caller commits tr. tr must not be Nothing,
        ' and its connection must still be open.
        Dim m_Command As New MySql.Data.MySqlClient.MySqlCommand  ' Command object.

        'Set the private members here to the parameters

        Me.JobNumber = sInvoice.JobNumber
        Me.CRNumber = sInvoice.CRNumber
        Me.UserID = sInvoice.UserID
        Me.SequenceNumber = sInvoice.SequenceNumber
        Me.InvoiceNumber = sInvoice.InvoiceNumber
        Me.InvoiceDate = sInvoice.InvoiceDate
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
        ' TimeStamp is copied here but not bound. The Time_Stamp column gets DateTime.Now further
        ' down.
        Me.TimeStamp = sInvoice.TimeStamp

        ' A failure on tr, including tr being Nothing, is raised inside this Try, so it reaches
        ' the catch blocks below.
        Try
            With m_Command

                ' Using the transaction's own connection keeps the insert in the same unit of work
                ' as the caller's other statements.
                .Connection = tr.Connection
                .Transaction = tr

                ' Each ?name placeholder is matched by name to a parameter added below. Adding or
                ' renaming a column means changing the column list, the VALUES list and the
                ' Parameters.Add call together.
                .CommandText =
"INSERT INTO TTEC_TED_INVOICE ( Job_Number, " &
"CR_Number, " &
"User_ID, " &
"Sequence_Number, " &
"Invoice_Number, " &
"Invoice_Date, " &
"Invoice_Date_Text, " &
"Ad_Valorem_Rate_Indicator, " &
"Supplier_Importer_Relationship_Other_Than_Ordinary, " &
"Supplier_Manufacturer_Short_Code, " &
"Supplier_Manufacturer_Code, " &
"Supplier_Manufacturer_Name_1, " &
"Supplier_Manufacturer_Name_2, " &
"Supplier_Manufacturer_Name_3, " &
"Unit_Price_Term_Type, " &
"Total_Invoice_Amount, " &
"Total_Invoice_Currency_Code, " &
"Total_Invoice_Exchange_Rate, " &
"Optional_Item_Charge_Amount, " &
"Optional_Item_Charge_Currency_Code, " &
"Optional_Item_Charge_Exchange_Rate, " &
"Freight_Charge_Amount, " &
"Freight_Charge_Currency_Code, " &
"Freight_Charge_Exchange_Rate, " &
"Freight_Charge_Percent, " &
"Insurance_Charge_Amount, " &
"Insurance_Charge_Currency_Code, " &
"Insurance_Charge_Exchange_Rate, " &
"Insurance_Charge_Percent, " &
"Other_Taxable_Charge_Amount, " &
"Other_Taxable_Charge_Currency_Code, " &
"Other_Taxable_Charge_Exchange_Rate, " &
"Other_Taxable_Charge_Percent, " &
"Other_Taxable_Commission_Charge_Amount, " &
"Other_Taxable_Commission_Charge_Currency_Code, " &
"Other_Taxable_Commission_Charge_Exchange_Rate, " &
"Other_Taxable_Commission_Charge_Percent, " &
"Other_Taxable_Discount_Charge_Amount, " &
"Other_Taxable_Discount_Charge_Currency_Code, " &
"Other_Taxable_Discount_Charge_Exchange_Rate, " &
"Other_Taxable_Discount_Charge_Percent, " &
"Other_Taxable_Others_Charge_Amount, " &
"Other_Taxable_Others_Charge_Currency_Code, " &
"Other_Taxable_Others_Charge_Exchange_Rate, " &
"Other_Taxable_Others_Charge_Percent, " &
"FOB_Amount, " &
"CAndF_Amount, " &
"CIF_Amount, " &
"Custom_Value, " &
"Use_Invoice_Indicator, " &
"Vehicle_Indicator, " &
"Complete_Indicator, " &
"Task_ID, " &
"Time_Stamp" &
") VALUES ( " &
"?Job_Number, " &
"?CR_Number, " &
"?User_ID, " &
"?Sequence_Number, " &
"?Invoice_Number, " &
"?Invoice_Date, " &
"?Invoice_Date_Text, " &
"?Ad_Valorem_Rate_Indicator, " &
"?Supplier_Importer_Relationship_Other_Than_Ordinary, " &
"?Supplier_Manufacturer_Short_Code, " &
"?Supplier_Manufacturer_Code, " &
"?Supplier_Manufacturer_Name_1, " &
"?Supplier_Manufacturer_Name_2, " &
"?Supplier_Manufacturer_Name_3, " &
"?Unit_Price_Term_Type, " &
"?Total_Invoice_Amount, " &
"?Total_Invoice_Currency_Code, " &
"?Total_Invoice_Exchange_Rate, " &
"?Optional_Item_Charge_Amount, " &
"?Optional_Item_Charge_Currency_Code, " &
"?Optional_Item_Charge_Exchange_Rate, " &
"?Freight_Charge_Amount, " &
"?Freight_Charge_Currency_Code, " &
"?Freight_Charge_Exchange_Rate, " &
"?Freight_Charge_Percent, " &
"?Insurance_Charge_Amount, " &
"?Insurance_Charge_Currency_Code, " &
"?Insurance_Charge_Exchange_Rate, " &
"?Insurance_Charge_Percent, " &
"?Other_Taxable_Charge_Amount, " &
"?Other_Taxable_Charge_Currency_Code, " &
"?Other_Taxable_Charge_Exchange_Rate, " &
"?Other_Taxable_Charge_Percent, " &
"?Other_Taxable_Commission_Charge_Amount, " &
"?Other_Taxable_Commission_Charge_Currency_Code, " &
"?Other_Taxable_Commission_Charge_Exchange_Rate, " &
"?Other_Taxable_Commission_Charge_Percent, " &
"?Other_Taxable_Discount_Charge_Amount, " &
"?Other_Taxable_Discount_Charge_Currency_Code, " &
"?Other_Taxable_Discount_Charge_Exchange_Rate, " &
"?Other_Taxable_Discount_Charge_Percent, " &
"?Other_Taxable_Others_Charge_Amount, " &
"?Other_Taxable_Others_Charge_Currency_Code, " &
"?Other_Taxable_Others_Charge_Exchange_Rate, " &
"?Other_Taxable_Others_Charge_Percent, " &
"?FOB_Amount, " &
"?CAndF_Amount, " &
"?CIF_Amount, " &
"?Custom_Value, " &
"?Use_Invoice_Indicator, " &
"?Vehicle_Indicator, " &
"?Complete_Indicator, " &
"?Task_ID, " &
"?Time_Stamp" &
")"

                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                .Parameters.Add("?Invoice_Number", Me.InvoiceNumber)
                ' CalnoRixConstant.MinDate marks an unset invoice date. It is stored as NULL, not
                ' as that date.
                If Me.InvoiceDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Invoice_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Invoice_Date", Me.InvoiceDate)
                End If
                ' InvoiceDateText is bound from the current member value. It is not among the
                ' fields copied from sInvoice above.
                .Parameters.Add("?Invoice_Date_Text", Me.InvoiceDateText)
                ' The indicator columns take 1 or 0 rather than a Boolean. For example,
                ' AdValoremRateIndicator = True stores 1.
                If Me.AdValoremRateIndicator Then
                    .Parameters.Add("?Ad_Valorem_Rate_Indicator", 1)
                Else
                    .Parameters.Add("?Ad_Valorem_Rate_Indicator", 0)
                End If
                .Parameters.Add("?Supplier_Importer_Relationship_Other_Than_Ordinary", Me.SupplierImporterRelationshipOtherThanOrdinary)
                .Parameters.Add("?Supplier_Manufacturer_Short_Code", Me.SupplierManufacturerShortCode)
                .Parameters.Add("?Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                .Parameters.Add("?Supplier_Manufacturer_Name_1", Me.SupplierManufacturerName1)
                .Parameters.Add("?Supplier_Manufacturer_Name_2", Me.SupplierManufacturerName2)
                .Parameters.Add("?Supplier_Manufacturer_Name_3", Me.SupplierManufacturerName3)
                .Parameters.Add("?Unit_Price_Term_Type", Me.UnitPriceTermType)
                .Parameters.Add("?Total_Invoice_Amount", Me.TotalInvoiceAmount)
                .Parameters.Add("?Total_Invoice_Currency_Code", Me.TotalInvoiceCurrencyCode)
                .Parameters.Add("?Total_Invoice_Exchange_Rate", Me.TotalInvoiceExchangeRate)
                .Parameters.Add("?Optional_Item_Charge_Amount", Me.OptionalItemChargeAmount)
                .Parameters.Add("?Optional_Item_Charge_Currency_Code", Me.OptionalItemChargeCurrencyCode)
                .Parameters.Add("?Optional_Item_Charge_Exchange_Rate", Me.OptionalItemChargeExchangeRate)
                .Parameters.Add("?Freight_Charge_Amount", Me.FreightChargeAmount)
                .Parameters.Add("?Freight_Charge_Currency_Code", Me.FreightChargeCurrencyCode)
                .Parameters.Add("?Freight_Charge_Exchange_Rate", Me.FreightChargeExchangeRate)
                .Parameters.Add("?Freight_Charge_Percent", Me.FreightChargePercent)
                .Parameters.Add("?Insurance_Charge_Amount", Me.InsuranceChargeAmount)
                .Parameters.Add("?Insurance_Charge_Currency_Code", Me.InsuranceChargeCurrencyCode)
                .Parameters.Add("?Insurance_Charge_Exchange_Rate", Me.InsuranceChargeExchangeRate)
                .Parameters.Add("?Insurance_Charge_Percent", Me.InsuranceChargePercent)
                .Parameters.Add("?Other_Taxable_Charge_Amount", Me.OtherTaxableChargeAmount)
                .Parameters.Add("?Other_Taxable_Charge_Currency_Code", Me.OtherTaxableChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Charge_Exchange_Rate", Me.OtherTaxableChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Charge_Percent", Me.OtherTaxableChargePercent)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Amount", Me.OtherTaxableCommissionChargeAmount)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Currency_Code", Me.OtherTaxableCommissionChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Exchange_Rate", Me.OtherTaxableCommissionChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Commission_Charge_Percent", Me.OtherTaxableCommissionChargePercent)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Amount", Me.OtherTaxableDiscountChargeAmount)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Currency_Code", Me.OtherTaxableDiscountChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Exchange_Rate", Me.OtherTaxableDiscountChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Discount_Charge_Percent", Me.OtherTaxableDiscountChargePercent)
                .Parameters.Add("?Other_Taxable_Others_Charge_Amount", Me.OtherTaxableOthersChargeAmount)
                .Parameters.Add("?Other_Taxable_Others_Charge_Currency_Code", Me.OtherTaxableOthersChargeCurrencyCode)
                .Parameters.Add("?Other_Taxable_Others_Charge_Exchange_Rate", Me.OtherTaxableOthersChargeExchangeRate)
                .Parameters.Add("?Other_Taxable_Others_Charge_Percent", Me.OtherTaxableOthersChargePercent)
                .Parameters.Add("?FOB_Amount", Me.FOBAmount)
                .Parameters.Add("?CAndF_Amount", Me.CAndFAmount)
                .Parameters.Add("?CIF_Amount", Me.CIFAmount)
                .Parameters.Add("?Custom_Value", Me.CustomValue)
                ' These indicators use the same 1/0 encoding as Ad_Valorem_Rate_Indicator.
                If Me.UseInvoiceIndicator Then
                    .Parameters.Add("?Use_Invoice_Indicator", 1)
                Else
                    .Parameters.Add("?Use_Invoice_Indicator", 0)
                End If
                If Me.VehicleIndicator Then
                    .Parameters.Add("?Vehicle_Indicator", 1)
                Else
                    .Parameters.Add("?Vehicle_Indicator", 0)
                End If
                If Me.CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' The stored time stamp is the local clock when the insert is prepared, not
                ' sInvoice.TimeStamp. Rows saved in one transaction can differ by the time taken
                ' between calls.
                .Parameters.Add("?Time_Stamp", System.DateTime.Now)

                ' One row is inserted per call. Saving the same invoice twice inserts two rows
                ' unless the table's keys reject the second.
                .ExecuteNonQuery()

            End With
            ' This line runs only when the insert succeeded.
            m_Command = Nothing
        Catch objException As MySql.Data.MySqlClient.MySqlException

            ' Only a user in the Windows Administrator role gets the extra LogNoPrompt entry.
            ' Other users are logged only to the error database.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If

            ' A MySqlException is logged here and rethrown, so the caller rolls back its
            ' transaction instead of committing without the invoice row.
            ErrorDatabase.LogException(objException)
            Throw
        Catch objException As Exception

            'Throw the exception
            Throw objException

        End Try

    End Sub

#End Region 'Public Methods


End Class

#End Region ' Invoice
