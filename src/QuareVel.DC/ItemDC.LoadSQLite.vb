Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared.Structures

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItem

    ''' <summary>
    ''' Loads the TTEC_TED_ITEM row matching all four key values: job number, CR number, user ID and
    ''' sequence number. With that row it also loads the goods descriptions, the marks and numbers,
    ''' the CASC products and the certificate.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structItem Implements QuareVel.Shared.Interfaces.IItem.Load
        Dim cmdSelect As New SQLiteCommand
        Dim daSelect As New SQLiteDataAdapter(cmdSelect)
        Dim dtsRecord As New DataSet
        Dim structRecord As New structItem

        Try
            With cmdSelect
                .Connection = tr.Connection
                .Transaction = tr
                ' The key values are bound as parameters rather than joined into the SQL text, so
                ' quotes in them cannot change the query.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                               "WHERE (Job_Number = @Job_Number AND " & _
                                      "CR_Number = @CR_Number AND " & _
                                      "User_ID = @User_ID AND " & _
                                      "Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With

            'Execute and Fill
            daSelect.Fill(dtsRecord)
            cmdSelect = Nothing
        Catch dbEX As SQLiteException
            MessageBox.Show("Item - " & dbEX.Message, "Load Item")
            ' Only users in the Windows Administrators role get the extra LogNoPrompt entry.
            ' ErrorDatabase.LogException below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(dbEX)
            End If
            ErrorDatabase.LogException(dbEX)
            Throw
        Catch ex As Exception
            Throw ex
        Finally
            daSelect.SelectCommand.Dispose()
            daSelect.Dispose()
        End Try

        ' When no row matches, the structure is returned with its defaults. The ItemDescriptions,
        ' ItemMarksAndNumbers and ItemCASCProducts arrays stay Nothing rather than empty, and no
        ' certificate is loaded.
        If dtsRecord.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. The SELECT has no ORDER BY, so if several rows share
            ' this key, which one is used is not fixed.
            With dtsRecord.Tables(0).Rows(0)
                ' A NULL text column becomes an empty string, because
                ' Convert.ToString(DBNull.Value) returns String.Empty.
                structRecord.JobNumber = Convert.ToString(.Item("Job_Number"))
                structRecord.CRNumber = Convert.ToString(.Item("CR_Number"))
                structRecord.UserID = Convert.ToString(.Item("User_ID"))
                structRecord.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                structRecord.HSCode = Convert.ToString(.Item("HS_Code"))
                structRecord.ShortCode = Convert.ToString(.Item("Short_Code"))
                structRecord.HSType = Convert.ToString(.Item("HS_Type"))
                structRecord.DutyRateType = Convert.ToString(.Item("Duty_Rate_Type"))
                ' Only the indicator and date columns are NULL-guarded. A NULL indicator reads as
                ' False, and a NULL date reads as CalnoRixConstant.MinDate.
                If IsDBNull(.Item("Dutiable_Indicator")) Then
                    structRecord.DutiableIndicator = False
                Else
                    ' Convert.ToBoolean turns any non-zero number into True. A string column value
                    ' must be "True" or "False", or a FormatException is thrown.
                    structRecord.DutiableIndicator = Convert.ToBoolean(.Item("Dutiable_Indicator"))
                End If
                If IsDBNull(.Item("Controlled_Indicator")) Then
                    structRecord.ControlledIndicator = False
                Else
                    structRecord.ControlledIndicator = Convert.ToBoolean(.Item("Controlled_Indicator"))
                End If
                structRecord.ItemQuantity = Convert.ToDouble(.Item("Item_Quantity"))
                structRecord.ItemUOM = Convert.ToString(.Item("Item_UOM"))
                structRecord.TotalDutiableQuantity = Convert.ToDouble(.Item("Total_Dutiable_Quantity"))
                structRecord.TotalDutiableUOM = Convert.ToString(.Item("Total_Dutiable_UOM"))
                structRecord.DutiableQuantity = Convert.ToDouble(.Item("Dutiable_Quantity"))
                structRecord.DutiableUOM = Convert.ToString(.Item("Dutiable_UOM"))
                structRecord.AlcoholPercentQuantity = Convert.ToDouble(.Item("Alcohol_Percent_Quantity"))
                structRecord.AlcoholPercentUOM = Convert.ToString(.Item("Alcohol_Percent_UOM"))
                structRecord.CountryOrigin = Convert.ToString(.Item("Country_Origin"))
                structRecord.CIFFOBAmount = Convert.ToDouble(.Item("CIF_FOB_Amount"))
                structRecord.LastSellingPriceAmount = Convert.ToDouble(.Item("Last_Selling_Price_Amount"))
                structRecord.UnitPriceAmount = Convert.ToDouble(.Item("Unit_Price_Amount"))
                structRecord.UnitPriceCurrencyCode = Convert.ToString(.Item("Unit_Price_Currency_Code"))
                structRecord.UnitPriceExchangeRate = Convert.ToDouble(.Item("Unit_Price_Exchange_Rate"))
                structRecord.OptionalItemChargeAmount = Convert.ToDouble(.Item("Optional_Item_Charge_Amount"))
                structRecord.OptionalItemChargeCurrencyCode = Convert.ToString(.Item("Optional_Item_Charge_Currency_Code"))
                structRecord.OptionalItemChargeExchangeRate = Convert.ToDouble(.Item("Optional_Item_Charge_Exchange_Rate"))
                structRecord.BrandName = Convert.ToString(.Item("Brand_Name"))
                structRecord.ModelDescription = Convert.ToString(.Item("Model_Description"))
                structRecord.DangerousGoodsIndicator = Convert.ToString(.Item("Dangerous_Goods_Indicator"))
                structRecord.OuterPackQuantity = Convert.ToInt32(.Item("Outer_Pack_Quantity"))
                structRecord.OuterPackUOM = Convert.ToString(.Item("Outer_Pack_UOM"))
                structRecord.InPackQuantity = Convert.ToInt32(.Item("In_Pack_Quantity"))
                structRecord.InPackUOM = Convert.ToString(.Item("In_Pack_UOM"))
                structRecord.InnerPackQuantity = Convert.ToInt32(.Item("Inner_Pack_Quantity"))
                structRecord.InnerPackUOM = Convert.ToString(.Item("Inner_Pack_UOM"))
                structRecord.InmostPackQuantity = Convert.ToInt32(.Item("Inmost_Pack_Quantity"))
                structRecord.InmostPackUOM = Convert.ToString(.Item("Inmost_Pack_UOM"))
                structRecord.CurrentLotNumber = Convert.ToString(.Item("Current_Lot_Number"))
                structRecord.PreviousLotNumber = Convert.ToString(.Item("Previous_Lot_Number"))
                structRecord.Marking = Convert.ToString(.Item("Marking"))
                structRecord.InMAWBOUCROBLNumber = Convert.ToString(.Item("InMAWBOUCROBL_Number"))
                structRecord.OutMAWBOUCROBLNumber = Convert.ToString(.Item("OutMAWBOUCROBL_Number"))
                structRecord.InHAWBHUCRHBLNumber = Convert.ToString(.Item("InHAWBHUCRHBL_Number"))
                structRecord.OutHAWBHUCRHBLNumber = Convert.ToString(.Item("OutHAWBHUCRHBL_Number"))
                structRecord.ItemInvoiceNumber = Convert.ToString(.Item("Item_Invoice_Number"))
                structRecord.EngineCapacityValue = Convert.ToInt32(.Item("Engine_Capacity_Value"))
                structRecord.EngineCapacityCode = Convert.ToString(.Item("Engine_Capacity_Code"))
                structRecord.VehicleType = Convert.ToString(.Item("Vehicle_Type"))
                structRecord.VehicleRegistrationNumber = Convert.ToString(.Item("Vehicle_Registration_Number"))
                If IsDBNull(.Item("Original_Registration_Date")) Then
                    ' MinDate stands in for a missing registration date, so a stored MinDate and a
                    ' NULL read back the same.
                    structRecord.OriginalRegistrationDate = CalnoRixConstant.MinDate
                Else
                    structRecord.OriginalRegistrationDate = Convert.ToDateTime(.Item("Original_Registration_Date"))
                End If
                structRecord.PreferentialCode = Convert.ToString(.Item("Preferential_Code"))
                ' If this column holds a fraction, Convert.ToInt32 rounds half to even: 6.5
                ' becomes 6 and 7.5 becomes 8. A value outside the Int32 range throws
                ' OverflowException. The same applies to the pack quantities and the engine
                ' capacity above.
                structRecord.GoodsServicesTaxPercent = Convert.ToInt32(.Item("Goods_Services_Tax_Percent"))
                structRecord.GoodsServicesTaxAmount = Convert.ToDouble(.Item("Goods_Services_Tax_Amount"))
                structRecord.ExciseDutyRateValue = Convert.ToDouble(.Item("Excise_Duty_Rate_Value"))
                structRecord.ExciseDutyRateUOM = Convert.ToString(.Item("Excise_Duty_Rate_UOM"))
                structRecord.ExciseDutyRateAmount = Convert.ToDouble(.Item("Excise_Duty_Rate_Amount"))
                structRecord.CustomsDutyRateValue = Convert.ToDouble(.Item("Customs_Duty_Rate_Value"))
                structRecord.CustomsDutyRateUOM = Convert.ToString(.Item("Customs_Duty_Rate_UOM"))
                structRecord.CustomsDutyRateAmount = Convert.ToDouble(.Item("Customs_Duty_Rate_Amount"))
                structRecord.OtherTaxRateValue = Convert.ToDouble(.Item("Other_Tax_Rate_Value"))
                structRecord.OtherTaxRateUOM = Convert.ToString(.Item("Other_Tax_Rate_UOM"))
                structRecord.OtherTaxAmount = Convert.ToDouble(.Item("Other_Tax_Amount"))
                structRecord.GoodsServicesTaxRefundAmount = Convert.ToDouble(.Item("Goods_Services_Tax_Refund_Amount"))
                structRecord.ExciseDutyRefundAmount = Convert.ToDouble(.Item("Excise_Duty_Refund_Amount"))
                structRecord.CustomsDutyRefundAmount = Convert.ToDouble(.Item("Customs_Duty_Refund_Amount"))
                structRecord.OtherTaxRefundAmount = Convert.ToDouble(.Item("Other_Tax_Refund_Amount"))

                'Load the Item Description
                Dim dtsItemDescription As DataSet
                Dim structItemDescription As DataRow
                Dim myItemDescription As QuareVel.Shared.Interfaces.IItemDescription
                Dim idxItemDescription As Integer

                'Retrieve the dataset
                dtsItemDescription = Nothing
                myItemDescription = New ItemDescriptionDC
                ' The child loaders run outside the Try, so their exceptions go to the caller
                ' instead of being shown and logged. Passing tr makes them read on the same
                ' connection and transaction as the item row. Only the "GDS" description type is
                ' asked for.
                dtsItemDescription = myItemDescription.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                myItemDescription = Nothing

                'Setup the ItemDescriptions structure
                ReDim structRecord.ItemDescriptions(dtsItemDescription.Tables(0).Rows.Count - 1)

                ' The index starts at 0 and advances once per row, so the array keeps the row
                ' order returned by LoadRecords.
                For Each structItemDescription In dtsItemDescription.Tables(0).Rows
                    structRecord.ItemDescriptions(idxItemDescription).JobNumber = Convert.ToString(structItemDescription.Item("Job_Number"))
                    structRecord.ItemDescriptions(idxItemDescription).CRNumber = Convert.ToString(structItemDescription.Item("CR_Number"))
                    structRecord.ItemDescriptions(idxItemDescription).UserID = Convert.ToString(structItemDescription.Item("User_ID"))
                    structRecord.ItemDescriptions(idxItemDescription).ItemNumber = Convert.ToInt32(structItemDescription.Item("Item_Number"))
                    structRecord.ItemDescriptions(idxItemDescription).DescriptionType = Convert.ToString(structItemDescription.Item("Description_Type"))
                    structRecord.ItemDescriptions(idxItemDescription).SequenceNumber = Convert.ToInt32(structItemDescription.Item("Sequence_Number"))
                    structRecord.ItemDescriptions(idxItemDescription).Description1 = Convert.ToString(structItemDescription.Item("Description_1"))
                    structRecord.ItemDescriptions(idxItemDescription).Description2 = Convert.ToString(structItemDescription.Item("Description_2"))
                    structRecord.ItemDescriptions(idxItemDescription).Description3 = Convert.ToString(structItemDescription.Item("Description_3"))
                    structRecord.ItemDescriptions(idxItemDescription).Description4 = Convert.ToString(structItemDescription.Item("Description_4"))
                    structRecord.ItemDescriptions(idxItemDescription).Description5 = Convert.ToString(structItemDescription.Item("Description_5"))
                    If IsDBNull(structItemDescription.Item("Complete_Indicator")) Then
                        structRecord.ItemDescriptions(idxItemDescription).CompleteIndicator = False
                    Else
                        structRecord.ItemDescriptions(idxItemDescription).CompleteIndicator = Convert.ToBoolean(structItemDescription.Item("Complete_Indicator"))
                    End If
                    structRecord.ItemDescriptions(idxItemDescription).TaskID = Convert.ToString(structItemDescription.Item("Task_ID"))
                    If IsDBNull(structItemDescription.Item("Time_Stamp")) Then
                        ' A NULL Time_Stamp reads as MinDate, the same rule as the item row's own
                        ' Time_Stamp.
                        structRecord.ItemDescriptions(idxItemDescription).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        structRecord.ItemDescriptions(idxItemDescription).TimeStamp = Convert.ToDateTime(structItemDescription.Item("Time_Stamp"))
                    End If
                    idxItemDescription = idxItemDescription + 1
                Next
                dtsItemDescription = Nothing

                'Load the Item Marks and Numbers
                Dim dtsItemMarksAndNumbers As DataSet
                Dim structItemMarksAndNumbers As DataRow
                Dim myItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers
                Dim idxItemMarksAndNumbers As Integer

                'Retrieve the dataset
                dtsItemMarksAndNumbers = Nothing
                myItemMarksAndNumbers = New ItemMarksAndNumbersDC
                dtsItemMarksAndNumbers = myItemMarksAndNumbers.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                myItemMarksAndNumbers = Nothing

                'Setup the ItemMarksAndNumbers structure
                ReDim structRecord.ItemMarksAndNumbers(dtsItemMarksAndNumbers.Tables(0).Rows.Count - 1)

                ' This uses its own index from 0, separate from the descriptions' index, so each
                ' array is filled from slot 0.
                For Each structItemMarksAndNumbers In dtsItemMarksAndNumbers.Tables(0).Rows
                    structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).JobNumber = Convert.ToString(structItemMarksAndNumbers.Item("Job_Number"))
                    structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).CRNumber = Convert.ToString(structItemMarksAndNumbers.Item("CR_Number"))
                    structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).UserID = Convert.ToString(structItemMarksAndNumbers.Item("User_ID"))
                    structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).ItemNumber = Convert.ToInt32(structItemMarksAndNumbers.Item("Item_Number"))
                    structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).SequenceNumber = Convert.ToInt32(structItemMarksAndNumbers.Item("Sequence_Number"))
                    structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).MarksAndNumbers = Convert.ToString(structItemMarksAndNumbers.Item("Marks_And_Numbers"))
                    If IsDBNull(structItemMarksAndNumbers.Item("Complete_Indicator")) Then
                        structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).CompleteIndicator = False
                    Else
                        structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).CompleteIndicator = Convert.ToBoolean(structItemMarksAndNumbers.Item("Complete_Indicator"))
                    End If
                    structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).TaskID = Convert.ToString(structItemMarksAndNumbers.Item("Task_ID"))
                    If IsDBNull(structItemMarksAndNumbers.Item("Time_Stamp")) Then
                        structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        structRecord.ItemMarksAndNumbers(idxItemMarksAndNumbers).TimeStamp = Convert.ToDateTime(structItemMarksAndNumbers.Item("Time_Stamp"))
                    End If
                    idxItemMarksAndNumbers = idxItemMarksAndNumbers + 1
                Next
                dtsItemMarksAndNumbers = Nothing

                'Load the Item CASC Products
                Dim dtsItemCASCProducts As DataSet
                Dim structItemCASCProducts As DataRow
                Dim myItemCASCProducts As QuareVel.Shared.Interfaces.IItemCASCProduct
                Dim idxItemCASCProducts As Integer

                'Retrieve the dataset
                dtsItemCASCProducts = Nothing
                myItemCASCProducts = New ItemCASCProductDC
                dtsItemCASCProducts = myItemCASCProducts.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                myItemCASCProducts = Nothing

                'Setup the ItemCASCProducts structure
                ReDim structRecord.ItemCASCProducts(dtsItemCASCProducts.Tables(0).Rows.Count - 1)

                ' This uses its own index from 0, separate from the other arrays' indexes, so each
                ' array is filled from slot 0.
                For Each structItemCASCProducts In dtsItemCASCProducts.Tables(0).Rows
                    structRecord.ItemCASCProducts(idxItemCASCProducts).JobNumber = Convert.ToString(structItemCASCProducts.Item("Job_Number"))
                    structRecord.ItemCASCProducts(idxItemCASCProducts).CRNumber = Convert.ToString(structItemCASCProducts.Item("CR_Number"))
                    structRecord.ItemCASCProducts(idxItemCASCProducts).UserID = Convert.ToString(structItemCASCProducts.Item("User_ID"))
                    structRecord.ItemCASCProducts(idxItemCASCProducts).ItemNumber = Convert.ToInt32(structItemCASCProducts.Item("Item_Number"))
                    structRecord.ItemCASCProducts(idxItemCASCProducts).SequenceNumber = Convert.ToInt32(structItemCASCProducts.Item("Sequence_Number"))
                    structRecord.ItemCASCProducts(idxItemCASCProducts).CASCProductCode = Convert.ToString(structItemCASCProducts.Item("CASC_Product_Code"))
                    structRecord.ItemCASCProducts(idxItemCASCProducts).CASCProductQuantity = Convert.ToDouble(structItemCASCProducts.Item("CASC_Product_Quantity"))
                    structRecord.ItemCASCProducts(idxItemCASCProducts).CASCProductUOM = Convert.ToString(structItemCASCProducts.Item("CASC_Product_UOM"))
                    If IsDBNull(structItemCASCProducts.Item("Complete_Indicator")) Then
                        structRecord.ItemCASCProducts(idxItemCASCProducts).CompleteIndicator = False
                    Else
                        structRecord.ItemCASCProducts(idxItemCASCProducts).CompleteIndicator = Convert.ToBoolean(structItemCASCProducts.Item("Complete_Indicator"))
                    End If
                    structRecord.ItemCASCProducts(idxItemCASCProducts).TaskID = Convert.ToString(structItemCASCProducts.Item("Task_ID"))
                    If IsDBNull(structItemCASCProducts.Item("Time_Stamp")) Then
                        structRecord.ItemCASCProducts(idxItemCASCProducts).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        structRecord.ItemCASCProducts(idxItemCASCProducts).TimeStamp = Convert.ToDateTime(structItemCASCProducts.Item("Time_Stamp"))
                    End If
                    idxItemCASCProducts = idxItemCASCProducts + 1

                Next
                dtsItemCASCProducts = Nothing


                'Load the Item Certificate
                With structRecord
                    Dim myItemCertificate As QuareVel.Shared.Interfaces.IItemCertificate
                    Dim structRecordCertificate As structItemCertificate

                    'Retrieve the structure
                    myItemCertificate = New ItemCertificateDC
                    ' Unlike the three child loaders, the certificate Load gets no transaction.
                    ' Its fields are copied one by one, so a field added to structItemCertificate
                    ' must also be copied below, or it stays at its default.
                    structRecordCertificate = myItemCertificate.Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    myItemCertificate = Nothing

                    structRecord.ItemCertificate.JobNumber = structRecordCertificate.JobNumber
                    structRecord.ItemCertificate.CRNumber = structRecordCertificate.CRNumber
                    structRecord.ItemCertificate.UserID = structRecordCertificate.UserID
                    structRecord.ItemCertificate.ItemNumber = structRecordCertificate.ItemNumber
                    structRecord.ItemCertificate.ItemCertificateQuantity = structRecordCertificate.ItemCertificateQuantity
                    structRecord.ItemCertificate.ItemCertificateUOM = structRecordCertificate.ItemCertificateUOM
                    structRecord.ItemCertificate.ItemValue = structRecordCertificate.ItemValue
                    structRecord.ItemCertificate.CIFFOBAmount = structRecordCertificate.CIFFOBAmount
                    structRecord.ItemCertificate.ManufacturingCostDate = structRecordCertificate.ManufacturingCostDate
                    structRecord.ItemCertificate.TextileCategoryCode = structRecordCertificate.TextileCategoryCode
                    structRecord.ItemCertificate.TextileQuotaQuantity = structRecordCertificate.TextileQuotaQuantity
                    structRecord.ItemCertificate.TextileQuotaUOM = structRecordCertificate.TextileQuotaUOM
                    structRecord.ItemCertificate.ItemInvoiceNumber = structRecordCertificate.ItemInvoiceNumber
                    structRecord.ItemCertificate.ItemInvoiceDate = structRecordCertificate.ItemInvoiceDate
                    structRecord.ItemCertificate.OriginCriterion1 = structRecordCertificate.OriginCriterion1
                    structRecord.ItemCertificate.OriginCriterion2 = structRecordCertificate.OriginCriterion2
                    structRecord.ItemCertificate.OriginCriterion3 = structRecordCertificate.OriginCriterion3
                    structRecord.ItemCertificate.CertificateHSCode = structRecordCertificate.CertificateHSCode
                    structRecord.ItemCertificate.ContentPercent = structRecordCertificate.ContentPercent
                    structRecord.ItemCertificate.CompleteIndicator = structRecordCertificate.CompleteIndicator
                    structRecord.ItemCertificate.TaskID = structRecordCertificate.TaskID
                    structRecord.ItemCertificate.TimeStamp = structRecordCertificate.TimeStamp

                    structRecordCertificate = Nothing
                End With

                ' The nested With structRecord has ended, so .Item again refers to the item row of
                ' the outer With.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structRecord.CompleteIndicator = False
                Else
                    structRecord.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structRecord.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structRecord.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structRecord.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If
        dtsRecord = Nothing

        Return structRecord
    End Function
End Class
