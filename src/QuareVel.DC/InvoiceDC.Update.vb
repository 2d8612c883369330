Imports CalnoRix.Utilities
Imports TradEConnectShared.Structures
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports TradEConnectDC


Partial Public Class InvoiceDC : Inherits MarshalByRefObject
    Implements IInvoice

#Region " Update "

    ''' <summary>
    ''' Writes the edited invoice in sInvoice over the one TTEC_TED_INVOICE row matched by job
    ''' number, CR number, user ID and sequence number, on whichever engine the registry names. SQL
    ''' Server and SQLite provider errors are shown to the user and logged instead of being thrown,
    ''' MySQL ones only logged; other exceptions reach the caller.
    ''' </summary>
    Public Sub Update(ByVal sInvoice As QuareVel.Shared.Structures.structInvoice, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IInvoice.Update

        Dim strDatabaseType As String
        ' The engine is looked up on every call, so a changed setting takes effect at the next
        ' save. The value must be exactly one of the three Case strings below, or nothing is
        ' saved.
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' Every field is copied onto the instance first, and the parameters below read these
        ' properties rather than sInvoice. Because the values live on the instance, two
        ' overlapping Update calls on the same object would overwrite each other's fields before
        ' either statement runs.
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
        ' TimeStamp is kept on the instance only. Every branch below writes Date.Now to
        ' Time_Stamp, so the stored value is always the local clock time of this save and never
        ' the value the caller supplied.
        Me.TimeStamp = sInvoice.TimeStamp

        ' Each branch runs the same UPDATE through its own provider. When adding or renaming a
        ' column, change all three statements and all three parameter lists together, or the
        ' engines will store different data.
        Select Case strDatabaseType

            Case "MySQL"

                Dim MyConnection As MySqlConnection

                'Pass in connection string from common registry read
                Dim strMyConnection As String
                strMyConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")

                ' The connection object is built outside the Try, so anything thrown while
                ' creating it reaches the caller with no dialog and no log entry.
                MyConnection = New MySqlConnection(strMyConnection)
                Dim MyCommand As New MySqlCommand

                Try

                    'Sproc was causing locks on the table and slow executions
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        ' Two minutes, in seconds, for the statement to finish, including any wait
                        ' on locks held by other sessions, before the provider gives up with a
                        ' timeout error.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET uses the ?name placeholder form. Every placeholder
                        ' in this text needs a matching Parameters entry below, or the statement
                        ' fails when it runs.
                        .CommandText = "UPDATE TTEC_TED_INVOICE SET " & _
                            "Invoice_Number = ?Invoice_Number, " & _
                            "Invoice_Date = ?Invoice_Date, " & _
                            "Invoice_Date_Text = ?Invoice_Date_Text, " & _
                            "Ad_Valorem_Rate_Indicator = ?Ad_Valorem_Rate_Indicator, " & _
                            "Supplier_Importer_Relationship_Other_Than_Ordinary = ?Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                            "Supplier_Manufacturer_Code = ?Supplier_Manufacturer_Code, " & _
                            "Supplier_Manufacturer_Short_Code = ?Supplier_Manufacturer_Short_Code, " & _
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
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
                            "AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Invoice_Number", Me.InvoiceNumber)
                        ' A date equal to CalnoRixConstant.MinDate() marks an unset invoice date
                        ' and is stored as NULL rather than as a real date. Invoice_Date_Text is
                        ' written either way.
                        If Me.InvoiceDate = CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Invoice_Date", Me.InvoiceDate)
                        End If
                        .Parameters.Add("?Invoice_Date_Text", Me.InvoiceDateText)
                        ' Flags are sent as the integers 1 and 0 rather than as Boolean values, so
                        ' every engine receives the same numeric value whatever its provider does
                        ' with a Boolean.
                        If Me.AdValoremRateIndicator = True Then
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
                        If Me.UseInvoiceIndicator = True Then
                            .Parameters.Add("?Use_Invoice_Indicator", 1)
                        Else
                            .Parameters.Add("?Use_Invoice_Indicator", 0)
                        End If
                        If Me.VehicleIndicator = True Then
                            .Parameters.Add("?Vehicle_Indicator", 1)
                        Else
                            .Parameters.Add("?Vehicle_Indicator", 0)
                        End If
                        If Me.CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)

                        ' For synchronization
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        ' The row to update is chosen by these four ByRef arguments, not by the
                        ' key fields copied from sInvoice above, so the caller's arguments decide
                        ' which invoice changes. They are only read here and never changed.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        ' The affected-row count is discarded. If no row matches all four keys,
                        ' nothing is written and no error is raised, so this returns just as it
                        ' would after a successful update.
                        .ExecuteNonQuery()
                    End With
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch exSQL As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    ' Exceptions not matched by the clause above go back to the caller with no
                    ' dialog and no log entry.
                    Throw ex
                Finally
                    MyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                Dim MyConnection As SqlConnection

                'Pass in connection string from common registry read
                Dim strMyConnection As String
                strMyConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")

                ' Built outside the Try, so anything thrown while creating the connection reaches
                ' the caller with no dialog and no log entry.
                MyConnection = New SqlConnection(strMyConnection)
                Dim MyCommand As New SqlCommand

                ' Open is inside the Try, so a SqlException from a failed connect gets the same
                ' dialog and logging as one from the update itself.
                Try

                    'Sproc was causing locks on the table and slow executions
                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' SQL Server uses @name placeholders. AddWithValue infers each parameter's
                        ' SQL type from its .NET value, so the 1 and 0 flags go as int and strings
                        ' go as nvarchar.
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
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID " & _
                            "AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Invoice_Number", Me.InvoiceNumber)
                        ' Same rule as the other branches: the MinDate() value means no date and
                        ' is stored as NULL.
                        If Me.InvoiceDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Invoice_Date", Me.InvoiceDate)
                        End If
                        ' As in the other branches, this text comes from the instance, not from
                        ' sInvoice.
                        .Parameters.AddWithValue("@Invoice_Date_Text", Me.InvoiceDateText)
                        If Me.AdValoremRateIndicator = True Then
                            .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship_Other_Than_Ordinary", Me.SupplierImporterRelationshipOtherThanOrdinary)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Short_Code", Me.SupplierManufacturerShortCode)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Name_1", Me.SupplierManufacturerName1)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Name_2", Me.SupplierManufacturerName2)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Name_3", Me.SupplierManufacturerName3)
                        .Parameters.AddWithValue("@Unit_Price_Term_Type", Me.UnitPriceTermType)
                        .Parameters.AddWithValue("@Total_Invoice_Amount", Me.TotalInvoiceAmount)
                        .Parameters.AddWithValue("@Total_Invoice_Currency_Code", Me.TotalInvoiceCurrencyCode)
                        .Parameters.AddWithValue("@Total_Invoice_Exchange_Rate", Me.TotalInvoiceExchangeRate)
                        .Parameters.AddWithValue("@Optional_Item_Charge_Amount", Me.OptionalItemChargeAmount)
                        .Parameters.AddWithValue("@Optional_Item_Charge_Currency_Code", Me.OptionalItemChargeCurrencyCode)
                        .Parameters.AddWithValue("@Optional_Item_Charge_Exchange_Rate", Me.OptionalItemChargeExchangeRate)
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
                        .Parameters.AddWithValue("@FOB_Amount", Me.FOBAmount)
                        .Parameters.AddWithValue("@CAndF_Amount", Me.CAndFAmount)
                        .Parameters.AddWithValue("@CIF_Amount", Me.CIFAmount)
                        .Parameters.AddWithValue("@Custom_Value", Me.CustomValue)
                        ' Same 1 and 0 encoding as the MySQL branch, so all three engines hold
                        ' identical flag values for the same invoice.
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

                        ' For synchronization
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        ' Keys come from the method arguments, as in the MySQL branch, not from
                        ' the copies of sInvoice's key fields.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' The row count is discarded here too, so a key that matches no row saves
                        ' nothing without any message.
                        .ExecuteNonQuery()
                    End With
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch exSql As SqlException

                    mstrErrorMessage = ""
                    ' The message text is looked up by the SQL Server error number. A blank or
                    ' whitespace-only result falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSql.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Update Invoice")
                    Else
                        MessageBox.Show("Invoice - " & mstrErrorMessage, "Update Invoice")
                    End If

                    ' Only a member of the Windows Administrators role gets the extra LogNoPrompt
                    ' entry. The ErrorDatabase logging below happens for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSql)
                    End If

                    ' MessageBox.Show is modal, so this log entry is written only after the user
                    ' dismisses the dialog. Unlike LogNoPrompt above, it runs for every user.
                    TradEConnectDC.ErrorDatabase.LogException(exSql)

                Catch ex As Exception
                    ' Only SqlException is handled in this branch. Every other exception goes back
                    ' to the caller with no dialog and no log entry.
                    Throw ex
                Finally
                    MyConnection.Close()
                End Try

            Case "SQLite"

                Dim MyConnection As SQLiteConnection

                'Pass in connection string from common registry read
                Dim strMyConnection As String
                strMyConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")

                ' Built outside the Try, so anything thrown while creating the connection reaches
                ' the caller with no dialog and no log entry.
                MyConnection = New SQLiteConnection(strMyConnection)
                Dim MyCommand As New SQLiteCommand

                ' Open is inside the Try, so a SQLiteException from a failed open gets the same
                ' dialog and logging as one from the update itself.
                Try

                    MyConnection.Open()
                    With MyCommand
                        .Connection = MyConnection
                        .CommandTimeout = 120
                        ' System.Data.SQLite accepts the same @name text as the SQL Server branch,
                        ' so the two statements can be kept identical.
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
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID " & _
                            "AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Invoice_Number", Me.InvoiceNumber)
                        ' Same rule as the other branches: the MinDate() value means no date and
                        ' is stored as NULL.
                        If Me.InvoiceDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Invoice_Date", Me.InvoiceDate)
                        End If
                        ' As in the other branches, this text comes from the instance, not from
                        ' sInvoice.
                        .Parameters.AddWithValue("@Invoice_Date_Text", Me.InvoiceDateText)
                        If Me.AdValoremRateIndicator = True Then
                            .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Supplier_Importer_Relationship_Other_Than_Ordinary", Me.SupplierImporterRelationshipOtherThanOrdinary)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Short_Code", Me.SupplierManufacturerShortCode)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Code", Me.SupplierManufacturerCode)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Name_1", Me.SupplierManufacturerName1)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Name_2", Me.SupplierManufacturerName2)
                        .Parameters.AddWithValue("@Supplier_Manufacturer_Name_3", Me.SupplierManufacturerName3)
                        .Parameters.AddWithValue("@Unit_Price_Term_Type", Me.UnitPriceTermType)
                        .Parameters.AddWithValue("@Total_Invoice_Amount", Me.TotalInvoiceAmount)
                        .Parameters.AddWithValue("@Total_Invoice_Currency_Code", Me.TotalInvoiceCurrencyCode)
                        .Parameters.AddWithValue("@Total_Invoice_Exchange_Rate", Me.TotalInvoiceExchangeRate)
                        .Parameters.AddWithValue("@Optional_Item_Charge_Amount", Me.OptionalItemChargeAmount)
                        .Parameters.AddWithValue("@Optional_Item_Charge_Currency_Code", Me.OptionalItemChargeCurrencyCode)
                        .Parameters.AddWithValue("@Optional_Item_Charge_Exchange_Rate", Me.OptionalItemChargeExchangeRate)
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
                        .Parameters.AddWithValue("@FOB_Amount", Me.FOBAmount)
                        .Parameters.AddWithValue("@CAndF_Amount", Me.CAndFAmount)
                        .Parameters.AddWithValue("@CIF_Amount", Me.CIFAmount)
                        .Parameters.AddWithValue("@Custom_Value", Me.CustomValue)
                        ' Same 1 and 0 encoding as the other branches, so all three engines hold
                        ' identical flag values for the same invoice.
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

                        ' For synchronization
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        ' Keys come from the method arguments, as in the MySQL branch, not from
                        ' the copies of sInvoice's key fields.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' The row count is discarded here too, so a key that matches no row saves
                        ' nothing without any message.
                        .ExecuteNonQuery()
                    End With
                    MyCommand = Nothing
                    MyConnection.Close()

                Catch exSQLite As SQLiteException
                    ' The provider's own message is shown as it is. There is no lookup by error
                    ' code here, unlike the SQL Server branch.
                    MessageBox.Show("Invoice - " & exSQLite.Message, "Update Invoice")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If

                    ' As in the SQL Server branch, this runs only after the modal dialog above is
                    ' dismissed, and for every user.
                    TradEConnectDC.ErrorDatabase.LogException(exSQLite)

                Catch ex As Exception
                    ' Only SQLiteException is handled in this branch. Every other exception goes
                    ' back to the caller with no dialog and no log entry.
                    Throw ex
                Finally
                    MyConnection.Close()
                End Try

            ' strDatabaseType matched none of "MySQL", "SQLEXPRESS" or "SQLite". Nothing is
            ' written and the method returns normally after the prompt.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#End Region

End Class
