Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject

#Region "Shared Methods"
    ''' <summary>
    ''' Reads one invoice, keyed by job number, CR number, user and sequence number, inside an open
    ''' SQLite transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SQLiteTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer) As Structures.structInvoice Implements QuareVel.Shared.Interfaces.IInvoice.Load

        Dim cmd As New SQLiteCommand
        Dim da As New SQLiteDataAdapter(cmd)
        Dim ds As New DataSet
        Dim strInvoice = New Structures.structInvoice
        Try
            With cmd
                ' The command runs on the caller's connection inside tr, so it sees rows that this
                ' transaction has written but not yet committed. tr must still be open, and this
                ' method neither opens nor closes the connection.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_INVOICE " _
                    & "WHERE (Job_Number = @Job_Number " _
                    & "AND CR_Number = @CR_Number " _
                    & "AND User_ID = @User_ID " _
                    & "AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' AddWithValue takes its parameter type from the value, so the sequence number is
                ' bound as an integer.
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            ' Fill adds the result as ds.Tables(0), which is read below.
            da.Fill(ds)
            cmd = Nothing
        Catch sqlExcept As SQLiteException
            ' A SQLite error is shown to the user and logged rather than thrown, and any other
            ' exception is rethrown.
            MessageBox.Show("Invoice - " & sqlExcept.Message, "Load Invoice")
            ' The event-log entry is written only for members of the built-in Administrators role,
            ' while ErrorDatabase logs every time.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
            End If
            ErrorDatabase.LogException(sqlExcept)
        Catch ex As Exception
            Throw ex
        End Try
        ' Only the first matching row is read. When nothing matches, the structure comes back with
        ' its default field values rather than Nothing.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                strInvoice.JobNumber = CStr(.Item("Job_Number"))
                strInvoice.CRNumber = CStr(.Item("CR_Number"))
                strInvoice.UserID = CStr(.Item("User_ID"))
                strInvoice.SequenceNumber = CInt(.Item("Sequence_Number"))
                strInvoice.InvoiceNumber = CStr(.Item("Invoice_Number"))
                ' Only the two date columns and the five indicator columns are checked for DBNull.
                ' A null date becomes CalnoRixConstant.MinDate and a null indicator becomes False.
                ' Every other column is converted directly, so a null in any of them throws
                ' InvalidCastException out of this method.
                If IsDBNull(.Item("Invoice_Date")) Then
                    strInvoice.InvoiceDate = CalnoRixConstant.MinDate
                Else
                    strInvoice.InvoiceDate = CDate(.Item("Invoice_Date"))
                End If
                strInvoice.InvoiceDateText = CStr(.Item("Invoice_Date_Text"))
                If IsDBNull(.Item("Ad_Valorem_Rate_Indicator")) Then
                    strInvoice.AdValoremRateIndicator = False
                Else
                    strInvoice.AdValoremRateIndicator = CBool(.Item("Ad_Valorem_Rate_Indicator"))
                End If
                If IsDBNull(.Item("Supplier_Importer_Relationship_Other_Than_Ordinary")) Then
                    strInvoice.SupplierImporterRelationshipOtherThanOrdinary = False
                Else
                    strInvoice.SupplierImporterRelationshipOtherThanOrdinary = CBool(.Item("Supplier_Importer_Relationship_Other_Than_Ordinary"))
                End If
                strInvoice.SupplierManufacturerShortCode = CStr(.Item("Supplier_Manufacturer_Short_Code"))
                strInvoice.SupplierManufacturerCode = CStr(.Item("Supplier_Manufacturer_Code"))
                strInvoice.SupplierManufacturerName1 = CStr(.Item("Supplier_Manufacturer_Name_1"))
                strInvoice.SupplierManufacturerName2 = CStr(.Item("Supplier_Manufacturer_Name_2"))
                strInvoice.SupplierManufacturerName3 = CStr(.Item("Supplier_Manufacturer_Name_3"))
                'ENHANCEMENT FOR COP BACK INTO SAD
                'Purpose: For pass field
                'Date Added: 2019-03-19
                strInvoice.UnitPriceTermType = CStr(.Item("Unit_Price_Term_Type"))
                'END ENHANCEMENT FOR COP BACK INTO SAD
                'Purpose: For pass field
                'Date Added: 2019-03-19
                strInvoice.TotalInvoiceAmount = CDbl(CDec(.Item("Total_Invoice_Amount")))
                strInvoice.TotalInvoiceCurrencyCode = CStr(.Item("Total_Invoice_Currency_Code"))
                ' Amounts and exchange rates pass through Decimal before becoming Double, so the
                ' result keeps only Double precision. For example, 12345678901234567.89 reads back
                ' as 12345678901234568.
                strInvoice.TotalInvoiceExchangeRate = CDbl(CDec(.Item("Total_Invoice_Exchange_Rate")))
                strInvoice.OptionalItemChargeAmount = CDbl(CDec(.Item("Optional_Item_Charge_Amount")))
                strInvoice.OptionalItemChargeCurrencyCode = CStr(.Item("Optional_Item_Charge_Currency_Code"))
                strInvoice.OptionalItemChargeExchangeRate = CDbl(CDec(.Item("Optional_Item_Charge_Exchange_Rate")))
                strInvoice.FreightChargeAmount = CDbl(CDec(.Item("Freight_Charge_Amount")))
                strInvoice.FreightChargeCurrencyCode = CStr(.Item("Freight_Charge_Currency_Code"))
                strInvoice.FreightChargeExchangeRate = CDbl(CDec(.Item("Freight_Charge_Exchange_Rate")))
                ' Percent columns go straight to Double, without the Decimal step used for amounts
                ' and rates.
                strInvoice.FreightChargePercent = CDbl(.Item("Freight_Charge_Percent"))
                strInvoice.InsuranceChargeAmount = CDbl(CDec(.Item("Insurance_Charge_Amount")))
                strInvoice.InsuranceChargeCurrencyCode = CStr(.Item("Insurance_Charge_Currency_Code"))
                strInvoice.InsuranceChargeExchangeRate = CDbl(CDec(.Item("Insurance_Charge_Exchange_Rate")))
                strInvoice.InsuranceChargePercent = CDbl(.Item("Insurance_Charge_Percent"))
                strInvoice.OtherTaxableChargeAmount = CDbl(CDec(.Item("Other_Taxable_Charge_Amount")))
                strInvoice.OtherTaxableChargeCurrencyCode = CStr(.Item("Other_Taxable_Charge_Currency_Code"))
                strInvoice.OtherTaxableChargeExchangeRate = CDbl(CDec(.Item("Other_Taxable_Charge_Exchange_Rate")))
                strInvoice.OtherTaxableChargePercent = CDbl(.Item("Other_Taxable_Charge_Percent"))
                strInvoice.OtherTaxableCommissionChargeAmount = CDbl(CDec(.Item("Other_Taxable_Commission_Charge_Amount")))
                strInvoice.OtherTaxableCommissionChargeCurrencyCode = CStr(.Item("Other_Taxable_Commission_Charge_Currency_Code"))
                strInvoice.OtherTaxableCommissionChargeExchangeRate = CDbl(CDec(.Item("Other_Taxable_Commission_Charge_Exchange_Rate")))
                strInvoice.OtherTaxableCommissionChargePercent = CDbl(.Item("Other_Taxable_Commission_Charge_Percent"))
                strInvoice.OtherTaxableDiscountChargeAmount = CDbl(CDec(.Item("Other_Taxable_Discount_Charge_Amount")))
                strInvoice.OtherTaxableDiscountChargeCurrencyCode = CStr(.Item("Other_Taxable_Discount_Charge_Currency_Code"))
                strInvoice.OtherTaxableDiscountChargeExchangeRate = CDbl(CDec(.Item("Other_Taxable_Discount_Charge_Exchange_Rate")))
                strInvoice.OtherTaxableDiscountChargePercent = CDbl(.Item("Other_Taxable_Discount_Charge_Percent"))
                strInvoice.OtherTaxableOthersChargeAmount = CDbl(CDec(.Item("Other_Taxable_Others_Charge_Amount")))
                strInvoice.OtherTaxableOthersChargeCurrencyCode = CStr(.Item("Other_Taxable_Others_Charge_Currency_Code"))
                strInvoice.OtherTaxableOthersChargeExchangeRate = CDbl(CDec(.Item("Other_Taxable_Others_Charge_Exchange_Rate")))
                strInvoice.OtherTaxableOthersChargePercent = CDbl(.Item("Other_Taxable_Others_Charge_Percent"))
                strInvoice.FOBAmount = CDbl(CDec(.Item("FOB_Amount")))
                strInvoice.CAndFAmount = CDbl(CDec(.Item("CAndF_Amount")))
                strInvoice.CIFAmount = CDbl(CDec(.Item("CIF_Amount")))
                strInvoice.CustomValue = CDbl(CDec(.Item("Custom_Value")))
                If IsDBNull(.Item("Use_Invoice_Indicator")) Then
                    strInvoice.UseInvoiceIndicator = False
                Else
                    strInvoice.UseInvoiceIndicator = CBool(.Item("Use_Invoice_Indicator"))
                End If
                If IsDBNull(.Item("Vehicle_Indicator")) Then
                    strInvoice.VehicleIndicator = False
                Else
                    strInvoice.VehicleIndicator = CBool(.Item("Vehicle_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) Then
                    strInvoice.CompleteIndicator = False
                Else
                    strInvoice.CompleteIndicator = CBool(.Item("Complete_Indicator"))
                End If
                strInvoice.TaskID = CStr(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    strInvoice.TimeStamp = CalnoRixConstant.MinDate
                Else
                    strInvoice.TimeStamp = CDate(.Item("Time_Stamp"))
                End If
            End With

        End If
        ds = Nothing
        Return strInvoice
    End Function

    ''' <summary>
    ''' Returns every invoice for one job, CR number and user, opening its own connection for the
    ''' configured database type.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IInvoice.LoadRecords

        Dim ds As DataSet
        ' The database type picks the provider. Only "MySQL", "SQLEXPRESS" and "SQLite" are
        ' handled, and any other value returns an empty DataSet with no tables.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ds = New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New MySqlConnection(strConnString)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)
                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        ' Gives the query up to 120 seconds before the provider cancels it.
                        .CommandTimeout = 120
                        ' No ORDER BY is given, so the returned invoices come in whatever order
                        ' the database yields.
                        .CommandText = "SELECT * FROM TTEC_TED_INVOICE " _
                            & "WHERE (Job_Number = ?Job_Number " _
                            & "AND CR_Number = ?CR_Number " _
                            & "AND User_ID = ?User_ID)"
                        ' MySql.Data parameters here use the ? prefix, matching the names in the
                        ' command text.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    conn.Close()
                Catch sqlExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SqlConnection(strConnString)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)
                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' NOLOCK reads without taking shared locks, so rows from other uncommitted
                        ' transactions can appear. The MySQL and SQLite queries carry no such
                        ' hint.
                        .CommandText = "SELECT * FROM TTEC_TED_INVOICE WITH(NOLOCK) " _
                            & "WHERE (Job_Number = @Job_Number " _
                            & "AND CR_Number = @CR_Number " _
                            & "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    conn.Close()
                Catch sqlExcept As SqlException
                    ' The SQL Server error number is looked up for a readable message. When the
                    ' lookup gives blank text, a general message is shown instead.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Load Invoice")
                    Else
                        MessageBox.Show("Invoice - " & mstrErrorMessage, "Load Invoice")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SQLiteConnection(strConnString)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)
                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_INVOICE " _
                            & "WHERE (Job_Number = @Job_Number " _
                            & "AND CR_Number = @CR_Number " _
                            & "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    conn.Close()
                Catch sqlExcept As SQLiteException
                    MessageBox.Show("Invoice - " & sqlExcept.Message, "Load Invoice")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
        End Select
        ' After a caught database error, ds is still returned and may hold no tables, so callers
        ' should check Tables.Count before reading Tables(0).
        Return ds
    End Function

    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IInvoice.LoadRecords

        Dim cmd As New MySqlCommand
        Dim da As New MySqlDataAdapter(cmd)
        Dim ds As New DataSet
        Try
            With cmd
                ' Runs on the caller's transaction and its connection, which the caller owns. No
                ' CommandTimeout is set, so the provider's default applies.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_INVOICE " _
                    & "WHERE (Job_Number = ?Job_Number " _
                    & "AND CR_Number = ?CR_Number " _
                    & "AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            da.Fill(ds)
            cmd = Nothing
        Catch sqlExcept As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
            End If
            ErrorDatabase.LogException(sqlExcept)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function

    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IInvoice.LoadRecords

        Dim cmd As New SqlCommand
        Dim da As New SqlDataAdapter(cmd)
        Dim ds As New DataSet
        Try
            With cmd
                ' Runs on the caller's transaction and its connection, which the caller owns. No
                ' CommandTimeout is set, so the provider's default applies.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_INVOICE WITH(NOLOCK) " _
                    & "WHERE (Job_Number = @Job_Number " _
                    & "AND CR_Number = @CR_Number " _
                    & "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            da.Fill(ds)
            cmd = Nothing
        Catch sqlExcept As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString())
            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Load Invoice")
            Else
                MessageBox.Show("Invoice - " & mstrErrorMessage, "Load Invoice")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
            End If
            ErrorDatabase.LogException(sqlExcept)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function

    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IInvoice.LoadRecords

        Dim cmd As New SQLiteCommand
        Dim da As New SQLiteDataAdapter(cmd)
        Dim ds As New DataSet
        Try
            With cmd
                ' Runs on the caller's transaction and its connection, which the caller owns. No
                ' CommandTimeout is set, so the provider's default applies.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_INVOICE " _
                    & "WHERE (Job_Number = @Job_Number " _
                    & "AND CR_Number = @CR_Number " _
                    & "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            da.Fill(ds)
            cmd = Nothing
        Catch sqlExcept As SQLiteException
            MessageBox.Show("Invoice - " & sqlExcept.Message, "Load Invoice")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
            End If
            ErrorDatabase.LogException(sqlExcept)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function
#End Region

End Class
