Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports QuareVel.DC.QuareVelException
Imports CalnoRix.TradEConnect.Runtime
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements IInvoice


    ''' <summary>
    ''' Inserts one invoice row inside a SQLite transaction owned by the caller. The command takes
    ''' its connection from tr, so tr and its connection must be open. This method never commits or
    ''' rolls back.
    ''' </summary>
    <System.CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sInvoice As structInvoice) Implements IInvoice.Save

        ' Dimension variables.
        Dim l_SQLiteCmd_Save As New SQLiteCommand

        ' Fill public properties.
        Me.JobNumber = sInvoice.JobNumber
        ' The values are copied onto the instance before the insert, so they remain on the object
        ' afterwards even if the insert fails.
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

            ' Set command object properties.
            With l_SQLiteCmd_Save
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_INVOICE " & _
                                "( " & _
                                "Job_Number, " & _
                                "CR_Number, " & _
                                "User_ID, " & _
                                "Sequence_Number, " & _
                                "Invoice_Number, " & _
                                "Invoice_Date, " & _
                                "Invoice_Date_Text, " & _
                                "Ad_Valorem_Rate_Indicator, " & _
                                "Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                                "Supplier_Manufacturer_Short_Code, " & _
                                "Supplier_Manufacturer_Code, " & _
                                "Supplier_Manufacturer_Name_1, " & _
                                "Supplier_Manufacturer_Name_2, " & _
                                "Supplier_Manufacturer_Name_3, " & _
                                "Unit_Price_Term_Type, " & _
                                "Total_Invoice_Amount, " & _
                                "Total_Invoice_Currency_Code, " & _
                                "Total_Invoice_Exchange_Rate, " & _
                                "Freight_Charge_Amount, " & _
                                "Freight_Charge_Currency_Code, " & _
                                "Freight_Charge_Exchange_Rate, " & _
                                "Freight_Charge_Percent, " & _
                                "Insurance_Charge_Amount, " & _
                                "Insurance_Charge_Currency_Code, " & _
                                "Insurance_Charge_Exchange_Rate, " & _
                                "Insurance_Charge_Percent, " & _
                                "Other_Taxable_Charge_Amount, " & _
                                "Other_Taxable_Charge_Currency_Code, " & _
                                "Other_Taxable_Charge_Exchange_Rate, " & _
                                "Other_Taxable_Charge_Percent, " & _
                                "Other_Taxable_Commission_Charge_Amount, " & _
                                "Other_Taxable_Commission_Charge_Currency_Code, " & _
                                "Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                                "Other_Taxable_Commission_Charge_Percent, " & _
                                "Other_Taxable_Discount_Charge_Amount, " & _
                                "Other_Taxable_Discount_Charge_Currency_Code, " & _
                                "Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                                "Other_Taxable_Discount_Charge_Percent, " & _
                                "Other_Taxable_Others_Charge_Amount, " & _
                                "Other_Taxable_Others_Charge_Currency_Code, " & _
                                "Other_Taxable_Others_Charge_Exchange_Rate, " & _
                                "Other_Taxable_Others_Charge_Percent, " & _
                                "Optional_Item_Charge_Amount, " & _
                                "Optional_Item_Charge_Currency_Code, " & _
                                "Optional_Item_Charge_Exchange_Rate, " & _
                                "FOB_Amount, " & _
                                "CAndF_Amount, " & _
                                "CIF_Amount, " & _
                                "Custom_Value, " & _
                                "Use_Invoice_Indicator, " & _
                                "Vehicle_Indicator, " & _
                                "Complete_Indicator, " & _
                                "Task_ID, " & _
                                "Time_Stamp" & _
                                ") " & _
                                "VALUES " & _
                                "( " & _
                                "@Job_Number, " & _
                                "@CR_Number, " & _
                                "@User_ID, " & _
                                "@Sequence_Number, " & _
                                "@Invoice_Number, " & _
                                "@Invoice_Date, " & _
                                "@Invoice_Date_Text, " & _
                                "@Ad_Valorem_Rate_Indicator, " & _
                                "@Supplier_Importer_Relationship_Other_Than_Ordinary, " & _
                                "@Supplier_Manufacturer_Short_Code, " & _
                                "@Supplier_Manufacturer_Code, " & _
                                "@Supplier_Manufacturer_Name_1, " & _
                                "@Supplier_Manufacturer_Name_2, " & _
                                "@Supplier_Manufacturer_Name_3, " & _
                                "@Unit_Price_Term_Type, " & _
                                "@Total_Invoice_Amount, " & _
                                "@Total_Invoice_Currency_Code, " & _
                                "@Total_Invoice_Exchange_Rate, " & _
                                "@Freight_Charge_Amount, " & _
                                "@Freight_Charge_Currency_Code, " & _
                                "@Freight_Charge_Exchange_Rate, " & _
                                "@Freight_Charge_Percent, " & _
                                "@Insurance_Charge_Amount, " & _
                                "@Insurance_Charge_Currency_Code, " & _
                                "@Insurance_Charge_Exchange_Rate, " & _
                                "@Insurance_Charge_Percent, " & _
                                "@Other_Taxable_Charge_Amount, " & _
                                "@Other_Taxable_Charge_Currency_Code, " & _
                                "@Other_Taxable_Charge_Exchange_Rate, " & _
                                "@Other_Taxable_Charge_Percent, " & _
                                "@Other_Taxable_Commission_Charge_Amount, " & _
                                "@Other_Taxable_Commission_Charge_Currency_Code, " & _
                                "@Other_Taxable_Commission_Charge_Exchange_Rate, " & _
                                "@Other_Taxable_Commission_Charge_Percent, " & _
                                "@Other_Taxable_Discount_Charge_Amount, " & _
                                "@Other_Taxable_Discount_Charge_Currency_Code, " & _
                                "@Other_Taxable_Discount_Charge_Exchange_Rate, " & _
                                "@Other_Taxable_Discount_Charge_Percent, " & _
                                "@Other_Taxable_Others_Charge_Amount, " & _
                                "@Other_Taxable_Others_Charge_Currency_Code, " & _
                                "@Other_Taxable_Others_Charge_Exchange_Rate, " & _
                                "@Other_Taxable_Others_Charge_Percent, " & _
                                "@Optional_Item_Charge_Amount, " & _
                                "@Optional_Item_Charge_Currency_Code, " & _
                                "@Optional_Item_Charge_Exchange_Rate, " & _
                                "@FOB_Amount, " & _
                                "@CAndF_Amount, " & _
                                "@CIF_Amount, " & _
                                "@Custom_Value, " & _
                                "@Use_Invoice_Indicator, " & _
                                "@Vehicle_Indicator, " & _
                                "@Complete_Indicator, " & _
                                "@Task_ID, " & _
                                "@Time_Stamp" & _
                                ")"

                ' Parameters bind by name, so the order of these calls need not match the column
                ' list. Optional item charges come last in the column list but sit elsewhere here.
                ' Each name must match a placeholder in CommandText exactly.
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Invoice_Number", Me.InvoiceNumber)
                ' The MinDate sentinel means "no date" and is stored as NULL rather than as that
                ' date.
                If Me.InvoiceDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@Invoice_Date", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Invoice_Date", Me.InvoiceDate)
                End If
                ' A missing date text is stored as an empty string, so the column never receives
                ' NULL from this path.
                If Me.InvoiceDateText Is Nothing Then
                    .Parameters.AddWithValue("@Invoice_Date_Text", "")
                Else
                    .Parameters.AddWithValue("@Invoice_Date_Text", Me.InvoiceDateText)
                End If
                ' Indicators are written as 1 or 0. Any value CBool reads as true becomes 1. A
                ' value CBool cannot convert throws before the insert runs.
                If CBool(Me.AdValoremRateIndicator) Then
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Ad_Valorem_Rate_Indicator", 0)
                End If
                If CBool(Me.SupplierImporterRelationshipOtherThanOrdinary) Then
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
                If CBool(Me.UseInvoiceIndicator) Then
                    .Parameters.AddWithValue("@Use_Invoice_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Use_Invoice_Indicator", 0)
                End If
                If CBool(Me.VehicleIndicator) Then
                    .Parameters.AddWithValue("@Vehicle_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Vehicle_Indicator", 0)
                End If
                If CBool(Me.CompleteIndicator) Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored time stamp is the local clock at the moment of saving, not the
                ' TimeStamp copied from sInvoice above; that copied value is kept on the instance
                ' but never written.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                ' Execute the insert command.
                .ExecuteNonQuery()

            End With

        Catch ex As System.Data.SQLite.SQLiteException

            ' A SQLiteException is logged and then rethrown, so the caller shows it once and
            ' rolls its transaction back.

            ' The extra event-log entry is written only for users in the Windows Administrators
            ' role. The error database entry below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)

            Throw

        Catch ex As Exception

            ' Any other exception, including an InvalidCastException from the CBool conversions
            ' below, propagates to the caller.
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Writes the added rows of the first table in dsInvoice to whichever database the registry
    ''' names. Returns True only when at least one row was inserted and committed. strJobNumber,
    ''' strCRNumber and strUserID are not read or set here. strErrorMessage receives the failure
    ''' text.
    ''' </summary>
    Public Function SaveRecords(ByVal dsInvoice As System.Data.DataSet, _
    ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
    ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.SaveRecords

        'Variables
        Dim intResult As Integer
        Dim strConnString As String
        Dim strDatabaseType As String

        'Set variables
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        intResult = 0

        ' The match is case-sensitive: only "MySQL", "SQLEXPRESS" and "SQLite" select a branch.
        Select Case strDatabaseType

            Case "MySQL"

                'Variables
                Dim MysqlCmdBuilder As MySqlCommandBuilder
                Dim MysqlCmd As New MySqlCommand
                Dim MysqlConn As MySqlConnection
                Dim MysqlDA As MySqlDataAdapter
                Dim MysqlTrans As MySqlTransaction

                'Set variables
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                MysqlConn = New MySqlConnection(strConnString)
                MysqlTrans = Nothing
                strErrorMessage = ""
                ' GetChanges returns Nothing when there is nothing pending, which leads to the
                ' message in the Else branch. Only the returned copy is updated, so the caller's
                ' DataSet keeps its rows in their pending state. GetChanges runs outside the Try,
                ' so a Nothing dsInvoice raises out of this method.
                dsInvoice = dsInvoice.GetChanges

                If dsInvoice IsNot Nothing Then

                    Try

                        'Open connection to database.
                        MysqlConn.Open()

                        'Set command objects properties.
                        With MysqlCmd
                            .Connection = MysqlConn
                            ' Timeout is in seconds. It applies to the command built here, which
                            ' the data adapter uses during Update.
                            .CommandTimeout = 120
                            ' The command builder derives its INSERT from the schema of this
                            ' SELECT.
                            .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                        End With

                        'Set data adapter object.
                        MysqlDA = New MySqlDataAdapter(MysqlCmd)

                        'Set command builder object.
                        MysqlCmdBuilder = New MySqlCommandBuilder(MysqlDA)

                        'Begin Transaction.
                        MysqlTrans = MysqlConn.BeginTransaction()
                        ' The transaction is attached to the select command after the builder is
                        ' created but before Update. The builder generates its INSERT during
                        ' Update and gives it the select command's connection and transaction.
                        MysqlCmd.Transaction = MysqlTrans

                        'Insert new records into table.
                        intResult += MysqlDA.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added))

                        ' A row error anywhere in the change set rolls back every insert of this
                        ' call and reports failure.
                        If Not dsInvoice.HasErrors Then
                            MysqlTrans.Commit()
                        Else
                            MysqlTrans.Rollback()
                            intResult = 0
                        End If

                    Catch sqle As MySqlException

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(sqle)
                        End If
                        TradEConnectDC.ErrorDatabase.LogException(sqle)

                        intResult = 0
                        ' MysqlTrans is still Nothing when Open or the earlier setup fails, so a
                        ' rollback is attempted only once a transaction exists.
                        If MysqlTrans IsNot Nothing Then MysqlTrans.Rollback()
                        strErrorMessage = sqle.Message

                    Catch ex As Exception

                        ' Other failures are rolled back and returned in strErrorMessage without a
                        ' message box or logging.
                        intResult = 0
                        If MysqlTrans IsNot Nothing Then MysqlTrans.Rollback()
                        strErrorMessage = ex.Message

                    Finally

                        ' Runs on success and failure alike. Closing a connection whose
                        ' transaction was neither committed nor rolled back discards that
                        ' transaction.
                        MysqlConn.Close()

                    End Try

                Else

                    ' Here there were no pending changes. The result stays 0, so the method
                    ' returns False with this text.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLEXPRESS"

                'Variables
                Dim MssqlCmdBuilder As SqlClient.SqlCommandBuilder
                Dim MssqlCmd As SqlClient.SqlCommand
                Dim MssqlDA As SqlClient.SqlDataAdapter
                Dim MssqlTrans As SqlClient.SqlTransaction
                Dim MssqlConn As SqlClient.SqlConnection

                'Set variables
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                MssqlCmd = New SqlClient.SqlCommand
                MssqlConn = New SqlClient.SqlConnection(strConnString)
                MssqlTrans = Nothing
                strErrorMessage = ""
                dsInvoice = dsInvoice.GetChanges

                If dsInvoice IsNot Nothing Then

                    Try

                        'Open connection to database.
                        MssqlConn.Open()

                        'Set command objects properties.
                        With MssqlCmd
                            .Connection = MssqlConn
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                        End With

                        'Set data adapter object.
                        MssqlDA = New SqlClient.SqlDataAdapter(MssqlCmd)

                        'Set command builder object.
                        MssqlCmdBuilder = New SqlClient.SqlCommandBuilder(MssqlDA)

                        'Begin Transaction.
                        MssqlTrans = MssqlConn.BeginTransaction
                        MssqlCmd.Transaction = MssqlTrans

                        'Insert new records into table.
                        intResult += MssqlDA.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added))

                        If Not dsInvoice.HasErrors Then
                            MssqlTrans.Commit()
                        Else
                            MssqlTrans.Rollback()
                            intResult = 0
                        End If

                    Catch sqle As SqlClient.SqlException

                        mstrErrorMessage = ""
                        ' The SQL Server error number is looked up for a user-facing text. An
                        ' empty result means no mapped text exists, and the generic message is
                        ' shown instead.
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqle.Number.ToString)

                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Save Invoice")
                        Else
                            MessageBox.Show("Invoice - " & mstrErrorMessage, "Save Invoice")
                        End If

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(sqle)
                        End If

                        TradEConnectDC.ErrorDatabase.LogException(sqle)

                        intResult = 0
                        ' MssqlTrans is Nothing if the connection failed to open, so rollback is
                        ' guarded.
                        If MssqlTrans IsNot Nothing Then MssqlTrans.Rollback()
                        ' The caller still receives the provider's own message, not the mapped
                        ' text shown to the user.
                        strErrorMessage = sqle.Message

                    Catch ex As Exception

                        intResult = 0
                        If MssqlTrans IsNot Nothing Then MssqlTrans.Rollback()
                        strErrorMessage = ex.Message

                    Finally

                        ' Closing here also frees the connection when Commit or Rollback itself
                        ' threw.
                        MssqlConn.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                'Variables
                Dim SQLiteCmdBuilder As SQLiteCommandBuilder
                Dim SQLiteCmd As New SQLiteCommand
                Dim SQLiteConn As SQLiteConnection
                Dim SQLiteDA As SQLiteDataAdapter
                Dim SQLiteTrans As SQLiteTransaction

                'Set variables
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                SQLiteConn = New SQLiteConnection(strConnString)
                SQLiteTrans = Nothing
                strErrorMessage = ""
                dsInvoice = dsInvoice.GetChanges

                If dsInvoice IsNot Nothing Then

                    Try

                        'Open connection to database.
                        SQLiteConn.Open()

                        'Set command objects properties.
                        With SQLiteCmd
                            .Connection = SQLiteConn
                            ' As in the other branches, the timeout is two minutes and is given in
                            ' seconds.
                            .CommandTimeout = 120
                            .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                        End With

                        'Set data adapter object.
                        SQLiteDA = New SQLiteDataAdapter(SQLiteCmd)

                        'Set command builder object.
                        SQLiteCmdBuilder = New SQLiteCommandBuilder(SQLiteDA)

                        'Begin Transaction.
                        SQLiteTrans = SQLiteConn.BeginTransaction()
                        SQLiteCmd.Transaction = SQLiteTrans

                        'Insert new records into table.
                        intResult += SQLiteDA.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added))

                        If Not dsInvoice.HasErrors Then
                            SQLiteTrans.Commit()
                        Else
                            SQLiteTrans.Rollback()
                            intResult = 0
                        End If

                    Catch sqle As System.Data.SQLite.SQLiteException

                        ' SQLite errors show the provider message directly, with no lookup table
                        ' as in the SQL Server branch.
                        MessageBox.Show("Invoice - " & sqle.Message, "Save Invoice")

                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRixExceptionEvent.LogNoPrompt(sqle)
                        End If

                        TradEConnectDC.ErrorDatabase.LogException(sqle)

                        intResult = 0
                        ' SQLiteTrans is Nothing when Open failed, so rollback is attempted only
                        ' after BeginTransaction succeeded.
                        If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
                        strErrorMessage = sqle.Message

                    Catch ex As Exception

                        intResult = 0
                        If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
                        strErrorMessage = ex.Message

                    Finally

                        ' Runs whether the batch committed, rolled back or failed, so the SQLite
                        ' file is released after every call.
                        SQLiteConn.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case Else

                ' An unrecognised database type only shows a prompt. No database is touched and
                ' False is returned.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Any other database type leaves strErrorMessage untouched and returns False.
        Return intResult > 0

    End Function

    ''' <summary>
    ''' Variant for a MySQL transaction owned by the caller. Nothing is committed here, and the
    ''' caller commits after a True result. The connection is neither opened nor closed here, so
    ''' tr.Connection must already be open.
    ''' </summary>
    <System.CLSCompliant(False)> _
    Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsInvoice As DataSet, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef strErrorMessage As String) As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.SaveRecords


        'Variables
        Dim intResult As Integer
        Dim MysqlCmdBuilder As MySqlCommandBuilder
        Dim MysqlCmd As New MySqlCommand
        Dim MysqlDA As MySqlDataAdapter

        'Initialize variables
        intResult = 0
        strErrorMessage = ""
        dsInvoice = dsInvoice.GetChanges

        If dsInvoice IsNot Nothing Then

            Try

                'Set command objects properties.
                With MysqlCmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                End With

                'Set data adapter object.
                MysqlDA = New MySqlDataAdapter(MysqlCmd)

                'Set command builder object.
                MysqlCmdBuilder = New MySqlCommandBuilder(MysqlDA)

                'Insert new records into table.
                intResult += MysqlDA.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added))

                ' On row errors this rolls back the caller's whole transaction, including work
                ' done before this call. After a False result, tr must not be committed or reused.
                If dsInvoice.HasErrors Then
                    tr.Rollback()
                    intResult = 0
                End If

            Catch sqle As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(sqle)
                End If

                TradEConnectDC.ErrorDatabase.LogException(sqle)

                intResult = 0
                tr.Rollback()
                strErrorMessage = sqle.Message

            Catch ex As Exception

                intResult = 0
                ' After this rollback tr is finished, so the caller must not commit it even though
                ' no exception reaches the caller.
                tr.Rollback()
                strErrorMessage = ex.Message

            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        ' True means at least one added row was written inside tr. It is still uncommitted at this
        ' point.
        Return intResult > 0

    End Function


End Class
