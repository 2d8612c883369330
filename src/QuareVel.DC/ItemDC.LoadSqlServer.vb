Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

    ''' <summary>
    ''' Loads one goods line by job, CR number, user and sequence number, then fills its
    ''' descriptions, marks and numbers, product codes and certificate. The result is a single
    ''' structItem. All queries except the certificate load run on tr.
    ''' </summary>
    <CLSCompliant(False)> Public Function Load(tr As SqlTransaction, strJobNumber As String, strCRNumber As String, strUserID As String, intSequenceNumber As Integer) As structItem Implements IItem.Load
        Dim SQLCommand As SqlCommand = New SqlCommand
        Dim SQLDataAdapter As SqlDataAdapter = New SqlDataAdapter(SQLCommand)
        Dim objDataSet As DataSet = New DataSet
        Dim structItem As structItem = New structItem
        ' The two Catch clauses reuse these locals, and their declared types decide which clause
        ' takes an exception. A SqlException goes to the first clause; any other exception goes to
        ' the second.
        Dim objEx As SqlException
        Dim objBaseEx As Exception

        Try
            With SQLCommand
                ' The command must use the transaction's own connection and have Transaction set.
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless it is enlisted in it.
                .Connection = tr.Connection
                .Transaction = tr

                ' WITH(NOLOCK) takes no shared locks, so the read can return rows that other
                ' sessions have not yet committed.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM WITH(NOLOCK) " _
                     + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                ' AddWithValue infers the SQL type from the value: String parameters go as
                ' NVarChar and the Integer as Int.
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            ' Fill places the result set in Tables(0). The connection is already open through the
            ' transaction, so Fill leaves it open.
            SQLDataAdapter.Fill(objDataSet)
            SQLCommand = Nothing
        Catch objEx
            mstrErrorMessage = ""
            ' The message text is looked up by the SQL Server error number. A blank result means
            ' no text is mapped for that number.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objEx.Number.ToString)
            ' A blank or whitespace-only lookup falls back to the generic message.
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Load Item")
            Else
                MessageBox.Show("Item - " & mstrErrorMessage, "Load Item")
            End If

            ' The extra prompt-free log entry is written only when the Windows user is in the
            ' Administrators role. The database log below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objEx)
            End If

            TradEConnectDC.ErrorDatabase.LogException(objEx)
            Throw
        Catch objBaseEx
            Throw objBaseEx
        End Try

        With objDataSet.Tables(0)
            ' With no matching row, the caller gets a fresh structItem with default field values.
            ' No descriptions, marks, products or certificate are loaded, and the arrays stay
            ' Nothing.
            If .Rows.Count > 0 Then
                With .Rows(0)
                    structItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                    structItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                    structItem.UserID = Convert.ToString(.Item("User_ID"))
                    ' This key column is read back from the row rather than copied from the
                    ' parameter. It throws if the column is NULL.
                    structItem.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                    structItem.HSCode = Convert.ToString(.Item("HS_Code"))
                    structItem.ShortCode = Convert.ToString(.Item("Short_Code"))
                    structItem.HSType = Convert.ToString(.Item("HS_Type"))
                    structItem.DutyRateType = Convert.ToString(.Item("Duty_Rate_Type"))

                    ' A NULL flag is read as False, so an unset indicator never counts as dutiable
                    ' or controlled.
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
                    ' A NULL date is stored as the MinDate constant rather than left unset.
                    ' Callers compare against that constant to detect a missing date.
                    If IsDBNull(.Item("Original_Registration_Date")) Then
                        structItem.OriginalRegistrationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        structItem.OriginalRegistrationDate = Convert.ToDateTime(.Item("Original_Registration_Date"))
                    End If
                    structItem.PreferentialCode = Convert.ToString(.Item("Preferential_Code"))
                    ' Convert.ToInt32 rounds a fractional value to the nearest even integer, so
                    ' 6.5 becomes 6 and 7.5 becomes 8.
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

                    'ItemDescription
                    objDataSet = Nothing
                    ' The With targets were evaluated once on entry, so .Item below and at the end
                    ' of the method still reads the item row. This holds even though objDataSet is
                    ' now dropped and then replaced by each child load.
                    Dim objItemDescription As IItemDescription = New ItemDescriptionDC
                    objDataSet = objItemDescription.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                    objItemDescription = Nothing
                    ' The upper bound is the row count minus one. Three rows give indices 0 to 2,
                    ' and zero rows give an empty array rather than Nothing. The same sizing is
                    ' used for the other child collections.
                    ReDim structItem.ItemDescriptions(objDataSet.Tables(0).Rows.Count - 1)
                    ' A Dim without an initialiser starts at 0. The counter is shared by all three
                    ' child loops, so it is reset before each later loop.
                    Dim intCount As Integer
                    For Each objDataRow As DataRow In objDataSet.Tables(0).Rows
                        structItem.ItemDescriptions(intCount).JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
                        structItem.ItemDescriptions(intCount).CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
                        structItem.ItemDescriptions(intCount).UserID = Convert.ToString(objDataRow.Item("User_ID"))
                        structItem.ItemDescriptions(intCount).ItemNumber = Convert.ToInt32(objDataRow.Item("Item_Number"))
                        structItem.ItemDescriptions(intCount).DescriptionType = Convert.ToString(objDataRow.Item("Description_Type"))
                        structItem.ItemDescriptions(intCount).SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
                        structItem.ItemDescriptions(intCount).Description1 = Convert.ToString(objDataRow.Item("Description_1"))
                        structItem.ItemDescriptions(intCount).Description2 = Convert.ToString(objDataRow.Item("Description_2"))
                        structItem.ItemDescriptions(intCount).Description3 = Convert.ToString(objDataRow.Item("Description_3"))
                        structItem.ItemDescriptions(intCount).Description4 = Convert.ToString(objDataRow.Item("Description_4"))
                        structItem.ItemDescriptions(intCount).Description5 = Convert.ToString(objDataRow.Item("Description_5"))
                        ' NULL completion flags in child rows are read as False, and NULL time
                        ' stamps become MinDate, matching the item row.
                        If IsDBNull(objDataRow.Item("Complete_Indicator")) Then
                            structItem.ItemDescriptions(intCount).CompleteIndicator = False
                        Else
                            structItem.ItemDescriptions(intCount).CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))
                        End If
                        structItem.ItemDescriptions(intCount).TaskID = Convert.ToString(objDataRow.Item("Task_ID"))
                        If IsDBNull(objDataRow.Item("Time_Stamp")) Then
                            structItem.ItemDescriptions(intCount).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            structItem.ItemDescriptions(intCount).TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))
                        End If

                        intCount = intCount + 1
                    Next


                    'ItemMarksAndNumbers
                    objDataSet = Nothing
                    Dim objItemMarksAndNumbers As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                    objDataSet = objItemMarksAndNumbers.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemMarksAndNumbers = Nothing
                    ReDim structItem.ItemMarksAndNumbers(objDataSet.Tables(0).Rows.Count - 1)
                    intCount = 0
                    For Each objDataRow As DataRow In objDataSet.Tables(0).Rows
                        structItem.ItemMarksAndNumbers(intCount).JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
                        structItem.ItemMarksAndNumbers(intCount).CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
                        structItem.ItemMarksAndNumbers(intCount).UserID = Convert.ToString(objDataRow.Item("User_ID"))
                        structItem.ItemMarksAndNumbers(intCount).ItemNumber = Convert.ToInt32(objDataRow.Item("Item_Number"))
                        structItem.ItemMarksAndNumbers(intCount).SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
                        structItem.ItemMarksAndNumbers(intCount).MarksAndNumbers = Convert.ToString(objDataRow.Item("Marks_And_Numbers"))
                        If IsDBNull(objDataRow.Item("Complete_Indicator")) Then
                            structItem.ItemMarksAndNumbers(intCount).CompleteIndicator = False
                        Else
                            structItem.ItemMarksAndNumbers(intCount).CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))
                        End If
                        structItem.ItemMarksAndNumbers(intCount).TaskID = Convert.ToString(objDataRow.Item("Task_ID"))
                        If IsDBNull(objDataRow.Item("Time_Stamp")) Then
                            structItem.ItemMarksAndNumbers(intCount).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            structItem.ItemMarksAndNumbers(intCount).TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))
                        End If

                        intCount = intCount + 1
                    Next

                    'ItemCASCProduct
                    objDataSet = Nothing
                    Dim objItemCASCProduct As IItemCASCProduct = New ItemCASCProductDC
                    objDataSet = objItemCASCProduct.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCASCProduct = Nothing
                    ReDim structItem.ItemCASCProducts(objDataSet.Tables(0).Rows.Count - 1)
                    intCount = 0
                    For Each objDataRow As DataRow In objDataSet.Tables(0).Rows
                        ' VB identifiers are not case-sensitive, so intcount is the same variable
                        ' as intCount.
                        structItem.ItemCASCProducts(intcount).JobNumber = Convert.ToString(objDataRow.Item("Job_Number"))
                        structItem.ItemCASCProducts(intcount).CRNumber = Convert.ToString(objDataRow.Item("CR_Number"))
                        structItem.ItemCASCProducts(intcount).UserID = Convert.ToString(objDataRow.Item("User_ID"))
                        structItem.ItemCASCProducts(intcount).ItemNumber = Convert.ToInt32(objDataRow.Item("Item_Number"))
                        structItem.ItemCASCProducts(intcount).SequenceNumber = Convert.ToInt32(objDataRow.Item("Sequence_Number"))
                        structItem.ItemCASCProducts(intcount).CASCProductCode = Convert.ToString(objDataRow.Item("CASC_Product_Code"))
                        structItem.ItemCASCProducts(intcount).CASCProductQuantity = Convert.ToDouble(objDataRow.Item("CASC_Product_Quantity"))
                        structItem.ItemCASCProducts(intcount).CASCProductUOM = Convert.ToString(objDataRow.Item("CASC_Product_UOM"))
                        If IsDBNull(objDataRow.Item("Complete_Indicator")) Then
                            structItem.ItemCASCProducts(intcount).CompleteIndicator = False
                        Else
                            structItem.ItemCASCProducts(intcount).CompleteIndicator = Convert.ToBoolean(objDataRow.Item("Complete_Indicator"))
                        End If
                        structItem.ItemCASCProducts(intcount).TaskID = Convert.ToString(objDataRow.Item("Task_ID"))
                        If IsDBNull(objDataRow.Item("Time_Stamp")) Then
                            structItem.ItemCASCProducts(intcount).TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            structItem.ItemCASCProducts(intcount).TimeStamp = Convert.ToDateTime(objDataRow.Item("Time_Stamp"))
                        End If

                        intCount = intCount + 1
                    Next

                    'ItemCertificate
                    Dim objItemCertificate As IItemCertificate = New ItemCertificateDC
                    ' Unlike the three child loads above, this call is not passed tr.
                    Dim structItemCertificate As structItemCertificate = objItemCertificate.Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCertificate = Nothing
                    ' Certificate fields are copied one by one, so a field added to
                    ' structItemCertificate stays at its default here until a line is added for
                    ' it.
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
                    structItemCertificate = New structItemCertificate

                    ' The item's own completion flag, task and time stamp are read last, still
                    ' from the item row through the With block.
                    If IsDBNull(.Item("Complete_Indicator")) Then
                        structItem.CompleteIndicator = False
                    Else
                        structItem.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                    End If
                    structItem.TaskID = Convert.ToString(.Item("Task_ID"))
                    If IsDBNull(.Item("Time_Stamp")) Then
                        structItem.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        structItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                    End If

                End With
            End If
        End With
        objDataSet = Nothing

        Return structItem
    End Function

End Class
