Imports QuareVel.Shared
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports TradEConnectDC

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements Interfaces.IItem

#Region "   Private Data Members    "
#End Region

#Region "   Public Methods      "
    ''' <summary>
    ''' Updates a permit item record.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="sItem"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="intSequenceNumber"></param>
    ''' <remarks></remarks>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, _
                    ByVal sItem As Structures.structItem, _
                    ByRef strJobNumber As String, _
                    ByRef strCRNumber As String, _
                    ByRef strUserID As String, _
                    ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItem.Update

        ' Copies the incoming item into this object, rewrites the item row, then replaces its
        ' descriptions, marks and numbers, controlled products and certificate. All of this
        ' runs on the caller's transaction, and the caller commits it. On failure the
        ' transaction is rolled back here and the exception is rethrown, so the caller must
        ' not commit or reuse the transaction afterwards.
        Dim cmdToExecute As MySqlCommand = New MySqlCommand
        ' These key fields are copied but are not used to find the row, because the WHERE
        ' clause takes the ByRef arguments. Child rows are later tied to Me.SequenceNumber, so
        ' the caller must pass arguments that match the keys in sItem.
        Me.JobNumber = sItem.JobNumber
        Me.CRNumber = sItem.CRNumber
        Me.UserID = sItem.UserID
        Me.SequenceNumber = sItem.SequenceNumber
        Me.HSCode = sItem.HSCode
        Me.ShortCode = sItem.ShortCode
        Me.HSType = sItem.HSType
        Me.DutyRateType = sItem.DutyRateType
        Me.DutiableIndicator = sItem.DutiableIndicator
        Me.ControlledIndicator = sItem.ControlledIndicator
        Me.ItemQuantity = sItem.ItemQuantity
        Me.ItemUOM = sItem.ItemUOM
        Me.TotalDutiableQuantity = sItem.TotalDutiableQuantity
        Me.TotalDutiableUOM = sItem.TotalDutiableUOM
        Me.DutiableQuantity = sItem.DutiableQuantity
        Me.DutiableUOM = sItem.DutiableUOM
        Me.AlcoholPercentQuantity = sItem.AlcoholPercentQuantity
        Me.AlcoholPercentUOM = sItem.AlcoholPercentUOM
        Me.CountryOrigin = sItem.CountryOrigin
        Me.CIFFOBAmount = sItem.CIFFOBAmount
        Me.LastSellingPriceAmount = sItem.LastSellingPriceAmount
        Me.UnitPriceAmount = sItem.UnitPriceAmount
        Me.UnitPriceCurrencyCode = sItem.UnitPriceCurrencyCode
        Me.UnitPriceExchangeRate = sItem.UnitPriceExchangeRate
        Me.OptionalItemChargeAmount = sItem.OptionalItemChargeAmount
        Me.OptionalItemChargeCurrencyCode = sItem.OptionalItemChargeCurrencyCode
        Me.OptionalItemChargeExchangeRate = sItem.OptionalItemChargeExchangeRate
        Me.BrandName = sItem.BrandName
        Me.ModelDescription = sItem.ModelDescription
        Me.DangerousGoodsIndicator = sItem.DangerousGoodsIndicator
        Me.OuterPackQuantity = sItem.OuterPackQuantity
        Me.OuterPackUOM = sItem.OuterPackUOM
        Me.InPackQuantity = sItem.InPackQuantity
        Me.InPackUOM = sItem.InPackUOM
        Me.InnerPackQuantity = sItem.InnerPackQuantity
        Me.InnerPackUOM = sItem.InnerPackUOM
        Me.InmostPackQuantity = sItem.InmostPackQuantity
        Me.InmostPackUOM = sItem.InmostPackUOM
        Me.CurrentLotNumber = sItem.CurrentLotNumber
        Me.PreviousLotNumber = sItem.PreviousLotNumber
        Me.Marking = sItem.Marking
        Me.InMAWBOUCROBLNumber = sItem.InMAWBOUCROBLNumber
        Me.OutMAWBOUCROBLNumber = sItem.OutMAWBOUCROBLNumber
        Me.InHAWBHUCRHBLNumber = sItem.InHAWBHUCRHBLNumber
        Me.OutHAWBHUCRHBLNumber = sItem.OutHAWBHUCRHBLNumber
        Me.ItemInvoiceNumber = sItem.ItemInvoiceNumber
        Me.EngineCapacityValue = sItem.EngineCapacityValue
        Me.EngineCapacityCode = sItem.EngineCapacityCode
        Me.VehicleType = sItem.VehicleType
        Me.VehicleRegistrationNumber = sItem.VehicleRegistrationNumber
        Me.OriginalRegistrationDate = sItem.OriginalRegistrationDate
        Me.PreferentialCode = sItem.PreferentialCode
        Me.GoodsServicesTaxPercent = sItem.GoodsServicesTaxPercent
        Me.GoodsServicesTaxAmount = sItem.GoodsServicesTaxAmount
        Me.ExciseDutyRateValue = sItem.ExciseDutyRateValue
        Me.ExciseDutyRateUOM = sItem.ExciseDutyRateUOM
        Me.ExciseDutyRateAmount = sItem.ExciseDutyRateAmount
        Me.CustomsDutyRateValue = sItem.CustomsDutyRateValue
        Me.CustomsDutyRateUOM = sItem.CustomsDutyRateUOM
        Me.CustomsDutyRateAmount = sItem.CustomsDutyRateAmount
        Me.mdblOtherTaxRateValue = sItem.OtherTaxRateValue
        Me.mstrOtherTaxRateUOM = sItem.OtherTaxRateUOM
        Me.mdblOtherTaxAmount = sItem.OtherTaxAmount
        Me.GoodsServicesTaxRefundAmount = sItem.GoodsServicesTaxRefundAmount
        Me.ExciseDutyRefundAmount = sItem.ExciseDutyRefundAmount
        Me.CustomsDutyRefundAmount = sItem.CustomsDutyRefundAmount
        Me.OtherTaxRefundAmount = sItem.OtherTaxRefundAmount
        Me.ItemDescriptions = sItem.ItemDescriptions
        Me.ItemMarksAndNumbers = sItem.ItemMarksAndNumbers
        Me.ItemCASCProducts = sItem.ItemCASCProducts
        Me.ItemCertificate = sItem.ItemCertificate
        Me.CompleteIndicator = sItem.CompleteIndicator
        Me.TaskID = sItem.TaskID
        ' TimeStamp is copied but not written. The Time_Stamp column is set from the clock
        ' below.
        Me.TimeStamp = sItem.TimeStamp

        Dim i As Integer
        Dim itmCASCProduct As Interfaces.IItemCASCProduct
        Dim itmCertificate As Interfaces.IItemCertificate
        Dim itmDescription As Interfaces.IItemDescription
        Dim itmMarksAndNumbers As Interfaces.IItemMarksAndNumbers
        Try
            With cmdToExecute
                ' Binding to the caller's connection and transaction makes the row update and
                ' the child replacements commit or roll back as one unit.
                .Connection = tr.Connection
                .Transaction = tr
                ' MySql.Data binds the ?name placeholders by name. Each one must match a
                ' parameter added below exactly, but the order of the additions does not
                ' matter.
                .CommandText = "UPDATE TTEC_TED_ITEM SET " & _
                                "HS_Code = ?HS_Code, " & _
                                "Short_Code = ?Short_Code, " & _
                                "HS_Type = ?HS_Type, " & _
                                "Duty_Rate_Type = ?Duty_Rate_Type, " & _
                                "Dutiable_Indicator = ?Dutiable_Indicator, " & _
                                "Controlled_Indicator = ?Controlled_Indicator, " & _
                                "Item_Quantity = ?Item_Quantity, " & _
                                "Item_UOM = ?Item_UOM, " & _
                                "Total_Dutiable_Quantity = ?Total_Dutiable_Quantity, " & _
                                "Total_Dutiable_UOM = ?Total_Dutiable_UOM, " & _
                                "Dutiable_Quantity = ?Dutiable_Quantity, " & _
                                "Dutiable_UOM = ?Dutiable_UOM, " & _
                                "Alcohol_Percent_Quantity = ?Alcohol_Percent_Quantity, " & _
                                "Alcohol_Percent_UOM = ?Alcohol_Percent_UOM, " & _
                                "Country_Origin = ?Country_Origin, " & _
                                "CIF_FOB_Amount = ?CIF_FOB_Amount, " & _
                                "Last_Selling_Price_Amount = ?Last_Selling_Price_Amount, " & _
                                "Unit_Price_Amount = ?Unit_Price_Amount, " & _
                                "Unit_Price_Currency_Code = ?Unit_Price_Currency_Code, " & _
                                "Unit_Price_Exchange_Rate = ?Unit_Price_Exchange_Rate, " & _
                                "Optional_Item_Charge_Amount = ?Optional_Item_Charge_Amount, " & _
                                "Optional_Item_Charge_Currency_Code = ?Optional_Item_Charge_Currency_Code, " & _
                                "Optional_Item_Charge_Exchange_Rate = ?Optional_Item_Charge_Exchange_Rate, " & _
                                "Brand_Name = ?Brand_Name, " & _
                                "Model_Description = ?Model_Description, " & _
                                "Dangerous_Goods_Indicator = ?Dangerous_Goods_Indicator, " & _
                                "Outer_Pack_Quantity = ?Outer_Pack_Quantity, " & _
                                "Outer_Pack_UOM = ?Outer_Pack_UOM, " & _
                                "In_Pack_Quantity = ?In_Pack_Quantity, " & _
                                "In_Pack_UOM = ?In_Pack_UOM, " & _
                                "Inner_Pack_Quantity = ?Inner_Pack_Quantity, " & _
                                "Inner_Pack_UOM = ?Inner_Pack_UOM, " & _
                                "Inmost_Pack_Quantity = ?Inmost_Pack_Quantity, " & _
                                "Inmost_Pack_UOM = ?Inmost_Pack_UOM, " & _
                                "Current_Lot_Number = ?Current_Lot_Number, " & _
                                "Previous_Lot_Number = ?Previous_Lot_Number, " & _
                                "Marking = ?Marking, " & _
                                "InMAWBOUCROBL_Number = ?InMAWBOUCROBL_Number, " & _
                                "OutMAWBOUCROBL_Number = ?OutMAWBOUCROBL_Number, " & _
                                "InHAWBHUCRHBL_Number = ?InHAWBHUCRHBL_Number, " & _
                                "OutHAWBHUCRHBL_Number = ?OutHAWBHUCRHBL_Number, " & _
                                "Item_Invoice_Number = ?Item_Invoice_Number, " & _
                                "Engine_Capacity_Value = ?Engine_Capacity_Value, " & _
                                "Engine_Capacity_Code = ?Engine_Capacity_Code, " & _
                                "Vehicle_Type = ?Vehicle_Type, " & _
                                "Vehicle_Registration_Number = ?Vehicle_Registration_Number, " & _
                                "Original_Registration_Date = ?Original_Registration_Date, " & _
                                "Preferential_Code = ?Preferential_Code, " & _
                                "Goods_Services_Tax_Percent = ?Goods_Services_Tax_Percent, " & _
                                "Goods_Services_Tax_Amount = ?Goods_Services_Tax_Amount, " & _
                                "Excise_Duty_Rate_Value = ?Excise_Duty_Rate_Value, " & _
                                "Excise_Duty_Rate_UOM = ?Excise_Duty_Rate_UOM, " & _
                                "Excise_Duty_Rate_Amount = ?Excise_Duty_Rate_Amount, " & _
                                "Customs_Duty_Rate_Value = ?Customs_Duty_Rate_Value, " & _
                                "Customs_Duty_Rate_UOM = ?Customs_Duty_Rate_UOM, " & _
                                "Customs_Duty_Rate_Amount = ?Customs_Duty_Rate_Amount, " & _
                                "Other_Tax_Rate_Value = ?Other_Tax_Rate_Value, " & _
                                "Other_Tax_Rate_UOM = ?Other_Tax_Rate_UOM, " & _
                                "Other_Tax_Amount = ?Other_Tax_Amount, " & _
                                "Goods_Services_Tax_Refund_Amount = ?Goods_Services_Tax_Refund_Amount, " & _
                                "Excise_Duty_Refund_Amount = ?Excise_Duty_Refund_Amount, " & _
                                "Customs_Duty_Refund_Amount = ?Customs_Duty_Refund_Amount, " & _
                                "Other_Tax_Refund_Amount = ?Other_Tax_Refund_Amount, " & _
                                "Complete_Indicator = ?Complete_Indicator, " & _
                                "Task_ID = ?Task_ID, " & _
                                "Time_Stamp = ?Time_Stamp " & _
                                "WHERE (" & _
                                "Job_Number = ?Job_Number AND " & _
                                "CR_Number = ?CR_Number AND " & _
                                "User_ID = ?User_ID AND " & _
                                "Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?HS_Code", CStr(Me.HSCode))
                .Parameters.Add("?Short_Code", CStr(Me.ShortCode))
                .Parameters.Add("?HS_Type", CStr(Me.HSType))
                .Parameters.Add("?Duty_Rate_Type", CStr(Me.DutyRateType))
                ' Booleans are stored as 1 or 0.
                If Me.DutiableIndicator = True Then
                    .Parameters.Add("?Dutiable_Indicator", 1)
                Else
                    .Parameters.Add("?Dutiable_Indicator", 0)
                End If
                If Me.ControlledIndicator = True Then
                    .Parameters.Add("?Controlled_Indicator", 1)
                Else
                    .Parameters.Add("?Controlled_Indicator", 0)
                End If
                .Parameters.Add("?Item_Quantity", CDbl(Me.ItemQuantity))
                .Parameters.Add("?Item_UOM", CStr(Me.ItemUOM))
                .Parameters.Add("?Total_Dutiable_Quantity", CDbl(Me.TotalDutiableQuantity))
                .Parameters.Add("?Total_Dutiable_UOM", CStr(Me.TotalDutiableUOM))
                .Parameters.Add("?Dutiable_Quantity", CDbl(Me.DutiableQuantity))
                .Parameters.Add("?Dutiable_UOM", CStr(Me.DutiableUOM))
                .Parameters.Add("?Alcohol_Percent_Quantity", CDbl(Me.AlcoholPercentQuantity))
                .Parameters.Add("?Alcohol_Percent_UOM", CStr(Me.AlcoholPercentUOM))
                .Parameters.Add("?Country_Origin", CStr(Me.CountryOrigin))
                .Parameters.Add("?CIF_FOB_Amount", CDbl(Me.CIFFOBAmount))
                .Parameters.Add("?Last_Selling_Price_Amount", CDbl(Me.LastSellingPriceAmount))
                .Parameters.Add("?Unit_Price_Amount", CDbl(Me.UnitPriceAmount))
                .Parameters.Add("?Unit_Price_Currency_Code", CStr(Me.UnitPriceCurrencyCode))
                .Parameters.Add("?Unit_Price_Exchange_Rate", CDbl(Me.UnitPriceExchangeRate))
                .Parameters.Add("?Optional_Item_Charge_Amount", CDbl(Me.OptionalItemChargeAmount))
                .Parameters.Add("?Optional_Item_Charge_Currency_Code", CStr(Me.OptionalItemChargeCurrencyCode))
                .Parameters.Add("?Optional_Item_Charge_Exchange_Rate", CDbl(Me.OptionalItemChargeExchangeRate))
                .Parameters.Add("?Brand_Name", CStr(Me.BrandName))
                .Parameters.Add("?Model_Description", CStr(Me.ModelDescription))
                ' Unlike the other indicators, this one is stored in its string form rather
                ' than as 1 or 0.
                .Parameters.Add("?Dangerous_Goods_Indicator", CStr(Me.DangerousGoodsIndicator))
                ' CInt rounds fractional values half to even and throws OverflowException
                ' outside the Int32 range. The catch below then rolls back.
                .Parameters.Add("?Outer_Pack_Quantity", CInt(Me.OuterPackQuantity))
                .Parameters.Add("?Outer_Pack_UOM", CStr(Me.OuterPackUOM))
                .Parameters.Add("?In_Pack_Quantity", CInt(Me.InPackQuantity))
                .Parameters.Add("?In_Pack_UOM", CStr(Me.InPackUOM))
                .Parameters.Add("?Inner_Pack_Quantity", CInt(Me.InnerPackQuantity))
                .Parameters.Add("?Inner_Pack_UOM", CStr(Me.InnerPackUOM))
                .Parameters.Add("?Inmost_Pack_Quantity", CInt(Me.InmostPackQuantity))
                .Parameters.Add("?Inmost_Pack_UOM", CStr(Me.InmostPackUOM))
                .Parameters.Add("?Current_Lot_Number", CStr(Me.CurrentLotNumber))
                .Parameters.Add("?Previous_Lot_Number", CStr(Me.PreviousLotNumber))
                .Parameters.Add("?Marking", CStr(Me.Marking))
                .Parameters.Add("?InMAWBOUCROBL_Number", CStr(Me.InMAWBOUCROBLNumber))
                .Parameters.Add("?OutMAWBOUCROBL_Number", CStr(Me.OutMAWBOUCROBLNumber))
                .Parameters.Add("?InHAWBHUCRHBL_Number", CStr(Me.InHAWBHUCRHBLNumber))
                .Parameters.Add("?OutHAWBHUCRHBL_Number", CStr(Me.OutHAWBHUCRHBLNumber))
                .Parameters.Add("?Item_Invoice_Number", CStr(Me.ItemInvoiceNumber))
                .Parameters.Add("?Engine_Capacity_Value", CDbl(Me.EngineCapacityValue))
                .Parameters.Add("?Engine_Capacity_Code", CStr(Me.EngineCapacityCode))
                .Parameters.Add("?Vehicle_Type", CStr(Me.VehicleType))
                .Parameters.Add("?Vehicle_Registration_Number", CStr(Me.VehicleRegistrationNumber))
                ' MinDate marks an unknown date and is stored as NULL instead of as a real
                ' date.
                If Me.OriginalRegistrationDate = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Original_Registration_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Original_Registration_Date", CDate(Me.OriginalRegistrationDate))
                End If
                .Parameters.Add("?Preferential_Code", CStr(Me.PreferentialCode))
                ' If the percent is fractional, CInt rounds it half to even, so 7.5 becomes 8
                ' and 6.5 becomes 6.
                .Parameters.Add("?Goods_Services_Tax_Percent", CInt(Me.GoodsServicesTaxPercent))
                .Parameters.Add("?Goods_Services_Tax_Amount", CDbl(Me.GoodsServicesTaxAmount))
                .Parameters.Add("?Excise_Duty_Rate_Value", CDbl(Me.ExciseDutyRateValue))
                .Parameters.Add("?Excise_Duty_Rate_UOM", CStr(Me.ExciseDutyRateUOM))
                .Parameters.Add("?Excise_Duty_Rate_Amount", CDbl(Me.ExciseDutyRateAmount))
                .Parameters.Add("?Customs_Duty_Rate_Value", CDbl(Me.CustomsDutyRateValue))
                .Parameters.Add("?Customs_Duty_Rate_UOM", CStr(Me.CustomsDutyRateUOM))
                .Parameters.Add("?Customs_Duty_Rate_Amount", CDbl(Me.CustomsDutyRateAmount))
                .Parameters.Add("?Other_Tax_Rate_Value", CDbl(Me.OtherTaxRateValue))
                .Parameters.Add("?Other_Tax_Rate_UOM", CStr(Me.OtherTaxRateUOM))
                .Parameters.Add("?Other_Tax_Amount", CDbl(Me.OtherTaxAmount))
                .Parameters.Add("?Goods_Services_Tax_Refund_Amount", CDbl(Me.GoodsServicesTaxRefundAmount))
                .Parameters.Add("?Excise_Duty_Refund_Amount", CDbl(Me.ExciseDutyRefundAmount))
                .Parameters.Add("?Customs_Duty_Refund_Amount", CDbl(Me.CustomsDutyRefundAmount))
                .Parameters.Add("?Other_Tax_Refund_Amount", CDbl(Me.OtherTaxRefundAmount))
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", CStr(Me.TaskID))
                ' Stamps the local time of this call, not sItem.TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The row key comes from these arguments, not from sItem.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' The affected-row count is not checked. When no row matches the key, the
                ' child lists below are still deleted and saved.
                .ExecuteNonQuery()
            End With

            'Delete existing item description
            itmDescription = New ItemDescriptionDC
            ' The child rows are replaced rather than merged. Everything stored for this goods
            ' line (intSequenceNumber) is deleted first, so entries absent from sItem do not
            ' survive this call; the other goods lines of the job keep theirs. The certificate's
            ' descriptions ("CDS") are saved again with the certificate.
            itmDescription.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
            itmDescription.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "CDS")
            itmDescription = Nothing

            'Delete existing item marks and numbers
            itmMarksAndNumbers = New ItemMarksAndNumbersDC
            itmMarksAndNumbers.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            itmDescription = Nothing

            'Delete existing item CASC Products
            itmCASCProduct = New ItemCASCProductDC
            itmCASCProduct.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            itmCASCProduct = Nothing

            'Delete existing item certificate
            itmCertificate = New ItemCertificateDC
            itmCertificate.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            itmCertificate = Nothing

            'update item descriptions
            For i = 0 To Me.ItemDescriptions.Length - 1
                itmDescription = New ItemDescriptionDC
                ' ItemDescriptions must not be Nothing, because .Length is read before the
                ' loop, while an empty array saves no rows. An entry numbered 0 is new: it
                ' takes its 1-based position (the third entry, i = 2, gets 3), or the next higher
                ' number that no other entry holds, and is tied to this item's sequence number.
                ' Entries that are already numbered keep their number and item link, so a list
                ' numbered [0, 1] is saved as [2, 1].
                If Me.ItemDescriptions(i).SequenceNumber = 0 Then
                    Me.ItemDescriptions(i).SequenceNumber = FreeSequenceNumber(Me.ItemDescriptions, i + 1, Function(d) d.SequenceNumber)
                    Me.ItemDescriptions(i).ItemNumber = Me.SequenceNumber
                End If
                itmDescription.Save(tr, Me.ItemDescriptions(i))
                itmDescription = Nothing
            Next

            'update item marks and numbers
            For i = 0 To Me.ItemMarksAndNumbers.Length - 1
                itmMarksAndNumbers = New ItemMarksAndNumbersDC
                ' Same numbering rule as for descriptions, and ItemMarksAndNumbers must
                ' likewise be an array, possibly empty, never Nothing.
                If Me.ItemMarksAndNumbers(i).SequenceNumber = 0 Then
                    Me.ItemMarksAndNumbers(i).SequenceNumber = FreeSequenceNumber(Me.ItemMarksAndNumbers, i + 1, Function(m) m.SequenceNumber)
                    Me.ItemMarksAndNumbers(i).ItemNumber = Me.SequenceNumber
                End If
                itmMarksAndNumbers.Save(tr, Me.ItemMarksAndNumbers(i))
                itmMarksAndNumbers = Nothing
            Next

            'update CASC products
            For i = 0 To Me.ItemCASCProducts.Length - 1
                itmCASCProduct = New ItemCASCProductDC
                ' Same numbering rule as for descriptions, and ItemCASCProducts must likewise
                ' be an array, possibly empty, never Nothing.
                If Me.ItemCASCProducts(i).SequenceNumber = 0 Then
                    Me.ItemCASCProducts(i).SequenceNumber = FreeSequenceNumber(Me.ItemCASCProducts, i + 1, Function(c) c.SequenceNumber)
                    Me.ItemCASCProducts(i).ItemNumber = Me.SequenceNumber
                End If
                itmCASCProduct.Save(tr, Me.ItemCASCProducts(i))
                itmCASCProduct = Nothing
            Next

            'update item certificate
            itmCertificate = New ItemCertificateDC
            ' A single certificate record is saved unconditionally, after the three lists.
            itmCertificate.Save(tr, Me.ItemCertificate)
            itmCertificate = Nothing

            cmdToExecute.Dispose()
            cmdToExecute = Nothing
        Catch sqlExc As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
            End If
            ErrorDatabase.LogException(sqlExc)
            tr.Rollback()
            cmdToExecute.Dispose()
            cmdToExecute = Nothing
            Throw sqlExc

        Catch excError As Exception
            ' Rolls back the caller's whole transaction, including any work it did before this
            ' call, then rethrows the same exception object.
            tr.Rollback()
            cmdToExecute.Dispose()
            cmdToExecute = Nothing
            Throw excError
        End Try
    End Sub

#End Region

End Class
