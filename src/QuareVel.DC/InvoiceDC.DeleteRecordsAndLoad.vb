Imports System.Data.SqlClient

Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared
Imports QuareVel.Shared

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IInvoice

#Region " Private Variable "

#End Region

    ''' <summary>
    ''' There is one DeleteRecords overload for each provider's transaction type. Each overload runs
    ''' a single DELETE with the same three-part key.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub DeleteRecords(tr As MySql.Data.MySqlClient.MySqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String) Implements QuareVel.Shared.Interfaces.IInvoice.DeleteRecords
        Dim Command As New MySql.Data.MySqlClient.MySqlCommand
        Try

            With Command
                ' The command must run on the transaction's own connection and carry the
                ' transaction, since SqlClient refuses to execute on a connection with a pending
                ' transaction unless Transaction is set. Commit and rollback are left to the
                ' caller, who owns tr.
                .Connection = tr.Connection
                .Transaction = tr
                ' Deletes every sequence number of the job for this CR number and user, unlike
                ' Load, which also filters on Sequence_Number. MySQL Connector/NET takes ?
                ' parameter markers here, while the SQL Server and SQLite commands use @.
                .CommandText = "DELETE FROM TTEC_TED_INVOICE" _
                            & " WHERE (Job_Number =  ?Job_Number" _
                            & " AND CR_Number = ?CR_Number" _
                            & " AND User_ID = ?User_ID)"
                Command.Parameters.Add("?Job_Number", strJobNumber)
                Command.Parameters.Add("?CR_Number", strCRNumber)
                Command.Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            Command = Nothing

        Catch ex As MySql.Data.MySqlClient.MySqlException
            ' Only Windows administrators get the extra LogNoPrompt entry, while
            ' ErrorDatabase.LogException runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub DeleteRecords(tr As System.Data.SqlClient.SqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String) Implements QuareVel.Shared.Interfaces.IInvoice.DeleteRecords
        Dim Command As New System.Data.SqlClient.SqlCommand
        Try

            With Command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_INVOICE" _
                            & " WHERE (Job_Number =  @Job_Number" _
                            & " AND CR_Number = @CR_Number" _
                            & " AND User_ID = @User_ID)"
                Command.Parameters.AddWithValue("@Job_Number", strJobNumber)
                Command.Parameters.AddWithValue("@CR_Number", strCRNumber)
                Command.Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            Command = Nothing


        Catch ex As System.Data.SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    <CLSCompliant(False)>
    Public Sub DeleteRecords(tr As System.Data.SQLite.SQLiteTransaction, strJobNumber As String, strCRNumber As String, strUserID As String) Implements QuareVel.Shared.Interfaces.IInvoice.DeleteRecords
        Dim Command As New System.Data.SQLite.SQLiteCommand
        Try

            With Command
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_INVOICE" _
                            & " WHERE (Job_Number =  @Job_Number" _
                            & " AND CR_Number = @CR_Number" _
                            & " AND User_ID = @User_ID)"
                Command.Parameters.AddWithValue("@Job_Number", strJobNumber)
                Command.Parameters.AddWithValue("@CR_Number", strCRNumber)
                Command.Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            Command = Nothing


        Catch ex As System.Data.SQLite.SQLiteException
            ' Logged and rethrown as well: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.Shared.Structures.structInvoice Implements QuareVel.Shared.Interfaces.IInvoice.Load
        ' The configured database type picks the provider. Each branch opens its own connection,
        ' unlike DeleteRecords, which works inside the caller's transaction.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strInvoice As New QuareVel.Shared.Structures.structInvoice

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim Connection As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim Command As New MySql.Data.MySqlClient.MySqlCommand
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(Command)
                Try
                    Connection.Open()
                    With Command
                        .Connection = Connection
                        ' Allows 120 seconds for the query in place of the provider default.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_INVOICE" _
                                    & " WHERE (Job_Number = ?Job_Number" _
                                    & " AND CR_Number = ?CR_Number" _
                                    & " AND User_ID = ?User_ID" _
                                    & " AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' Sequence_Number completes the key, so this select names one invoice of
                        ' the job, where DeleteRecords covers them all.
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With
                    da.Fill(dsData)
                    Command = Nothing
                    Connection.Close()

                Catch ex As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Connection.Close()
                End Try


            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim Connection As New System.Data.SqlClient.SqlConnection(strConnString)
                ' Create a Select Command
                Dim Command As New System.Data.SqlClient.SqlCommand
                Dim da As New System.Data.SqlClient.SqlDataAdapter(Command)
                Try
                    Connection.Open()
                    With Command
                        .Connection = Connection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so this select does not
                        ' wait behind an open delete transaction, but it can return rows that are
                        ' not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_INVOICE WITH(NOLOCK)" _
                                    & " WHERE (Job_Number = @Job_Number" _
                                    & " AND CR_Number = @CR_Number" _
                                    & " AND User_ID = @User_ID" _
                                    & " AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    ' Fill adds a result table even when no row matches, so Tables(0) exists after
                    ' a query that succeeded.
                    da.Fill(dsData)
                    Command = Nothing
                    Connection.Close()

                Catch ex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""

                    ' Same error-number lookup as the SQL Server delete, with the dialog titled
                    ' "Load Invoice".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Load Invoice")
                    Else
                        MessageBox.Show("Invoice - " & mstrErrorMessage, "Load Invoice")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Connection.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim Connection As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim Command As New System.Data.SQLite.SQLiteCommand
                Dim da As New System.Data.SQLite.SQLiteDataAdapter(Command)
                Try
                    Connection.Open()
                    With Command
                        .Connection = Connection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_INVOICE" _
                                    & " WHERE (Job_Number = @Job_Number" _
                                    & " AND CR_Number = @CR_Number" _
                                    & " AND User_ID = @User_ID" _
                                    & " AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With
                    da.Fill(dsData)
                    Command = Nothing
                    Connection.Close()

                Catch ex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("Invoice - " & ex.Message, "Load Invoice")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Connection.Close()
                End Try
        End Select

        ' Only the first row is read, and any further rows for the same key are ignored. When no
        ' row matches, the structure is returned as created by New, with none of its fields filled
        ' in from the database.
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            With dsData.Tables(0).Rows(0)
                ' Text columns go through Convert.ToString, which turns a database NULL into an
                ' empty string. Decimal, Double and Int32 columns are converted without a NULL
                ' check, and Convert throws InvalidCastException on DBNull, so those columns must
                ' hold values.
                strInvoice.JobNumber = Convert.ToString(.Item("Job_Number"))
                strInvoice.CRNumber = Convert.ToString(.Item("CR_Number"))
                strInvoice.UserID = Convert.ToString(.Item("User_ID"))
                strInvoice.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                strInvoice.InvoiceNumber = Convert.ToString(.Item("Invoice_Number"))
                ' A NULL date becomes CalnoRixConstant.MinDate instead of failing the conversion.
                ' Time_Stamp follows the same rule.
                If IsDBNull(.Item("Invoice_Date")) Then
                    strInvoice.InvoiceDate = CalnoRixConstant.MinDate
                Else
                    strInvoice.InvoiceDate = Convert.ToDateTime(.Item("Invoice_Date"))
                End If
                strInvoice.InvoiceDateText = Convert.ToString(.Item("Invoice_Date_Text"))
                ' A NULL flag reads as False. A stored number converts with zero as False and any
                ' other number as True.
                If IsDBNull(.Item("Ad_Valorem_Rate_Indicator")) Then
                    strInvoice.AdValoremRateIndicator = False
                Else
                    strInvoice.AdValoremRateIndicator = Convert.ToBoolean(.Item("Ad_Valorem_Rate_Indicator"))
                End If
                If IsDBNull(.Item("Supplier_Importer_Relationship_Other_Than_Ordinary")) Then
                    strInvoice.SupplierImporterRelationshipOtherThanOrdinary = False
                Else
                    strInvoice.SupplierImporterRelationshipOtherThanOrdinary = Convert.ToBoolean(.Item("Supplier_Importer_Relationship_Other_Than_Ordinary"))
                End If
                strInvoice.SupplierManufacturerShortCode = Convert.ToString(.Item("Supplier_Manufacturer_Short_Code"))
                strInvoice.SupplierManufacturerCode = Convert.ToString(.Item("Supplier_Manufacturer_Code"))
                strInvoice.SupplierManufacturerName1 = Convert.ToString(.Item("Supplier_Manufacturer_Name_1"))
                strInvoice.SupplierManufacturerName2 = Convert.ToString(.Item("Supplier_Manufacturer_Name_2"))
                strInvoice.SupplierManufacturerName3 = Convert.ToString(.Item("Supplier_Manufacturer_Name_3"))
                strInvoice.UnitPriceTermType = Convert.ToString(.Item("Unit_Price_Term_Type"))
                strInvoice.TotalInvoiceAmount = Convert.ToDecimal(.Item("Total_Invoice_Amount"))
                strInvoice.TotalInvoiceCurrencyCode = Convert.ToString(.Item("Total_Invoice_Currency_Code"))
                strInvoice.TotalInvoiceExchangeRate = Convert.ToDecimal(.Item("Total_Invoice_Exchange_Rate"))
                strInvoice.OptionalItemChargeAmount = Convert.ToDecimal(.Item("Optional_Item_Charge_Amount"))
                strInvoice.OptionalItemChargeCurrencyCode = Convert.ToString(.Item("Optional_Item_Charge_Currency_Code"))
                strInvoice.OptionalItemChargeExchangeRate = Convert.ToDecimal(.Item("Optional_Item_Charge_Exchange_Rate"))
                strInvoice.FreightChargeAmount = Convert.ToDecimal(.Item("Freight_Charge_Amount"))
                strInvoice.FreightChargeCurrencyCode = Convert.ToString(.Item("Freight_Charge_Currency_Code"))
                strInvoice.FreightChargeExchangeRate = Convert.ToDecimal(.Item("Freight_Charge_Exchange_Rate"))
                ' Percent columns are read as Double, while amounts and exchange rates are read as
                ' Decimal.
                strInvoice.FreightChargePercent = Convert.ToDouble(.Item("Freight_Charge_Percent"))
                strInvoice.InsuranceChargeAmount = Convert.ToDecimal(.Item("Insurance_Charge_Amount"))
                strInvoice.InsuranceChargeCurrencyCode = Convert.ToString(.Item("Insurance_Charge_Currency_Code"))
                strInvoice.InsuranceChargeExchangeRate = Convert.ToDecimal(.Item("Insurance_Charge_Exchange_Rate"))
                strInvoice.InsuranceChargePercent = Convert.ToDouble(.Item("Insurance_Charge_Percent"))
                strInvoice.OtherTaxableChargeAmount = Convert.ToDecimal(.Item("Other_Taxable_Charge_Amount"))
                strInvoice.OtherTaxableChargeCurrencyCode = Convert.ToString(.Item("Other_Taxable_Charge_Currency_Code"))
                strInvoice.OtherTaxableChargeExchangeRate = Convert.ToDecimal(.Item("Other_Taxable_Charge_Exchange_Rate"))
                strInvoice.OtherTaxableChargePercent = Convert.ToDouble(.Item("Other_Taxable_Charge_Percent"))
                strInvoice.OtherTaxableCommissionChargeAmount = Convert.ToDecimal(.Item("Other_Taxable_Commission_Charge_Amount"))
                strInvoice.OtherTaxableCommissionChargeCurrencyCode = Convert.ToString(.Item("Other_Taxable_Commission_Charge_Currency_Code"))
                strInvoice.OtherTaxableCommissionChargeExchangeRate = Convert.ToDecimal(.Item("Other_Taxable_Commission_Charge_Exchange_Rate"))
                strInvoice.OtherTaxableCommissionChargePercent = Convert.ToDouble(.Item("Other_Taxable_Commission_Charge_Percent"))
                strInvoice.OtherTaxableDiscountChargeAmount = Convert.ToDecimal(.Item("Other_Taxable_Discount_Charge_Amount"))
                strInvoice.OtherTaxableDiscountChargeCurrencyCode = Convert.ToString(.Item("Other_Taxable_Discount_Charge_Currency_Code"))
                strInvoice.OtherTaxableDiscountChargeExchangeRate = Convert.ToDecimal(.Item("Other_Taxable_Discount_Charge_Exchange_Rate"))
                strInvoice.OtherTaxableDiscountChargePercent = Convert.ToDouble(.Item("Other_Taxable_Discount_Charge_Percent"))
                strInvoice.OtherTaxableOthersChargeAmount = Convert.ToDecimal(.Item("Other_Taxable_Others_Charge_Amount"))
                strInvoice.OtherTaxableOthersChargeCurrencyCode = Convert.ToString(.Item("Other_Taxable_Others_Charge_Currency_Code"))
                strInvoice.OtherTaxableOthersChargeExchangeRate = Convert.ToDecimal(.Item("Other_Taxable_Others_Charge_Exchange_Rate"))
                strInvoice.OtherTaxableOthersChargePercent = Convert.ToDouble(.Item("Other_Taxable_Others_Charge_Percent"))
                strInvoice.FOBAmount = Convert.ToDecimal(.Item("FOB_Amount"))
                strInvoice.CAndFAmount = Convert.ToDecimal(.Item("CAndF_Amount"))
                strInvoice.CIFAmount = Convert.ToDecimal(.Item("CIF_Amount"))
                strInvoice.CustomValue = Convert.ToDecimal(.Item("Custom_Value"))
                If IsDBNull(.Item("Use_Invoice_Indicator")) Then
                    strInvoice.UseInvoiceIndicator = False
                Else
                    strInvoice.UseInvoiceIndicator = Convert.ToBoolean(.Item("Use_Invoice_Indicator"))
                End If
                If IsDBNull(.Item("Vehicle_Indicator")) Then
                    strInvoice.VehicleIndicator = False
                Else
                    strInvoice.VehicleIndicator = Convert.ToBoolean(.Item("Vehicle_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) Then
                    strInvoice.CompleteIndicator = False
                Else
                    strInvoice.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                strInvoice.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    strInvoice.TimeStamp = CalnoRixConstant.MinDate
                Else
                    strInvoice.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dsData = Nothing

        Load = strInvoice

    End Function

End Class
