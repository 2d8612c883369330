Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements IInvoice

#Region " Load Methods "

    ''' <summary>
    ''' MySQL overload of Load. It looks up one invoice by job, CR number, user and sequence, and
    ''' returns a structInvoice left at its defaults when no row matches.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structInvoice Implements IInvoice.Load
        Dim cm As New MySqlCommand
        Dim da As New MySqlDataAdapter(cm)
        Dim ds As New DataSet()
        Dim dr As DataRow
        Dim structInvoice As New structInvoice

        Try
            With cm
                ' The command joins the caller's connection and transaction, so tr must be
                ' non-null and its connection open. This method never opens, commits or closes
                ' anything.
                .Connection = tr.Connection
                .Transaction = tr
                ' The four key columns together select the invoice. There is no ORDER BY, so if
                ' several rows match, which one comes first is not fixed.
                .CommandText = "SELECT * FROM TTEC_TED_INVOICE " & _
                               "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
                                      "AND Sequence_Number = ?Sequence_Number)"

                'Modified the code to pass Invoice Sequence no. with the where clause
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

            End With
            da.Fill(ds)
            cm = Nothing
        Catch mySqlex As MySqlException
            ' Administrators additionally get LogNoPrompt. Every user's error still goes to
            ' ErrorDatabase.LogException on the next line.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(mySqlex)
            End If
            ErrorDatabase.LogException(mySqlex)
        Catch ex As Exception
            Throw ex
        End Try

        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. When no row matched, every field keeps the default of a
            ' new structInvoice.
            dr = ds.Tables(0).Rows(0)

            ' Convert.ToString turns a DBNull into an empty string, so null text columns arrive as
            ' "" rather than Nothing.
            structInvoice.JobNumber = Convert.ToString(dr("Job_Number"))
            structInvoice.CRNumber = Convert.ToString(dr("CR_Number"))
            structInvoice.UserID = Convert.ToString(dr("User_ID"))
            structInvoice.SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
            structInvoice.InvoiceNumber = Convert.ToString(dr("Invoice_Number"))
            ' A null date becomes CalnoRixConstant.MinDate, so callers test against that constant
            ' rather than for Nothing.
            If IsDBNull(dr("Invoice_Date")) = True Then
                structInvoice.InvoiceDate = CalnoRixConstant.MinDate
            Else
                structInvoice.InvoiceDate = Convert.ToDateTime(dr("Invoice_Date"))
            End If
            structInvoice.InvoiceDateText = Convert.ToString(dr("Invoice_Date_Text"))
            ' Null flags read as False. A non-null numeric value converts to True when nonzero and
            ' False when zero.
            If IsDBNull(dr("Ad_Valorem_Rate_Indicator")) = True Then
                structInvoice.AdValoremRateIndicator = False
            Else
                structInvoice.AdValoremRateIndicator = Convert.ToBoolean(dr("Ad_Valorem_Rate_Indicator"))
            End If
            If IsDBNull(dr("Supplier_Importer_Relationship_Other_Than_Ordinary")) = True Then
                structInvoice.SupplierImporterRelationshipOtherThanOrdinary = False
            Else
                structInvoice.SupplierImporterRelationshipOtherThanOrdinary = Convert.ToBoolean(dr("Supplier_Importer_Relationship_Other_Than_Ordinary"))
            End If
            structInvoice.SupplierManufacturerShortCode = Convert.ToString(dr("Supplier_Manufacturer_Short_Code"))
            structInvoice.SupplierManufacturerCode = Convert.ToString(dr("Supplier_Manufacturer_Code"))
            structInvoice.SupplierManufacturerName1 = Convert.ToString(dr("Supplier_Manufacturer_Name_1"))
            structInvoice.SupplierManufacturerName2 = Convert.ToString(dr("Supplier_Manufacturer_Name_2"))
            structInvoice.SupplierManufacturerName3 = Convert.ToString(dr("Supplier_Manufacturer_Name_3"))
            structInvoice.UnitPriceTermType = Convert.ToString(dr("Unit_Price_Term_Type"))
            ' Amount and exchange-rate columns have no null check. Convert.ToDecimal throws
            ' InvalidCastException on DBNull, so these columns must hold values for Load to
            ' return.
            structInvoice.TotalInvoiceAmount = Convert.ToDecimal(dr("Total_Invoice_Amount"))
            structInvoice.TotalInvoiceCurrencyCode = Convert.ToString(dr("Total_Invoice_Currency_Code"))
            structInvoice.TotalInvoiceExchangeRate = Convert.ToDecimal(dr("Total_Invoice_Exchange_Rate"))
            structInvoice.OptionalItemChargeAmount = Convert.ToDecimal(dr("Optional_Item_Charge_Amount"))
            structInvoice.OptionalItemChargeCurrencyCode = Convert.ToString(dr("Optional_Item_Charge_Currency_Code"))
            structInvoice.OptionalItemChargeExchangeRate = Convert.ToDecimal(dr("Optional_Item_Charge_Exchange_Rate"))
            structInvoice.FreightChargeAmount = Convert.ToDecimal(dr("Freight_Charge_Amount"))
            structInvoice.FreightChargeCurrencyCode = Convert.ToString(dr("Freight_Charge_Currency_Code"))
            structInvoice.FreightChargeExchangeRate = Convert.ToDecimal(dr("Freight_Charge_Exchange_Rate"))
            ' Percent columns are read as Double while amounts and rates stay Decimal. A DBNull
            ' here also throws.
            structInvoice.FreightChargePercent = Convert.ToDouble(dr("Freight_Charge_Percent"))
            structInvoice.InsuranceChargeAmount = Convert.ToDecimal(dr("Insurance_Charge_Amount"))
            structInvoice.InsuranceChargeCurrencyCode = Convert.ToString(dr("Insurance_Charge_Currency_Code"))
            structInvoice.InsuranceChargeExchangeRate = Convert.ToDecimal(dr("Insurance_Charge_Exchange_Rate"))
            structInvoice.InsuranceChargePercent = Convert.ToDouble(dr("Insurance_Charge_Percent"))
            structInvoice.OtherTaxableChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Charge_Amount"))
            structInvoice.OtherTaxableChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Charge_Currency_Code"))
            structInvoice.OtherTaxableChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Charge_Exchange_Rate"))
            structInvoice.OtherTaxableChargePercent = Convert.ToDouble(dr("Other_Taxable_Charge_Percent"))
            structInvoice.OtherTaxableCommissionChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Commission_Charge_Amount"))
            structInvoice.OtherTaxableCommissionChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Commission_Charge_Currency_Code"))
            structInvoice.OtherTaxableCommissionChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Commission_Charge_Exchange_Rate"))
            structInvoice.OtherTaxableCommissionChargePercent = Convert.ToDouble(dr("Other_Taxable_Commission_Charge_Percent"))
            structInvoice.OtherTaxableDiscountChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Discount_Charge_Amount"))
            structInvoice.OtherTaxableDiscountChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Discount_Charge_Currency_Code"))
            structInvoice.OtherTaxableDiscountChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Discount_Charge_Exchange_Rate"))
            structInvoice.OtherTaxableDiscountChargePercent = Convert.ToDouble(dr("Other_Taxable_Discount_Charge_Percent"))
            structInvoice.OtherTaxableOthersChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Others_Charge_Amount"))
            structInvoice.OtherTaxableOthersChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Others_Charge_Currency_Code"))
            structInvoice.OtherTaxableOthersChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Others_Charge_Exchange_Rate"))
            structInvoice.OtherTaxableOthersChargePercent = Convert.ToDouble(dr("Other_Taxable_Others_Charge_Percent"))
            structInvoice.FOBAmount = Convert.ToDecimal(dr("FOB_Amount"))
            structInvoice.CAndFAmount = Convert.ToDecimal(dr("CAndF_Amount"))
            structInvoice.CIFAmount = Convert.ToDecimal(dr("CIF_Amount"))
            structInvoice.CustomValue = Convert.ToDecimal(dr("Custom_Value"))
            If IsDBNull(dr("Use_Invoice_Indicator")) = True Then
                structInvoice.UseInvoiceIndicator = False
            Else
                structInvoice.UseInvoiceIndicator = Convert.ToBoolean(dr("Use_Invoice_Indicator"))
            End If

            If IsDBNull(dr("Vehicle_Indicator")) = True Then
                structInvoice.VehicleIndicator = False
            Else
                structInvoice.VehicleIndicator = Convert.ToBoolean(dr("Vehicle_Indicator"))
            End If

            If IsDBNull(dr("Complete_Indicator")) = True Then
                structInvoice.CompleteIndicator = False
            Else
                structInvoice.CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
            End If

            structInvoice.TaskID = Convert.ToString(dr("Task_ID"))
            ' A null Time_Stamp also maps to CalnoRixConstant.MinDate, the same sentinel used for
            ' Invoice_Date.
            If IsDBNull(dr("Time_Stamp")) = True Then
                structInvoice.TimeStamp = CalnoRixConstant.MinDate
            Else
                structInvoice.TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
            End If
            dr = Nothing
        End If

        ds = Nothing

        Return structInvoice
    End Function

    ''' <summary>
    ''' Only this overload is bound to IInvoice.Load. The MySQL overload is reachable only through
    ''' an InvoiceDC reference, not through the interface.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structInvoice Implements QuareVel.Shared.Interfaces.IInvoice.Load

        Dim cm As New SqlCommand
        Dim da As New SqlDataAdapter(cm)
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim objStructInvoice As New structInvoice

        Try
            With cm
                ' The command joins the caller's connection and transaction, so tr must be
                ' non-null and its connection open. This method never opens, commits or closes
                ' anything.
                .Connection = tr.Connection
                .Transaction = tr
                ' WITH(NOLOCK) reads without waiting on other transactions' locks, so the row
                ' returned may hold changes another transaction has not yet committed.
                .CommandText = "SELECT * FROM TTEC_TED_INVOICE WITH(NOLOCK) " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                               "AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                'Modified the code to pass Invoice Sequence no. with the where clause
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

            End With
            da.Fill(ds)
            cm = Nothing
        Catch sqlEx As SqlClient.SqlException
            ' The message is reset first so a value left over from an earlier call cannot be shown
            ' for this error.
            mstrErrorMessage = ""
            ' The SQL Server error number selects the message text. A blank result falls back to
            ' the generic message below.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString())
            If Len(mstrErrorMessage.Trim) = 0 Then
                ' MessageBox.Show is modal, so Load does not return to its caller until the user
                ' dismisses this box.
                System.Windows.Forms.MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Load Invoice")
            Else
                System.Windows.Forms.MessageBox.Show("Invoice - " & mstrErrorMessage, "Load Invoice")
            End If

            ' Administrators additionally get LogNoPrompt. Every user's error still goes to
            ' ErrorDatabase.LogException on the next line.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
            End If
            ErrorDatabase.LogException(sqlEx)
        Catch ex As Exception
            Throw ex
        End Try

        ' The table count check matters because a caught SqlException skips Fill and leaves the
        ' DataSet with no tables. In that case Load returns a default structInvoice instead of
        ' failing on Tables(0).
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. When no row matched, every field keeps the default of a
            ' new structInvoice.
            dr = ds.Tables(0).Rows(0)

            ' Convert.ToString turns a DBNull into an empty string, so null text columns arrive as
            ' "" rather than Nothing.
            objStructInvoice.JobNumber = Convert.ToString(dr("Job_Number"))
            objStructInvoice.CRNumber = Convert.ToString(dr("CR_Number"))
            objStructInvoice.UserID = Convert.ToString(dr("User_ID"))
            objStructInvoice.SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
            objStructInvoice.InvoiceNumber = Convert.ToString(dr("Invoice_Number"))
            ' A null date becomes CalnoRixConstant.MinDate, so callers test against that constant
            ' rather than for Nothing.
            If IsDBNull(dr("Invoice_Date")) = True Then
                objStructInvoice.InvoiceDate = CalnoRixConstant.MinDate
            Else
                objStructInvoice.InvoiceDate = Convert.ToDateTime(dr("Invoice_Date"))
            End If
            objStructInvoice.InvoiceDateText = Convert.ToString(dr("Invoice_Date_Text"))
            ' Null flags read as False. A non-null numeric value converts to True when nonzero and
            ' False when zero.
            If IsDBNull(dr("Ad_Valorem_Rate_Indicator")) = True Then
                objStructInvoice.AdValoremRateIndicator = False
            Else
                objStructInvoice.AdValoremRateIndicator = Convert.ToBoolean(dr("Ad_Valorem_Rate_Indicator"))
            End If
            If IsDBNull(dr("Supplier_Importer_Relationship_Other_Than_Ordinary")) = True Then
                objStructInvoice.SupplierImporterRelationshipOtherThanOrdinary = False
            Else
                objStructInvoice.SupplierImporterRelationshipOtherThanOrdinary = Convert.ToBoolean(dr("Supplier_Importer_Relationship_Other_Than_Ordinary"))
            End If
            objStructInvoice.SupplierManufacturerShortCode = Convert.ToString(dr("Supplier_Manufacturer_Short_Code"))
            objStructInvoice.SupplierManufacturerCode = Convert.ToString(dr("Supplier_Manufacturer_Code"))
            objStructInvoice.SupplierManufacturerName1 = Convert.ToString(dr("Supplier_Manufacturer_Name_1"))
            objStructInvoice.SupplierManufacturerName2 = Convert.ToString(dr("Supplier_Manufacturer_Name_2"))
            objStructInvoice.SupplierManufacturerName3 = Convert.ToString(dr("Supplier_Manufacturer_Name_3"))
            objStructInvoice.UnitPriceTermType = Convert.ToString(dr("Unit_Price_Term_Type"))
            ' Amount and exchange-rate columns have no null check. Convert.ToDecimal throws
            ' InvalidCastException on DBNull, so these columns must hold values for Load to
            ' return.
            objStructInvoice.TotalInvoiceAmount = Convert.ToDecimal(dr("Total_Invoice_Amount"))
            objStructInvoice.TotalInvoiceCurrencyCode = Convert.ToString(dr("Total_Invoice_Currency_Code"))
            objStructInvoice.TotalInvoiceExchangeRate = Convert.ToDecimal(dr("Total_Invoice_Exchange_Rate"))
            objStructInvoice.OptionalItemChargeAmount = Convert.ToDecimal(dr("Optional_Item_Charge_Amount"))
            objStructInvoice.OptionalItemChargeCurrencyCode = Convert.ToString(dr("Optional_Item_Charge_Currency_Code"))
            objStructInvoice.OptionalItemChargeExchangeRate = Convert.ToDecimal(dr("Optional_Item_Charge_Exchange_Rate"))
            objStructInvoice.FreightChargeAmount = Convert.ToDecimal(dr("Freight_Charge_Amount"))
            objStructInvoice.FreightChargeCurrencyCode = Convert.ToString(dr("Freight_Charge_Currency_Code"))
            objStructInvoice.FreightChargeExchangeRate = Convert.ToDecimal(dr("Freight_Charge_Exchange_Rate"))
            ' Percent columns are read as Double while amounts and rates stay Decimal. A DBNull
            ' here also throws.
            objStructInvoice.FreightChargePercent = Convert.ToDouble(dr("Freight_Charge_Percent"))
            objStructInvoice.InsuranceChargeAmount = Convert.ToDecimal(dr("Insurance_Charge_Amount"))
            objStructInvoice.InsuranceChargeCurrencyCode = Convert.ToString(dr("Insurance_Charge_Currency_Code"))
            objStructInvoice.InsuranceChargeExchangeRate = Convert.ToDecimal(dr("Insurance_Charge_Exchange_Rate"))
            objStructInvoice.InsuranceChargePercent = Convert.ToDouble(dr("Insurance_Charge_Percent"))
            objStructInvoice.OtherTaxableChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Charge_Amount"))
            objStructInvoice.OtherTaxableChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Charge_Currency_Code"))
            objStructInvoice.OtherTaxableChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Charge_Exchange_Rate"))
            objStructInvoice.OtherTaxableChargePercent = Convert.ToDouble(dr("Other_Taxable_Charge_Percent"))
            objStructInvoice.OtherTaxableCommissionChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Commission_Charge_Amount"))
            objStructInvoice.OtherTaxableCommissionChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Commission_Charge_Currency_Code"))
            objStructInvoice.OtherTaxableCommissionChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Commission_Charge_Exchange_Rate"))
            objStructInvoice.OtherTaxableCommissionChargePercent = Convert.ToDouble(dr("Other_Taxable_Commission_Charge_Percent"))
            objStructInvoice.OtherTaxableDiscountChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Discount_Charge_Amount"))
            objStructInvoice.OtherTaxableDiscountChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Discount_Charge_Currency_Code"))
            objStructInvoice.OtherTaxableDiscountChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Discount_Charge_Exchange_Rate"))
            objStructInvoice.OtherTaxableDiscountChargePercent = Convert.ToDouble(dr("Other_Taxable_Discount_Charge_Percent"))
            objStructInvoice.OtherTaxableOthersChargeAmount = Convert.ToDecimal(dr("Other_Taxable_Others_Charge_Amount"))
            objStructInvoice.OtherTaxableOthersChargeCurrencyCode = Convert.ToString(dr("Other_Taxable_Others_Charge_Currency_Code"))
            objStructInvoice.OtherTaxableOthersChargeExchangeRate = Convert.ToDecimal(dr("Other_Taxable_Others_Charge_Exchange_Rate"))
            objStructInvoice.OtherTaxableOthersChargePercent = Convert.ToDouble(dr("Other_Taxable_Others_Charge_Percent"))
            objStructInvoice.FOBAmount = Convert.ToDecimal(dr("FOB_Amount"))
            objStructInvoice.CAndFAmount = Convert.ToDecimal(dr("CAndF_Amount"))
            objStructInvoice.CIFAmount = Convert.ToDecimal(dr("CIF_Amount"))
            objStructInvoice.CustomValue = Convert.ToDecimal(dr("Custom_Value"))
            If IsDBNull(dr("Use_Invoice_Indicator")) = True Then
                objStructInvoice.UseInvoiceIndicator = False
            Else
                objStructInvoice.UseInvoiceIndicator = Convert.ToBoolean(dr("Use_Invoice_Indicator"))
            End If

            If IsDBNull(dr("Vehicle_Indicator")) = True Then
                objStructInvoice.VehicleIndicator = False
            Else
                objStructInvoice.VehicleIndicator = Convert.ToBoolean(dr("Vehicle_Indicator"))
            End If

            If IsDBNull(dr("Complete_Indicator")) = True Then
                objStructInvoice.CompleteIndicator = False
            Else
                objStructInvoice.CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
            End If

            objStructInvoice.TaskID = Convert.ToString(dr("Task_ID"))
            ' A null Time_Stamp also maps to CalnoRixConstant.MinDate, the same sentinel used for
            ' Invoice_Date.
            If IsDBNull(dr("Time_Stamp")) = True Then
                objStructInvoice.TimeStamp = CalnoRixConstant.MinDate
            Else
                objStructInvoice.TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
            End If
            dr = Nothing
        End If

        ds = Nothing

        Return objStructInvoice
    End Function

#End Region

End Class
