Option Strict Off
Option Explicit On

Imports QuareVel.Shared.Interfaces
Imports TradEConnectShared
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Business.Rules.Base

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements IInvoice


    ''' <summary>
    ''' Writes one new row to TTEC_TED_INVOICE in whichever database the registry setting names.
    ''' All fields of sInvoice are first copied onto this instance, and the parameters are then
    ''' read from the instance, so afterwards the instance holds the last invoice saved. Error
    ''' handling depends on the database. MySQL errors are logged without a message box. SQL
    ''' Server Express and SQLite errors show a message box and are logged. Any other exception
    ''' goes back to the caller.
    ''' </summary>
    Public Sub Save(ByVal sInvoice As QuareVel.Shared.Structures.structInvoice) Implements IInvoice.Save
        ' This string selects the branch below. Any value other than "MySQL", "SQLEXPRESS" or
        ' "SQLite" reaches Case Else, and nothing is written.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        ' These copies must run before the Select Case, because every branch binds Me.* and
        ' not sInvoice.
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
        ' TimeStamp is copied here, but every branch fills the Time_Stamp column from
        ' DateTime.Now. The stored value is therefore the local clock at insert time, not this
        ' field.
        Me.TimeStamp = sInvoice.TimeStamp

        ' The three branches run the same insert through different providers. A column added,
        ' removed or reordered has to be changed in all three command texts and all three
        ' parameter lists.
        Select Case strDBType
            Case "MySQL"
                ' The connection string comes from the registry for this database type. The
                ' second argument is empty in all three branches.
                Dim strConnection = CalnoRixRegReader.getConnString(strDBType, "")
                Dim dbConn As MySqlConnection = New MySqlConnection(strConnection)
                Dim SelectCommand As MySqlCommand = New MySqlCommand
                Try
                    dbConn.Open()
                    With SelectCommand
                        .Connection = dbConn
                        ' The insert may run for up to 120 seconds before the provider stops
                        ' it with an error.
                        .CommandTimeout = 120
                        ' The column list and the VALUES list must keep the same order and
                        ' count, 54 entries each. MySQL placeholders here carry a ? prefix,
                        ' while the other two branches use @.
                        .CommandText = "INSERT INTO TTEC_TED_INVOICE ( Job_Number, CR_Number, User_ID, " & _
                            "Sequence_Number, Invoice_Number, Invoice_Date, Invoice_Date_Text, " & _
                            "Ad_Valorem_Rate_Indicator, Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                            "Supplier_Manufacturer_Short_Code, Supplier_Manufacturer_Code, " & _
                            "Supplier_Manufacturer_Name_1, Supplier_Manufacturer_Name_2, Supplier_Manufacturer_Name_3, " & _
                            "Unit_Price_Term_Type, Total_Invoice_Amount, Total_Invoice_Currency_Code, " & _
                            "Total_Invoice_Exchange_Rate, Optional_Item_Charge_Amount, " & _
                            "Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, " & _
                            "Freight_Charge_Amount, Freight_Charge_Currency_Code, " & _
                            "Freight_Charge_Exchange_Rate, Freight_Charge_Percent, " & _
                            "Insurance_Charge_Amount, Insurance_Charge_Currency_Code, " & _
                            "Insurance_Charge_Exchange_Rate, Insurance_Charge_Percent, " & _
                            "Other_Taxable_Charge_Amount, Other_Taxable_Charge_Currency_Code, " & _
                            "Other_Taxable_Charge_Exchange_Rate, Other_Taxable_Charge_Percent, " & _
                            "Other_Taxable_Commission_Charge_Amount, " & _
                            "Other_Taxable_Commission_Charge_Currency_Code, " & _
                            "Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Commission_Charge_Percent, Other_Taxable_Discount_Charge_Amount, " & _
                            "Other_Taxable_Discount_Charge_Currency_Code, Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Discount_Charge_Percent, Other_Taxable_Others_Charge_Amount, " & _
                            "Other_Taxable_Others_Charge_Currency_Code, " & _
                            "Other_Taxable_Others_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Others_Charge_Percent, FOB_Amount, " & _
                            "CAndF_Amount, CIF_Amount, " & _
                            "Custom_Value, Use_Invoice_Indicator, Vehicle_Indicator, Complete_Indicator, Task_ID, " & _
                            "Time_Stamp) " & _
                            "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, " & _
                            "?Sequence_Number, ?Invoice_Number, ?Invoice_Date, ?Invoice_Date_Text, " & _
                            "?Ad_Valorem_Rate_Indicator, ?Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                            "?Supplier_Manufacturer_Short_Code, ?Supplier_Manufacturer_Code, " & _
                            "?Supplier_Manufacturer_Name_1, ?Supplier_Manufacturer_Name_2, ?Supplier_Manufacturer_Name_3, " & _
                            "?Unit_Price_Term_Type, ?Total_Invoice_Amount, ?Total_Invoice_Currency_Code, " & _
                            "?Total_Invoice_Exchange_Rate, ?Optional_Item_Charge_Amount, " & _
                            "?Optional_Item_Charge_Currency_Code, ?Optional_Item_Charge_Exchange_Rate, " & _
                            "?Freight_Charge_Amount, ?Freight_Charge_Currency_Code, " & _
                            "?Freight_Charge_Exchange_Rate, ?Freight_Charge_Percent, " & _
                            "?Insurance_Charge_Amount, ?Insurance_Charge_Currency_Code, " & _
                            "?Insurance_Charge_Exchange_Rate, ?Insurance_Charge_Percent, " & _
                            "?Other_Taxable_Charge_Amount, ?Other_Taxable_Charge_Currency_Code, " & _
                            "?Other_Taxable_Charge_Exchange_Rate, ?Other_Taxable_Charge_Percent, " & _
                            "?Other_Taxable_Commission_Charge_Amount, " & _
                            "?Other_Taxable_Commission_Charge_Currency_Code, " & _
                            "?Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                            "?Other_Taxable_Commission_Charge_Percent, ?Other_Taxable_Discount_Charge_Amount, " & _
                            "?Other_Taxable_Discount_Charge_Currency_Code, ?Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                            "?Other_Taxable_Discount_Charge_Percent, ?Other_Taxable_Others_Charge_Amount, " & _
                            "?Other_Taxable_Others_Charge_Currency_Code, " & _
                            "?Other_Taxable_Others_Charge_Exchange_Rate, " & _
                            "?Other_Taxable_Others_Charge_Percent, ?FOB_Amount, " & _
                            "?CAndF_Amount, ?CIF_Amount, " & _
                            "?Custom_Value, ?Use_Invoice_Indicator, ?Vehicle_Indicator, " & _
                            "?Complete_Indicator, ?Task_ID, ?Time_Stamp)"

                        ' MySQL binds these by name, so each name must match its ?placeholder
                        ' in the command text exactly, prefix included.
                        .Parameters.Add("?Job_Number", Me.JobNumber)
                        .Parameters.Add("?CR_Number", Me.CRNumber)
                        .Parameters.Add("?User_ID", Me.UserID)
                        .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                        .Parameters.Add("?Invoice_Number", Me.InvoiceNumber)
                        ' When the invoice has no date (MinDate), MySQL stores MinDate itself.
                        ' The SQL Server Express and SQLite branches store NULL in that case,
                        ' so undated rows differ between databases.
                        If Me.InvoiceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Invoice_Date", CalnoRixConstant.MinDate)
                        Else
                            .Parameters.Add("?Invoice_Date", Me.InvoiceDate)
                        End If
                        .Parameters.Add("?Invoice_Date_Text", Me.InvoiceDateText)
                        ' Booleans are sent as 1 or 0, so the indicator columns receive
                        ' integers in every database.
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
                        ' The same 1/0 mapping applies to the use-invoice, vehicle and
                        ' complete flags.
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
                        ' This is the local time of this machine at the moment of the insert,
                        ' not sInvoice.TimeStamp.
                        .Parameters.Add("?Time_Stamp", System.DateTime.Now)
                        ' Each call inserts exactly one row, so saving the same invoice twice
                        ' adds two rows unless a key on the table rejects the second. A
                        ' rejection arrives as a MySqlException and is handled below.
                        .ExecuteNonQuery()
                    End With
                    SelectCommand = Nothing
                    dbConn.Close()
                Catch SqlExcept As MySqlException
                    ' LogNoPrompt is called only when the current Windows user is in the
                    ' Administrator built-in role. ErrorDatabase.LogException on the next line
                    ' runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    ErrorDatabase.LogException(SqlExcept)
                Catch Exist As Exception
                    Throw Exist
                Finally
                    dbConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection = CalnoRixRegReader.getConnString(strDBType, "")
                Dim dbConn As New SqlConnection(strConnection)
                Dim SelectCommand As New SqlCommand
                Try
                    dbConn.Open()
                    With SelectCommand
                        .Connection = dbConn
                        .CommandTimeout = 120
                        ' This is the same statement with @ placeholders, which SqlClient
                        ' binds by name.
                        .CommandText = "INSERT INTO TTEC_TED_INVOICE ( Job_Number, CR_Number, User_ID, " & _
                            "Sequence_Number, Invoice_Number, Invoice_Date, Invoice_Date_Text, " & _
                            "Ad_Valorem_Rate_Indicator, Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                            "Supplier_Manufacturer_Short_Code, Supplier_Manufacturer_Code, " & _
                            "Supplier_Manufacturer_Name_1, Supplier_Manufacturer_Name_2, Supplier_Manufacturer_Name_3, " & _
                            "Unit_Price_Term_Type, Total_Invoice_Amount, Total_Invoice_Currency_Code, " & _
                            "Total_Invoice_Exchange_Rate, Optional_Item_Charge_Amount, " & _
                            "Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, " & _
                            "Freight_Charge_Amount, Freight_Charge_Currency_Code, " & _
                            "Freight_Charge_Exchange_Rate, Freight_Charge_Percent, " & _
                            "Insurance_Charge_Amount, Insurance_Charge_Currency_Code, " & _
                            "Insurance_Charge_Exchange_Rate, Insurance_Charge_Percent, " & _
                            "Other_Taxable_Charge_Amount, Other_Taxable_Charge_Currency_Code, " & _
                            "Other_Taxable_Charge_Exchange_Rate, Other_Taxable_Charge_Percent, " & _
                            "Other_Taxable_Commission_Charge_Amount, " & _
                            "Other_Taxable_Commission_Charge_Currency_Code, " & _
                            "Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Commission_Charge_Percent, Other_Taxable_Discount_Charge_Amount, " & _
                            "Other_Taxable_Discount_Charge_Currency_Code, Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Discount_Charge_Percent, Other_Taxable_Others_Charge_Amount, " & _
                            "Other_Taxable_Others_Charge_Currency_Code, " & _
                            "Other_Taxable_Others_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Others_Charge_Percent, FOB_Amount, " & _
                            "CAndF_Amount, CIF_Amount, " & _
                            "Custom_Value, Use_Invoice_Indicator, Vehicle_Indicator, Complete_Indicator, Task_ID, " & _
                            "Time_Stamp) " & _
                            "VALUES ( @Job_Number, @CR_Number, @User_ID, " & _
                            "@Sequence_Number, @Invoice_Number, @Invoice_Date, @Invoice_Date_Text, " & _
                            "@Ad_Valorem_Rate_Indicator, @Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                            "@Supplier_Manufacturer_Short_Code, @Supplier_Manufacturer_Code, " & _
                            "@Supplier_Manufacturer_Name_1, @Supplier_Manufacturer_Name_2, @Supplier_Manufacturer_Name_3, " & _
                            "@Unit_Price_Term_Type, @Total_Invoice_Amount, @Total_Invoice_Currency_Code, " & _
                            "@Total_Invoice_Exchange_Rate, @Optional_Item_Charge_Amount, " & _
                            "@Optional_Item_Charge_Currency_Code, @Optional_Item_Charge_Exchange_Rate, " & _
                            "@Freight_Charge_Amount, @Freight_Charge_Currency_Code, " & _
                            "@Freight_Charge_Exchange_Rate, @Freight_Charge_Percent, " & _
                            "@Insurance_Charge_Amount, @Insurance_Charge_Currency_Code, " & _
                            "@Insurance_Charge_Exchange_Rate, @Insurance_Charge_Percent, " & _
                            "@Other_Taxable_Charge_Amount, @Other_Taxable_Charge_Currency_Code, " & _
                            "@Other_Taxable_Charge_Exchange_Rate, @Other_Taxable_Charge_Percent, " & _
                            "@Other_Taxable_Commission_Charge_Amount, " & _
                            "@Other_Taxable_Commission_Charge_Currency_Code, " & _
                            "@Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                            "@Other_Taxable_Commission_Charge_Percent, @Other_Taxable_Discount_Charge_Amount, " & _
                            "@Other_Taxable_Discount_Charge_Currency_Code, @Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                            "@Other_Taxable_Discount_Charge_Percent, @Other_Taxable_Others_Charge_Amount, " & _
                            "@Other_Taxable_Others_Charge_Currency_Code, " & _
                            "@Other_Taxable_Others_Charge_Exchange_Rate, " & _
                            "@Other_Taxable_Others_Charge_Percent, @FOB_Amount, " & _
                            "@CAndF_Amount, @CIF_Amount, " & _
                            "@Custom_Value, @Use_Invoice_Indicator, @Vehicle_Indicator, @Complete_Indicator, @Task_ID, " & _
                            "@Time_Stamp)"

                        ' AddWithValue infers the SQL type from the .NET type of each value.
                        ' Changing the type of a property therefore changes the type sent for
                        ' its column.
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Invoice_Number", Me.InvoiceNumber)
                        ' When the invoice has no date (MinDate), Invoice_Date is stored as
                        ' NULL, so the column must accept NULL.
                        If Me.InvoiceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Invoice_Date", Me.InvoiceDate)
                        End If
                        .Parameters.AddWithValue("@Invoice_Date_Text", Me.InvoiceDateText)
                        ' Each flag is sent as the integer 1 or 0.
                        If Me.AdValoremRateIndicator Then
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
                        ' This is the local time of this machine at the moment of the insert.
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    SelectCommand = Nothing
                    dbConn.Close()
                Catch SqlExcept As SqlException
                    ' The user-facing text is looked up by the SQL Server error number.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcept.Number.ToString)
                    ' If the lookup has no text for this number, a generic message is shown
                    ' instead.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Invoice" & " - " & "Database SQL General Error.  Error has been logged.", "Save Invoice")
                    Else
                        MessageBox.Show("Invoice" & " - " & mstrErrorMessage, "Save Invoice")
                    End If
                    ' MessageBox.Show is modal, so both log calls run only after the user
                    ' dismisses the message.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    ErrorDatabase.LogException(SqlExcept)
                Catch Exist As Exception
                    Throw Exist
                Finally
                    dbConn.Close()
                End Try
            Case "SQLite"
                Dim strConnection = CalnoRixRegReader.getConnString(strDBType, "")
                Dim dbConn As SQLiteConnection = New SQLiteConnection(strConnection)
                Dim SelectCommand As SQLiteCommand = New SQLiteCommand
                Try
                    dbConn.Open()
                    With SelectCommand
                        .Connection = dbConn
                        .CommandTimeout = 120
                        ' This is the same statement as the other branches. System.Data.SQLite
                        ' also binds the @ names.
                        .CommandText = "INSERT INTO TTEC_TED_INVOICE ( Job_Number, CR_Number, User_ID, " & _
                            "Sequence_Number, Invoice_Number, Invoice_Date, Invoice_Date_Text, " & _
                            "Ad_Valorem_Rate_Indicator, Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                            "Supplier_Manufacturer_Short_Code, Supplier_Manufacturer_Code, " & _
                            "Supplier_Manufacturer_Name_1, Supplier_Manufacturer_Name_2, Supplier_Manufacturer_Name_3, " & _
                            "Unit_Price_Term_Type, Total_Invoice_Amount, Total_Invoice_Currency_Code, " & _
                            "Total_Invoice_Exchange_Rate, Optional_Item_Charge_Amount, " & _
                            "Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, " & _
                            "Freight_Charge_Amount, Freight_Charge_Currency_Code, " & _
                            "Freight_Charge_Exchange_Rate, Freight_Charge_Percent, " & _
                            "Insurance_Charge_Amount, Insurance_Charge_Currency_Code, " & _
                            "Insurance_Charge_Exchange_Rate, Insurance_Charge_Percent, " & _
                            "Other_Taxable_Charge_Amount, Other_Taxable_Charge_Currency_Code, " & _
                            "Other_Taxable_Charge_Exchange_Rate, Other_Taxable_Charge_Percent, " & _
                            "Other_Taxable_Commission_Charge_Amount, " & _
                            "Other_Taxable_Commission_Charge_Currency_Code, " & _
                            "Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Commission_Charge_Percent, Other_Taxable_Discount_Charge_Amount, " & _
                            "Other_Taxable_Discount_Charge_Currency_Code, Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Discount_Charge_Percent, Other_Taxable_Others_Charge_Amount, " & _
                            "Other_Taxable_Others_Charge_Currency_Code, " & _
                            "Other_Taxable_Others_Charge_Exchange_Rate, " & _
                            "Other_Taxable_Others_Charge_Percent, FOB_Amount, " & _
                            "CAndF_Amount, CIF_Amount, " & _
                            "Custom_Value, Use_Invoice_Indicator, Vehicle_Indicator, Complete_Indicator, Task_ID, " & _
                            "Time_Stamp) " & _
                            "VALUES ( @Job_Number, @CR_Number, @User_ID, " & _
                            "@Sequence_Number, @Invoice_Number, @Invoice_Date, @Invoice_Date_Text, " & _
                            "@Ad_Valorem_Rate_Indicator, @Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                            "@Supplier_Manufacturer_Short_Code, @Supplier_Manufacturer_Code, " & _
                            "@Supplier_Manufacturer_Name_1, @Supplier_Manufacturer_Name_2, @Supplier_Manufacturer_Name_3, " & _
                            "@Unit_Price_Term_Type, @Total_Invoice_Amount, @Total_Invoice_Currency_Code, " & _
                            "@Total_Invoice_Exchange_Rate, @Optional_Item_Charge_Amount, " & _
                            "@Optional_Item_Charge_Currency_Code, @Optional_Item_Charge_Exchange_Rate, " & _
                            "@Freight_Charge_Amount, @Freight_Charge_Currency_Code, " & _
                            "@Freight_Charge_Exchange_Rate, @Freight_Charge_Percent, " & _
                            "@Insurance_Charge_Amount, @Insurance_Charge_Currency_Code, " & _
                            "@Insurance_Charge_Exchange_Rate, @Insurance_Charge_Percent, " & _
                            "@Other_Taxable_Charge_Amount, @Other_Taxable_Charge_Currency_Code, " & _
                            "@Other_Taxable_Charge_Exchange_Rate, @Other_Taxable_Charge_Percent, " & _
                            "@Other_Taxable_Commission_Charge_Amount, " & _
                            "@Other_Taxable_Commission_Charge_Currency_Code, " & _
                            "@Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                            "@Other_Taxable_Commission_Charge_Percent, @Other_Taxable_Discount_Charge_Amount, " & _
                            "@Other_Taxable_Discount_Charge_Currency_Code, @Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                            "@Other_Taxable_Discount_Charge_Percent, @Other_Taxable_Others_Charge_Amount, " & _
                            "@Other_Taxable_Others_Charge_Currency_Code, " & _
                            "@Other_Taxable_Others_Charge_Exchange_Rate, " & _
                            "@Other_Taxable_Others_Charge_Percent, @FOB_Amount, " & _
                            "@CAndF_Amount, @CIF_Amount, " & _
                            "@Custom_Value, @Use_Invoice_Indicator, @Vehicle_Indicator, @Complete_Indicator, @Task_ID, " & _
                            "@Time_Stamp)"

                        ' The names must match the @placeholders above. AddWithValue infers
                        ' each type from the value passed.
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Invoice_Number", Me.InvoiceNumber)
                        ' When the invoice has no date (MinDate), Invoice_Date is stored as
                        ' NULL, as in the SQL Server Express branch.
                        If Me.InvoiceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Invoice_Date", Me.InvoiceDate)
                        End If
                        .Parameters.AddWithValue("@Invoice_Date_Text", Me.InvoiceDateText)
                        If Me.AdValoremRateIndicator Then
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
                        If Me.UseInvoiceIndicator Then
                            .Parameters.AddWithValue("@Use_Invoice_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Use_Invoice_Indicator", 0)
                        End If
                        If Me.VehicleIndicator Then
                            .Parameters.AddWithValue("@Vehicle_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Vehicle_Indicator", 0)
                        End If
                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' This is the local time of this machine at the moment of the insert.
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    SelectCommand = Nothing
                    dbConn.Close()
                Catch SqlExcept As SQLiteException
                    ' SQLite shows the provider's own message text. This branch does no
                    ' error-number lookup.
                    MessageBox.Show("Invoice" & " - " & SqlExcept.Message, "Save Invoice")
                    ' The message box is modal, so logging waits until the user closes it.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    ErrorDatabase.LogException(SqlExcept)
                Catch Exist As Exception
                    Throw Exist
                Finally
                    dbConn.Close()
                End Try
            Case Else
                ' For an unrecognised database type nothing is inserted and no exception is
                ' raised. The caller sees the same return as after a successful save.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

End Class
