Imports System.Data.OleDb
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IInvoice

#Region " Invoice Properties "

#If False Then ' Left out: these auto-properties repeat the validating properties of InvoiceDC.vb and InvoiceDC.PropertiesAndDelete.vb, which are kept.
    ''' <summary>
    ''' Each property mirrors a column of TTEC_TED_INVOICE. Update fills them from a
    ''' structInvoice before building its parameters.
    ''' </summary>
    Public Property JobNumber As String Implements QuareVel.Shared.Interfaces.IInvoice.JobNumber
    Public Property CRNumber As String Implements QuareVel.Shared.Interfaces.IInvoice.CRNumber
    Public Property UserID As String Implements QuareVel.Shared.Interfaces.IInvoice.UserId
    Public Property SequenceNumber As Integer Implements QuareVel.Shared.Interfaces.IInvoice.SequenceNumber
    Public Property InvoiceNumber As String Implements QuareVel.Shared.Interfaces.IInvoice.InvoiceNumber
    Public Property InvoiceDate As Date Implements QuareVel.Shared.Interfaces.IInvoice.InvoiceDate
    Public Property InvoiceDateText As String Implements QuareVel.Shared.Interfaces.IInvoice.InvoiceDateText
    Public Property AdValoremRateIndicator As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.AdValoremRateIndicator
    Public Property SupplierImporterRelationshipOtherThanOrdinary As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.SupplierImporterRelationshipOtherThanOrdinary
    Public Property SupplierManufacturerShortCode As String Implements QuareVel.Shared.Interfaces.IInvoice.SupplierManufacturerShortCode
    Public Property SupplierManufacturerCode As String Implements QuareVel.Shared.Interfaces.IInvoice.SupplierManufacturerCode
    Public Property SupplierManufacturerName1 As String Implements QuareVel.Shared.Interfaces.IInvoice.SupplierManufacturerName1
    Public Property SupplierManufacturerName2 As String Implements QuareVel.Shared.Interfaces.IInvoice.SupplierManufacturerName2
    Public Property SupplierManufacturerName3 As String Implements QuareVel.Shared.Interfaces.IInvoice.SupplierManufacturerName3
    Public Property UnitPriceTermType As String Implements QuareVel.Shared.Interfaces.IInvoice.UnitPriceTermType
    Public Property TotalInvoiceAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.TotalInvoiceAmount
    Public Property TotalInvoiceCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.TotalInvoiceCurrencyCode
    Public Property TotalInvoiceExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.TotalInvoiceExchangeRate
    Public Property FreightChargeAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.FreightChargeAmount
    Public Property FreightChargeCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.FreightChargeCurrencyCode
    Public Property FreightChargeExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.FreightChargeExchangeRate
    Public Property OptionalItemChargeAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.OptionalItemChargeAmount
    Public Property OptionalItemChargeCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.OptionalItemChargeCurrencyCode
    Public Property OptionalItemChargeExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.OptionalItemChargeExchangeRate
    Public Property FreightChargePercent As Double Implements QuareVel.Shared.Interfaces.IInvoice.FreightChargePercent
    Public Property InsuranceChargeAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.InsuranceChargeAmount
    Public Property InsuranceChargeCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.InsuranceChargeCurrencyCode
    Public Property InsuranceChargeExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.InsuranceChargeExchangeRate
    Public Property InsuranceChargePercent As Double Implements QuareVel.Shared.Interfaces.IInvoice.InsuranceChargePercent
    Public Property OtherTaxableChargeAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableChargeAmount
    Public Property OtherTaxableChargeCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableChargeCurrencyCode
    Public Property OtherTaxableChargeExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableChargeExchangeRate
    Public Property OtherTaxableChargePercent As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableChargePercent
    Public Property OtherTaxableCommissionChargeAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableCommissionChargeAmount
    Public Property OtherTaxableCommissionChargeCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableCommissionChargeCurrencyCode
    Public Property OtherTaxableCommissionChargeExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableCommissionChargeExchangeRate
    Public Property OtherTaxableCommissionChargePercent As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableCommissionChargePercent
    Public Property OtherTaxableDiscountChargeAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableDiscountChargeAmount
    Public Property OtherTaxableDiscountChargeCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableDiscountChargeCurrencyCode
    Public Property OtherTaxableDiscountChargeExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableDiscountChargeExchangeRate
    Public Property OtherTaxableDiscountChargePercent As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableDiscountChargePercent
    Public Property OtherTaxableOthersChargeAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableOthersChargeAmount
    Public Property OtherTaxableOthersChargeCurrencyCode As String Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableOthersChargeCurrencyCode
    Public Property OtherTaxableOthersChargeExchangeRate As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableOthersChargeExchangeRate
    Public Property OtherTaxableOthersChargePercent As Double Implements QuareVel.Shared.Interfaces.IInvoice.OtherTaxableOthersChargePercent
    Public Property FOBAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.FOBAmount
    Public Property CAndFAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.CAndFAmount
    Public Property CIFAmount As Double Implements QuareVel.Shared.Interfaces.IInvoice.CIFAmount
    Public Property CustomValue As Double Implements QuareVel.Shared.Interfaces.IInvoice.CustomValue
    Public Property UseInvoiceIndicator As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.UseInvoiceIndicator
    Public Property VehicleIndicator As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.VehicleIndicator
    Public Property CompleteIndicator As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.CompleteIndicator
    Public Property TaskID As String
    Public Property TimeStamp As DateTime
