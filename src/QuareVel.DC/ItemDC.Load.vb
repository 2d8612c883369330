Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Data.Odbc
Imports System.Data.SQLite
Imports TradEConnectDC
Imports TradEConnectShared
Imports QuareVel.Shared
Imports QuareVel.Shared.ShortCode
Imports CalnoRix.Utilities.CalnoRixIO
Imports System.Windows.Forms

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

#Region "IBase Implementation"
#Region "Public Function"
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structItem Implements IItem.Load
        ' The configured database type selects the provider. Only "MySQL", "SQLEXPRESS" and
        ' "SQLite" are recognised, and any other value shows a configuration prompt and loads
        ' nothing.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsItems As DataSet = New DataSet
        Dim structItem = New structItem
        Dim intCounter As Integer

        Select Case strDatabaseType
            Case "MySQL"
                'Set the connection object.
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnX As New MySqlConnection(strConn)

                'Set the command object.
                Dim oCommand As New MySqlCommand
                Dim oa As New MySqlDataAdapter(oCommand)

                Try
                    'Open the connection.
                    cnnX.Open()

                    With oCommand
                        .Connection = cnnX
                        ' Allow up to 120 seconds for the query instead of the provider default.
                        .CommandTimeout = 120
                        ' MySql.Data uses ?name placeholders, while the SQL Server and SQLite
                        ' branches use @name. The names passed to Parameters.Add must match the
                        ' placeholder style of each provider.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM WHERE " &
                                       "(Job_Number = ?Job_Number AND " &
                                       "CR_Number = ?CR_Number AND " &
                                       "User_ID = ?User_ID AND " &
                                       "Sequence_Number = ?Sequence_Number)"
                        ' Values are bound as parameters rather than concatenated into the SQL
                        ' text, so quotes in the job, CR or user values cannot alter the query.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With

                    ' Fill runs the command against the already opened connection and adds the
                    ' result as the first table of dsItems.
                    oa.Fill(dsItems)

                    oCommand = Nothing
                    cnnX.Close()
                Catch x As MySqlException
                    ' The event-log entry is written only when the current Windows user is in the
                    ' Administrators role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If

                    ' A provider error is logged but not rethrown, so the item comes back empty.
                    TradEConnectDC.ErrorDatabase.LogException(x)
                Catch ex As Exception
                    ' Errors that are not provider exceptions propagate to the caller and are not
                    ' logged here.
                    Throw ex
                Finally
                    cnnX.Close()
                End Try
            Case "SQLEXPRESS"
                'Set the connection object.
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnX As New SqlConnection(strConn)

                'Set the command object.
                Dim oCommand As New SqlCommand
                Dim oa As New SqlDataAdapter(oCommand)

                Try
                    'Open the connection.
                    cnnX.Open()

                    With oCommand
                        .Connection = cnnX
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The row may therefore
                        ' reflect changes from a transaction that has not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM WITH(NOLOCK) WHERE " &
                                       "(Job_Number = @Job_Number AND " &
                                       "CR_Number = @CR_Number AND " &
                                       "User_ID = @User_ID AND " &
                                       "Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    oa.Fill(dsItems)

                    oCommand = Nothing
                    cnnX.Close()
                Catch x As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects a user-facing message from the XML
                    ' message source. mstrErrorMessage is shared class state and is overwritten on
                    ' each error.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                    ' An empty or blank lookup result falls back to a generic message, so the user
                    ' always sees a prompt.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Load Item")
                    Else
                        MessageBox.Show("Item - " & mstrErrorMessage, "Load Item")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(x)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnX.Close()
                End Try
            Case "SQLite"
                'Set the connection object.
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnX As New SQLiteConnection(strConn)

                'Set the command object.
                Dim oCommand As New SQLiteCommand
                Dim oa As New SQLiteDataAdapter(oCommand)

                Try
                    'Open the connection.
                    cnnX.Open()

                    With oCommand
                        .Connection = cnnX
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM WHERE " &
                                       "(Job_Number = @Job_Number AND " &
                                       "CR_Number = @CR_Number AND " &
                                       "User_ID = @User_ID AND " &
                                       "Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    oa.Fill(dsItems)

                    oCommand = Nothing
                    cnnX.Close()
                Catch x As SQLiteException
                    ' SQLite errors show the provider's own message text directly, with no lookup
                    ' table.
                    MessageBox.Show("Item - " & x.Message, "Load Item")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(x)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnnX.Close()
                End Try
            ' No query runs in this branch, so dsItems holds no table.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Only the first row returned is mapped and any further rows are ignored. When no row
        ' matches, the default structItem is returned with its child arrays and certificate left
        ' unassigned.
        If dsItems.Tables.Count > 0 AndAlso dsItems.Tables(0).Rows.Count > 0 Then
            With dsItems.Tables(0).Rows(0)
                ' Key fields are taken from the stored row, not from the arguments, so they carry
                ' the database's own casing and padding.
                structItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                structItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                structItem.UserID = Convert.ToString(.Item("User_ID"))
                structItem.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structItem.HSCode = Convert.ToString(.Item("HS_Code"))
                structItem.ShortCode = Convert.ToString(.Item("Short_Code"))
                structItem.HSType = Convert.ToString(.Item("HS_Type"))
                structItem.DutyRateType = Convert.ToString(.Item("Duty_Rate_Type"))
                ' Convert.ToBoolean also throws on DBNull, so a NULL is treated as False first.
                ' Non-null numeric values map to True when they are non-zero.
                If IsDBNull(.Item("Dutiable_Indicator")) Then
                    structItem.DutiableIndicator = False
                Else
                    structItem.DutiableIndicator = Convert.ToBoolean(.Item("Dutiable_Indicator"))
                End If
                If IsDBNull(.Item("Controlled_Indicator")) Then
                    structItem.ControlledIndicator = False
                Else
                    structItem.ControlledIndicator = Convert.ToBoolean(.Item("Controlled_Indicator"))
                End If
                structItem.ItemQuantity = Convert.ToDouble(.Item("Item_Quantity"))
                structItem.ItemUOM = Convert.ToString(.Item("Item_UOM"))
                structItem.TotalDutiableQuantity = Convert.ToDouble(.Item("Total_Dutiable_Quantity"))
                structItem.TotalDutiableUOM = Convert.ToString(.Item("Total_Dutiable_UOM"))
                structItem.DutiableQuantity = Convert.ToDouble(.Item("Dutiable_Quantity"))
                structItem.DutiableUOM = Convert.ToString(.Item("Dutiable_UOM"))
                structItem.AlcoholPercentQuantity = Convert.ToDouble(.Item("Alcohol_Percent_Quantity"))
                structItem.AlcoholPercentUOM = Convert.ToString(.Item("Alcohol_Percent_UOM"))
                structItem.CountryOrigin = Convert.ToString(.Item("Country_Origin"))
                structItem.CIFFOBAmount = Convert.ToDouble(.Item("CIF_FOB_Amount"))
                structItem.LastSellingPriceAmount = Convert.ToDouble(.Item("Last_Selling_Price_Amount"))
                structItem.UnitPriceAmount = Convert.ToDouble(.Item("Unit_Price_Amount"))
                structItem.UnitPriceCurrencyCode = Convert.ToString(.Item("Unit_Price_Currency_Code"))
                structItem.UnitPriceExchangeRate = Convert.ToDouble(.Item("Unit_Price_Exchange_Rate"))
                structItem.OptionalItemChargeAmount = Convert.ToDouble(.Item("Optional_Item_Charge_Amount"))
                structItem.OptionalItemChargeCurrencyCode = Convert.ToString(.Item("Optional_Item_Charge_Currency_Code"))
                structItem.OptionalItemChargeExchangeRate = Convert.ToDouble(.Item("Optional_Item_Charge_Exchange_Rate"))
                structItem.BrandName = Convert.ToString(.Item("Brand_Name"))
                structItem.ModelDescription = Convert.ToString(.Item("Model_Description"))
                structItem.DangerousGoodsIndicator = Convert.ToString(.Item("Dangerous_Goods_Indicator"))
                ' Integer columns may arrive as 64-bit values, for example from SQLite.
                ' Convert.ToInt32 throws OverflowException for anything above Int32.MaxValue.
                structItem.OuterPackQuantity = Convert.ToInt32(.Item("Outer_Pack_Quantity"))
                structItem.OuterPackUOM = Convert.ToString(.Item("Outer_Pack_UOM"))
                structItem.InPackQuantity = Convert.ToInt32(.Item("In_Pack_Quantity"))
                structItem.InPackUOM = Convert.ToString(.Item("In_Pack_UOM"))
                structItem.InnerPackQuantity = Convert.ToInt32(.Item("Inner_Pack_Quantity"))
                structItem.InnerPackUOM = Convert.ToString(.Item("Inner_Pack_UOM"))
                structItem.InmostPackQuantity = Convert.ToInt32(.Item("Inmost_Pack_Quantity"))
                structItem.InmostPackUOM = Convert.ToString(.Item("Inmost_Pack_UOM"))
                structItem.CurrentLotNumber = Convert.ToString(.Item("Current_Lot_Number"))
                structItem.PreviousLotNumber = Convert.ToString(.Item("Previous_Lot_Number"))
                structItem.Marking = Convert.ToString(.Item("Marking"))
                structItem.InMAWBOUCROBLNumber = Convert.ToString(.Item("InMAWBOUCROBL_Number"))
                structItem.OutMAWBOUCROBLNumber = Convert.ToString(.Item("OutMAWBOUCROBL_Number"))
                structItem.InHAWBHUCRHBLNumber = Convert.ToString(.Item("InHAWBHUCRHBL_Number"))
                structItem.OutHAWBHUCRHBLNumber = Convert.ToString(.Item("OutHAWBHUCRHBL_Number"))
                structItem.ItemInvoiceNumber = Convert.ToString(.Item("Item_Invoice_Number"))
                structItem.EngineCapacityValue = Convert.ToInt32(.Item("Engine_Capacity_Value"))
                structItem.EngineCapacityCode = Convert.ToString(.Item("Engine_Capacity_Code"))
                structItem.VehicleType = Convert.ToString(.Item("Vehicle_Type"))
                structItem.VehicleRegistrationNumber = Convert.ToString(.Item("Vehicle_Registration_Number"))
                ' A NULL date becomes CalnoRixConstant.MinDate rather than an exception. Callers
                ' that test for a missing date must compare against that constant.
                If IsDBNull(.Item("Original_Registration_Date")) Then
                    structItem.OriginalRegistrationDate = CalnoRixConstant.MinDate
                Else
                    structItem.OriginalRegistrationDate = Convert.ToDateTime(.Item("Original_Registration_Date"))
                End If
                structItem.PreferentialCode = Convert.ToString(.Item("Preferential_Code"))
                ' Convert.ToInt32 rounds any fractional value to the nearest even integer. A
                ' stored 7.5 becomes 8 and 6.5 becomes 6, so fractional percentages are not kept
                ' here.
                structItem.GoodsServicesTaxPercent = Convert.ToInt32(.Item("Goods_Services_Tax_Percent"))
                structItem.GoodsServicesTaxAmount = Convert.ToDouble(.Item("Goods_Services_Tax_Amount"))
                structItem.ExciseDutyRateValue = Convert.ToDouble(.Item("Excise_Duty_Rate_Value"))
                structItem.ExciseDutyRateUOM = Convert.ToString(.Item("Excise_Duty_Rate_UOM"))
                structItem.ExciseDutyRateAmount = Convert.ToDouble(.Item("Excise_Duty_Rate_Amount"))
                structItem.CustomsDutyRateValue = Convert.ToDouble(.Item("Customs_Duty_Rate_Value"))
                structItem.CustomsDutyRateUOM = Convert.ToString(.Item("Customs_Duty_Rate_UOM"))
                structItem.CustomsDutyRateAmount = Convert.ToDouble(.Item("Customs_Duty_Rate_Amount"))
                structItem.OtherTaxRateValue = Convert.ToDouble(.Item("Other_Tax_Rate_Value"))
                structItem.OtherTaxRateUOM = Convert.ToString(.Item("Other_Tax_Rate_UOM"))
                structItem.OtherTaxAmount = Convert.ToDouble(.Item("Other_Tax_Amount"))
                structItem.GoodsServicesTaxRefundAmount = Convert.ToDouble(.Item("Goods_Services_Tax_Refund_Amount"))
                structItem.ExciseDutyRefundAmount = Convert.ToDouble(.Item("Excise_Duty_Refund_Amount"))
                structItem.CustomsDutyRefundAmount = Convert.ToDouble(.Item("Customs_Duty_Refund_Amount"))
                structItem.OtherTaxRefundAmount = Convert.ToDouble(.Item("Other_Tax_Refund_Amount"))
                'ItemDescriptions-structItem.ItemDescriptions
                Dim dsItemDescriptions As DataSet = Nothing
                Dim iItemDescription As IItemDescription = New ItemDescriptionDC
                ' Descriptions are requested with description type "GDS". Rows stored under any
                ' other type are not placed in ItemDescriptions.
                dsItemDescriptions = iItemDescription.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                iItemDescription = Nothing
                ' ReDim to Rows.Count - 1 gives an array sized to the returned rows. With zero
                ' rows the bound is -1, which yields an empty array rather than an error, so
                ' callers always get a non-null array once a parent row exists.
                ReDim structItem.ItemDescriptions(dsItemDescriptions.Tables(0).Rows.Count - 1)
                For Each drDR As DataRow In dsItemDescriptions.Tables(0).Rows
                    ' intCounter has not been set before this loop and starts at its default of 0.
                    ' The later loops reuse the same variable, so each one must reset it before
                    ' indexing its own array.
                    structItem.ItemDescriptions(intCounter).JobNumber = Convert.ToString(drDR.Item("Job_Number"))
                    structItem.ItemDescriptions(intCounter).CRNumber = Convert.ToString(drDR.Item("CR_Number"))
                    structItem.ItemDescriptions(intCounter).UserID = Convert.ToString(drDR.Item("User_ID"))
                    structItem.ItemDescriptions(intCounter).ItemNumber = Convert.ToInt32(drDR.Item("Item_Number"))
                    structItem.ItemDescriptions(intCounter).DescriptionType = Convert.ToString(drDR.Item("Description_Type"))
                    structItem.ItemDescriptions(intCounter).SequenceNumber = Convert.ToInt32(drDR.Item("Sequence_Number"))
                    structItem.ItemDescriptions(intCounter).Description1 = Convert.ToString(drDR.Item("Description_1"))
                    structItem.ItemDescriptions(intCounter).Description2 = Convert.ToString(drDR.Item("Description_2"))
                    structItem.ItemDescriptions(intCounter).Description3 = Convert.ToString(drDR.Item("Description_3"))
                    structItem.ItemDescriptions(intCounter).Description4 = Convert.ToString(drDR.Item("Description_4"))
                    structItem.ItemDescriptions(intCounter).Description5 = Convert.ToString(drDR.Item("Description_5"))
                    If IsDBNull(drDR.Item("Complete_Indicator")) Then
                        structItem.ItemDescriptions(intCounter).CompleteIndicator = False
                    Else
                        structItem.ItemDescriptions(intCounter).CompleteIndicator = Convert.ToBoolean(drDR.Item("Complete_Indicator"))
                    End If
                    structItem.ItemDescriptions(intCounter).TaskID = Convert.ToString(drDR.Item("Task_ID"))
                    If IsDBNull(drDR.Item("Time_Stamp")) Then
                        structItem.ItemDescriptions(intCounter).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        structItem.ItemDescriptions(intCounter).TimeStamp = Convert.ToDateTime(drDR.Item("Time_Stamp"))
                    End If
                    intCounter += 1
                Next
                dsItemDescriptions = Nothing
                'ItemDescriptions-structItem.ItemDescriptions
                'ItemMarksAndNumbers-structItem.ItemMarksAndNumbers
                Dim dsItemMarksAndNumbers As DataSet = Nothing
                Dim iItemMarksAndNumbers As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                dsItemMarksAndNumbers = iItemMarksAndNumbers.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                iItemMarksAndNumbers = Nothing
                ReDim structItem.ItemMarksAndNumbers(dsItemMarksAndNumbers.Tables(0).Rows.Count - 1)
                ' Reset the shared counter, otherwise indexing starts past the end of the array
                ' built for the descriptions.
                intCounter = 0
                For Each drDR As DataRow In dsItemMarksAndNumbers.Tables(0).Rows
                    structItem.ItemMarksAndNumbers(intCounter).JobNumber = Convert.ToString(drDR.Item("Job_Number"))
                    structItem.ItemMarksAndNumbers(intCounter).CRNumber = Convert.ToString(drDR.Item("CR_Number"))
                    structItem.ItemMarksAndNumbers(intCounter).UserID = Convert.ToString(drDR.Item("User_ID"))
                    structItem.ItemMarksAndNumbers(intCounter).ItemNumber = Convert.ToInt32(drDR.Item("Item_Number"))
                    structItem.ItemMarksAndNumbers(intCounter).SequenceNumber = Convert.ToInt32(drDR.Item("Sequence_Number"))
                    structItem.ItemMarksAndNumbers(intCounter).MarksAndNumbers = Convert.ToString(drDR.Item("Marks_And_Numbers"))
                    If IsDBNull(drDR.Item("Complete_Indicator")) Then
                        structItem.ItemMarksAndNumbers(intCounter).CompleteIndicator = False
                    Else
                        structItem.ItemMarksAndNumbers(intCounter).CompleteIndicator = Convert.ToBoolean(drDR.Item("Complete_Indicator"))
                    End If
                    structItem.ItemMarksAndNumbers(intCounter).TaskID = Convert.ToString(drDR.Item("Task_ID"))
                    If IsDBNull(drDR.Item("Time_Stamp")) Then
                        structItem.ItemMarksAndNumbers(intCounter).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        structItem.ItemMarksAndNumbers(intCounter).TimeStamp = Convert.ToDateTime(drDR.Item("Time_Stamp"))
                    End If
                    intCounter += 1
                Next
                dsItemMarksAndNumbers = Nothing
                'ItemMarksAndNumbers-structItem.ItemMarksAndNumbers
                'ItemCASCProducts-structItem.ItemCASCProducts
                Dim dsItemCASCProducts As DataSet = Nothing
                Dim iItemCASCProduct As IItemCASCProduct = New ItemCASCProductDC
                dsItemCASCProducts = iItemCASCProduct.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                iItemCASCProduct = Nothing
                ReDim structItem.ItemCASCProducts(dsItemCASCProducts.Tables(0).Rows.Count - 1)
                ' Reset the shared counter, otherwise indexing starts past the end of the array
                ' built for the marks and numbers.
                intCounter = 0
                For Each drDR As DataRow In dsItemCASCProducts.Tables(0).Rows
                    structItem.ItemCASCProducts(intCounter).JobNumber = Convert.ToString(drDR.Item("Job_Number"))
                    structItem.ItemCASCProducts(intCounter).CRNumber = Convert.ToString(drDR.Item("CR_Number"))
                    structItem.ItemCASCProducts(intCounter).UserID = Convert.ToString(drDR.Item("User_ID"))
                    structItem.ItemCASCProducts(intCounter).ItemNumber = Convert.ToInt32(drDR.Item("Item_Number"))
                    structItem.ItemCASCProducts(intCounter).SequenceNumber = Convert.ToInt32(drDR.Item("Sequence_Number"))
                    structItem.ItemCASCProducts(intCounter).CASCProductCode = Convert.ToString(drDR.Item("CASC_Product_Code"))
                    structItem.ItemCASCProducts(intCounter).CASCProductQuantity = Convert.ToDouble(drDR.Item("CASC_Product_Quantity"))
                    structItem.ItemCASCProducts(intCounter).CASCProductUOM = Convert.ToString(drDR.Item("CASC_Product_UOM"))
                    If IsDBNull(drDR.Item("Complete_Indicator")) Then
                        structItem.ItemCASCProducts(intCounter).CompleteIndicator = False
                    Else
                        structItem.ItemCASCProducts(intCounter).CompleteIndicator = Convert.ToBoolean(drDR.Item("Complete_Indicator"))
                    End If
                    structItem.ItemCASCProducts(intCounter).TaskID = Convert.ToString(drDR.Item("Task_ID"))
                    If IsDBNull(drDR.Item("Time_Stamp")) Then
                        structItem.ItemCASCProducts(intCounter).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        structItem.ItemCASCProducts(intCounter).TimeStamp = Convert.ToDateTime(drDR.Item("Time_Stamp"))
                    End If
                    ' Each product's additional codes are loaded with it, so an item written back
                    ' after this load keeps them.
                    Dim iAdditional As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                    Dim strProductCode As String = structItem.ItemCASCProducts(intCounter).CASCProductCode
                    Dim intProductSequence As Integer = structItem.ItemCASCProducts(intCounter).SequenceNumber
                    Dim dsAdditionals As DataSet = iAdditional.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber, intProductSequence, strProductCode)
                    Dim sAdditionals(dsAdditionals.Tables(0).Rows.Count - 1) As structItemCASCProductAdditional
                    For intAdditional As Integer = 0 To sAdditionals.Length - 1
                        sAdditionals(intAdditional) = iAdditional.Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber, intProductSequence, strProductCode, Convert.ToInt32(dsAdditionals.Tables(0).Rows(intAdditional).Item("Additional_Sequence_Number")))
                    Next
                    structItem.ItemCASCProducts(intCounter).ItemCASCProductAdditionals = sAdditionals
                    intCounter += 1
                Next
                dsItemCASCProducts = Nothing
                'ItemCASCProducts-structItem.ItemCASCProducts
                'ItemCertificate-structItem.ItemCertificate
                Dim iItemCertificate As IItemCertificate = New ItemCertificateDC
                ' The certificate is loaded through its own data class and copied field by field
                ' into the nested ItemCertificate. A field added to the certificate needs its own
                ' line here.
                Dim structItemCertificate As structItemCertificate = iItemCertificate.Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                iItemCertificate = Nothing
                structItem.ItemCertificate.JobNumber = structItemCertificate.JobNumber
                structItem.ItemCertificate.CRNumber = structItemCertificate.CRNumber
                structItem.ItemCertificate.UserID = structItemCertificate.UserID
                structItem.ItemCertificate.ItemNumber = structItemCertificate.ItemNumber
                structItem.ItemCertificate.ItemCertificateQuantity = structItemCertificate.ItemCertificateQuantity
                structItem.ItemCertificate.ItemCertificateUOM = structItemCertificate.ItemCertificateUOM
                structItem.ItemCertificate.ItemValue = structItemCertificate.ItemValue
                structItem.ItemCertificate.CIFFOBAmount = structItemCertificate.CIFFOBAmount
                structItem.ItemCertificate.ManufacturingCostDate = structItemCertificate.ManufacturingCostDate
                structItem.ItemCertificate.TextileCategoryCode = structItemCertificate.TextileCategoryCode
                structItem.ItemCertificate.TextileQuotaQuantity = structItemCertificate.TextileQuotaQuantity
                structItem.ItemCertificate.TextileQuotaUOM = structItemCertificate.TextileQuotaUOM
                structItem.ItemCertificate.ItemInvoiceNumber = structItemCertificate.ItemInvoiceNumber
                structItem.ItemCertificate.ItemInvoiceDate = structItemCertificate.ItemInvoiceDate
                structItem.ItemCertificate.OriginCriterion1 = structItemCertificate.OriginCriterion1
                structItem.ItemCertificate.OriginCriterion2 = structItemCertificate.OriginCriterion2
                structItem.ItemCertificate.OriginCriterion3 = structItemCertificate.OriginCriterion3
                structItem.ItemCertificate.CertificateHSCode = structItemCertificate.CertificateHSCode
                structItem.ItemCertificate.ContentPercent = structItemCertificate.ContentPercent
                structItem.ItemCertificate.CompleteIndicator = structItemCertificate.CompleteIndicator
                structItem.ItemCertificate.TaskID = structItemCertificate.TaskID
                structItem.ItemCertificate.TimeStamp = structItemCertificate.TimeStamp
                structItem.ItemCertificate.ItemDescriptions = structItemCertificate.ItemDescriptions
                structItemCertificate = Nothing
                'ItemCertificate-structItem.ItemCertificate
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structItem.CompleteIndicator = False
                Else
                    structItem.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dsItems = Nothing

        Return structItem
    End Function
#End Region
#End Region

End Class