#End If

#End Region 'Invoice Properties

#Region " Public Methods "

    ''' <summary>
    ''' Writes one invoice row inside the caller's SQLite transaction and never commits or rolls
    ''' it back. The row is chosen by the four ByRef key arguments, not by the key fields of
    ''' sInvoice. An SQLiteException is shown, logged and passed back, so the caller can roll its
    ''' transaction back. Any other exception goes back to the caller.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sInvoice As structInvoice,
                           ByRef strJobNumber As String, ByRef strCRNumber As String,
                           ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IInvoice.Update

        ' The command is bound to the caller's connection and transaction below. Because of
        ' that, the statement only runs if tr is still open when Update is called.
        Dim aUpdatCmd As New SQLiteCommand

        'Set the object properties from sInvoice properties/fields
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

        ' All copies into Me happen before this point, so the properties hold the new values
        ' even when the statement fails.
        Try
            With aUpdatCmd
                .Connection = tr.Connection
                .Transaction = tr
                ' Parameter names in this text must match the names added below. The WHERE
                ' clause needs all four key values, so a row with any of them different is not
                ' touched.
                .CommandText = "UPDATE TTEC_TED_INVOICE " &
                                "SET Invoice_Number = @Invoice_Number, " &
                                "Invoice_Date = @Invoice_Date, " &
                                "Invoice_Date_Text = @Invoice_Date_Text, " &
                                "Ad_Valorem_Rate_Indicator = @Ad_Valorem_Rate_Indicator, " &
                                "Supplier_Importer_Relationship_Other_Than_Ordinary = @Supplier_Importer_Relationship_Other_Than_Ordinary, " &
                                "Supplier_Manufacturer_Short_Code = @Supplier_Manufacturer_Short_Code, " &
                                "Supplier_Manufacturer_Code = @Supplier_Manufacturer_Code, " &
                                "Supplier_Manufacturer_Name_1 = @Supplier_Manufacturer_Name_1, " &
                                "Supplier_Manufacturer_Name_2 = @Supplier_Manufacturer_Name_2, " &
                                "Supplier_Manufacturer_Name_3 = @Supplier_Manufacturer_Name_3, " &
                                "Unit_Price_Term_Type = @Unit_Price_Term_Type, " &
                                "Total_Invoice_Amount = @Total_Invoice_Amount, " &
                                "Total_Invoice_Currency_Code = @Total_Invoice_Currency_Code, " &
                                "Total_Invoice_Exchange_Rate = @Total_Invoice_Exchange_Rate, " &
                                "Optional_Item_Charge_Amount = @Optional_Item_Charge_Amount, " &
                                "Optional_Item_Charge_Currency_Code = @Optional_Item_Charge_Currency_Code, " &
                                "Optional_Item_Charge_Exchange_Rate = @Optional_Item_Charge_Exchange_Rate, " &
                                "Freight_Charge_Amount = @Freight_Charge_Amount, " &
                                "Freight_Charge_Currency_Code = @Freight_Charge_Currency_Code, " &
                                "Freight_Charge_Exchange_Rate = @Freight_Charge_Exchange_Rate, " &
                                "Freight_Charge_Percent = @Freight_Charge_Percent, " &
                                "Insurance_Charge_Amount = @Insurance_Charge_Amount, " &
                                "Insurance_Charge_Currency_Code = @Insurance_Charge_Currency_Code, " &
                                "Insurance_Charge_Exchange_Rate = @Insurance_Charge_Exchange_Rate, " &
                                "Insurance_Charge_Percent = @Insurance_Charge_Percent, " &
                                "Other_Taxable_Charge_Amount = @Other_Taxable_Charge_Amount, " &
                                "Other_Taxable_Charge_Currency_Code = @Other_Taxable_Charge_Currency_Code, " &
                                "Other_Taxable_Charge_Exchange_Rate = @Other_Taxable_Charge_Exchange_Rate, " &
                                "Other_Taxable_Charge_Percent = @Other_Taxable_Charge_Percent, " &
                                "Other_Taxable_Commission_Charge_Amount = @Other_Taxable_Commission_Charge_Amount, " &
                                "Other_Taxable_Commission_Charge_Currency_Code = @Other_Taxable_Commission_Charge_Currency_Code, " &
                                "Other_Taxable_Commission_Charge_Exchange_Rate = @Other_Taxable_Commission_Charge_Exchange_Rate, " &
                                "Other_Taxable_Commission_Charge_Percent = @Other_Taxable_Commission_Charge_Percent, " &
                                "Other_Taxable_Discount_Charge_Amount = @Other_Taxable_Discount_Charge_Amount, " &
                                "Other_Taxable_Discount_Charge_Currency_Code = @Other_Taxable_Discount_Charge_Currency_Code, " &
                                "Other_Taxable_Discount_Charge_Exchange_Rate = @Other_Taxable_Discount_Charge_Exchange_Rate, " &
                                "Other_Taxable_Discount_Charge_Percent = @Other_Taxable_Discount_Charge_Percent, " &
                                "Other_Taxable_Others_Charge_Amount = @Other_Taxable_Others_Charge_Amount, " &
                                "Other_Taxable_Others_Charge_Currency_Code = @Other_Taxable_Others_Charge_Currency_Code, " &
                                "Other_Taxable_Others_Charge_Exchange_Rate = @Other_Taxable_Others_Charge_Exchange_Rate, " &
                                "Other_Taxable_Others_Charge_Percent = @Other_Taxable_Others_Charge_Percent, " &
                                "FOB_Amount = @FOB_Amount, " &
                                "CAndF_Amount = @CAndF_Amount, " &
                                "CIF_Amount = @CIF_Amount, " &
                                "Custom_Value = @Custom_Value, " &
                                "Use_Invoice_Indicator = @Use_Invoice_Indicator, " &
                                "Vehicle_Indicator = @Vehicle_Indicator, " &
                                "Complete_Indicator = @Complete_Indicator, " &
                                "Task_ID = @Task_ID, " &
                                "Time_Stamp = @Time_Stamp " &
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Invoice_Number", Me.InvoiceNumber)

                ' MinDate marks an invoice with no date. It is stored as NULL rather than as
                ' that date.
                If Me.InvoiceDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@Invoice_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Invoice_Date", Me.InvoiceDate)
                End If

                .Parameters.AddWithValue("@Invoice_Date_Text", Me.InvoiceDateText)

                ' Boolean flags are written as 1 or 0 so the column holds an integer whichever
                ' way the provider would map a Boolean.
                If Me.AdValoremRateIndicator = True Then
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 0)
                End If

                ' This flag is passed as a Boolean, unlike the indicators above and below, and
                ' the provider decides how it is stored.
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
                ' Time_Stamp is always the local clock at the moment the statement is built.
                ' The TimeStamp copied from sInvoice is not what reaches the row.
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                ' The key comes from the ByRef arguments. Passing values that differ from
                ' sInvoice updates a different row, or none at all.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                ' The affected-row count is ignored. If no row matches the key, nothing is
                ' written and no error is raised.
                .ExecuteNonQuery()
            End With
            aUpdatCmd = Nothing
        Catch ex As SQLiteException
            MessageBox.Show("Invoice - " & ex.Message, "Update Invoice")
            ' The Windows event log entry is only written for administrators, because writing
            ' there may need elevated rights. The database error log below is written for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Saves pending inserts and updates from the first table of dsInvoice. Each call opens its
    ''' own connection and transaction for the database type read through CalnoRixRegReader. The
    ''' result is True only when at least one row was written and committed. strErrorMessage
    ''' comes back empty on success, holds the exception text on failure, and holds a fixed note
    ''' when nothing was pending.
    ''' </summary>
    Public Function UpdateRecords(dsInvoice As DataSet,
                                    ByRef strJobNumber As String, ByRef strCRNumber As String,
                                    ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.UpdateRecords
        ' Only the exact strings MySQL, SQLEXPRESS and SQLite select a branch. Any other value
        ' falls to Case Else.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim intReturnCode As Integer = 0

        Select Case strDatabaseType
            Case "MySQL"
                Dim sqlDAdapter As MySqlDataAdapter
                Dim sqlCBuilder As MySqlCommandBuilder
                Dim strConn As String
                Dim mysqlCmd As New MySqlCommand
                Dim sqlConn As MySqlConnection
                Dim sqlTrans As MySqlTransaction = Nothing

                strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlConn = New MySqlConnection(strConn)
                strErrorMessage = ""

                ' GetChanges returns a new DataSet holding only changed rows, or Nothing when
                ' there are none. Because of this, the adapter accepts changes on the copy,
                ' and the caller's rows keep their Added or Modified state after a successful
                ' save.
                dsInvoice = dsInvoice.GetChanges

                If Not (dsInvoice Is Nothing) Then
                    Try
                        sqlConn.Open()
                        With mysqlCmd
                            .Connection = sqlConn
                            ' 120 seconds allows for large batches. The builder-generated
                            ' commands take this timeout from the select command.
                            .CommandTimeout = 120
                            ' This select is never run to fetch data. The command builder uses
                            ' its schema to generate INSERT and UPDATE statements, and it
                            ' needs a primary key on the table to build the UPDATE.
                            .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                        End With

                        sqlDAdapter = New MySqlDataAdapter(mysqlCmd)
                        sqlCBuilder = New MySqlCommandBuilder(sqlDAdapter)

                        ' The transaction is begun only after the connection is open. It is
                        ' then attached to the select command so that the generated commands
                        ' run inside it.
                        sqlTrans = sqlConn.BeginTransaction

                        mysqlCmd.Transaction = sqlTrans

                        ' Only Added and Modified rows are sent, so deleted rows in the
                        ' DataSet are never removed from the table. Update returns the number
                        ' of rows affected. For example, 2 new rows and 1 edited row give 3.
                        intReturnCode += sqlDAdapter.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' A row error on any row rolls back the whole batch and forces the
                        ' result to False, even if other rows succeeded.
                        If dsInvoice.HasErrors = False Then
                            sqlTrans.Commit()
                        Else
                            sqlTrans.Rollback()
                            intReturnCode = 0
                        End If
                    Catch ex As MySqlException
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        ' The count is cleared before rollback so the method reports failure
                        ' whatever happens next.
                        intReturnCode = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intReturnCode = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        ' The connection is closed on every path, including after commit,
                        ' rollback or an unhandled exception.
                        sqlConn.Close()
                    End Try
                Else
                    ' With nothing to save, the count stays 0, so the method returns False
                    ' along with this note.
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLEXPRESS"
                Dim sqlDAdapter As SqlDataAdapter
                Dim sqlCBuilder As SqlCommandBuilder
                Dim strConn As String
                Dim sqlCmd As New SqlCommand
                Dim sqlConn As SqlConnection
                Dim sqlTrans As SqlTransaction = Nothing

                strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlConn = New SqlConnection(strConn)
                strErrorMessage = ""

                dsInvoice = dsInvoice.GetChanges

                If Not (dsInvoice Is Nothing) Then
                    Try
                        sqlConn.Open()
                        With sqlCmd
                            .Connection = sqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                        End With

                        sqlDAdapter = New SqlDataAdapter(sqlCmd)
                        sqlCBuilder = New SqlCommandBuilder(sqlDAdapter)

                        sqlTrans = sqlConn.BeginTransaction

                        sqlCmd.Transaction = sqlTrans

                        intReturnCode += sqlDAdapter.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsInvoice.HasErrors = False Then
                            sqlTrans.Commit()
                        Else
                            sqlTrans.Rollback()
                            intReturnCode = 0
                        End If
                    Catch ex As SqlException
                        mstrErrorMessage = ""
                        ' The SQL Server error number is looked up in the XML message table so
                        ' the user sees a readable message instead of the raw text.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                        ' An empty lookup result falls back to a generic message. The raw
                        ' exception text still reaches strErrorMessage below.
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Invoice - " & "Database SQL General Error.  Error has been logged.", "Update Invoice")
                        Else
                            MessageBox.Show("Invoice - " & mstrErrorMessage, "Update Invoice")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intReturnCode = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intReturnCode = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        sqlConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case "SQLite"
                Dim sqlDAdapter As SQLiteDataAdapter
                Dim sqlCBuilder As SQLiteCommandBuilder
                Dim strConn As String
                Dim sqlCmd As New SQLiteCommand
                Dim sqlConn As SQLiteConnection
                Dim sqlTrans As SQLiteTransaction = Nothing

                strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlConn = New SQLiteConnection(strConn)
                strErrorMessage = ""

                dsInvoice = dsInvoice.GetChanges

                If Not (dsInvoice Is Nothing) Then
                    Try
                        sqlConn.Open()
                        With sqlCmd
                            .Connection = sqlConn
                            ' SQLite applies this timeout to each generated command in the
                            ' same way as the other providers.
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                        End With

                        sqlDAdapter = New SQLiteDataAdapter(sqlCmd)
                        sqlCBuilder = New SQLiteCommandBuilder(sqlDAdapter)

                        ' SQLite allows only one writer at a time. The transaction holds the
                        ' write lock until Commit or Rollback, and Finally releases it by
                        ' closing the connection.
                        sqlTrans = sqlConn.BeginTransaction()

                        sqlCmd.Transaction = sqlTrans

                        intReturnCode += sqlDAdapter.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsInvoice.HasErrors = False Then
                            sqlTrans.Commit()
                        Else
                            sqlTrans.Rollback()
                            intReturnCode = 0
                        End If
                    Catch ex As SQLiteException
                        ' Unlike the MySQL branch, SQLite errors are shown to the user here as
                        ' well as logged.
                        MessageBox.Show("Invoice - " & ex.Message, "Update Invoice")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(ex)
                        End If
                        ErrorDatabase.LogException(ex)
                        intReturnCode = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = ex.Message
                    Catch ex As Exception
                        intReturnCode = 0
                        If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                        strErrorMessage = ex.Message
                    Finally
                        sqlConn.Close()
                    End Try
                Else
                    strErrorMessage = "No changes were contained in the DataSet."
                End If
            Case Else
                ' An unrecognised database type leaves the count at 0, so the method returns
                ' False without touching the database.
                MessageBox.Show("Please check configuration.")
        End Select

        ' True means at least one row was written and committed. Zero changed rows always
        ' yields False, even when nothing failed.
        Return (intReturnCode > 0)
    End Function

    ''' <summary>
    ''' If a trans is specified use the trans version of Update Records
    ''' </summary>
    <CLSCompliant(False)>
    Public Function UpdateRecords(ByVal tr As MySqlTransaction, dsInvoice As DataSet,
                                    ByRef strJobNumber As String, ByRef strCRNumber As String,
                                    ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.UpdateRecords
        ' Runs on the caller's MySQL transaction and never commits; committing is left to the
        ' caller. On a row error or an exception it rolls back the caller's transaction
        ' itself. After a False result, the caller must not commit or roll back again.
        Dim intReturnCode As Integer = 0

        Dim sqlDAdapter As MySqlDataAdapter
        Dim sqlCBuilder As MySqlCommandBuilder
        Dim mysqlCmd As New MySqlCommand

        strErrorMessage = ""

        ' Only the local copy of changes is saved, so the caller's DataSet keeps its pending
        ' state.
        dsInvoice = dsInvoice.GetChanges

        If Not (dsInvoice Is Nothing) Then
            Try
                With mysqlCmd
                    ' The connection comes from the transaction, so it must already be open.
                    ' This method neither opens nor closes it.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                End With

                sqlDAdapter = New MySqlDataAdapter(mysqlCmd)
                ' The generated commands inherit the connection and transaction of mysqlCmd.
                ' Setting them above is what keeps the writes inside tr.
                sqlCBuilder = New MySqlCommandBuilder(sqlDAdapter)


                ' Only inserts and updates are sent, and deleted rows are skipped, the same as
                ' in the self-contained overload.
                intReturnCode += sqlDAdapter.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' Row errors undo all work done so far in tr, including work the caller did
                ' before this call.
                If dsInvoice.HasErrors = True Then
                    tr.Rollback()
                    intReturnCode = 0
                End If

            Catch ex As MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                intReturnCode = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnCode = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intReturnCode > 0)
    End Function

    ''' <summary>
    ''' SQL Server form of the transaction overload. It follows the same rules: the caller opens
    ''' the connection and commits, while this method rolls tr back on any failure and returns
    ''' False.
    ''' </summary>
    <CLSCompliant(False)>
    Public Function UpdateRecords(ByVal tr As SqlTransaction, dsInvoice As DataSet,
                                    ByRef strJobNumber As String, ByRef strCRNumber As String,
                                    ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.UpdateRecords
        Dim intReturnCode As Integer = 0

        Dim sqlDAdapter As SqlDataAdapter
        Dim sqlCBuilder As SqlCommandBuilder
        Dim sqlCmd As New SqlCommand

        strErrorMessage = ""

        dsInvoice = dsInvoice.GetChanges

        If Not (dsInvoice Is Nothing) Then
            Try
                With sqlCmd
                    ' tr.Connection must be open and owned by the caller. This method never
                    ' closes it.
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                End With

                sqlDAdapter = New SqlDataAdapter(sqlCmd)
                sqlCBuilder = New SqlCommandBuilder(sqlDAdapter)


                intReturnCode += sqlDAdapter.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                ' With no row errors, tr is left open and uncommitted for the caller to
                ' finish.
                If dsInvoice.HasErrors = True Then
                    tr.Rollback()
                    intReturnCode = 0
                End If

            Catch ex As SqlException
                mstrErrorMessage = ""
                ' The message is looked up by SQL Server error number, as in the
                ' self-contained SQL Server branch, so both paths show the same text.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Invoice - " & "Database SQL General Error.  Error has been logged.", "Update Invoice")
                Else
                    MessageBox.Show("Invoice - " & mstrErrorMessage, "Update Invoice")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                intReturnCode = 0
                ' Rolling back here ends tr for the caller as well. Any later use of tr by the
                ' caller must allow for that.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intReturnCode = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        Return (intReturnCode > 0)
    End Function

#End Region 'Public Methods

End Class 'InvoiceDC
