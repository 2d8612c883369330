Option Explicit On
Option Strict On

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectShared

Imports MySql.Data.MySqlClient
Imports TradEConnectDC
Imports System.Data.SqlClient

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

    ''' <summary>
    ''' Writes one item row into TTEC_TED_ITEM on the caller's transaction. It then saves the item's
    ''' descriptions, marks and numbers, CASC products and certificate on that same transaction.
    ''' This method never commits; the caller does. If anything fails, the transaction is already
    ''' rolled back by the time the exception reaches the caller, so the caller must not commit or
    ''' roll it back again.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As MySqlTransaction, ByVal sItem As structItem) Implements IItem.Save
        Dim cmdSQL As New MySqlCommand

        ' These copies happen before the Try, so a failure here is not caught and does not roll
        ' back. Everything after reads from Me, and Me.SequenceNumber becomes the ItemNumber given
        ' to unnumbered child rows.
        JobNumber = sItem.JobNumber
        CRNumber = sItem.CRNumber
        UserID = sItem.UserID
        SequenceNumber = sItem.SequenceNumber
        HSCode = sItem.HSCode
        ShortCode = sItem.ShortCode
        HSType = sItem.HSType
        DutyRateType = sItem.DutyRateType
        DutiableIndicator = sItem.DutiableIndicator
        ControlledIndicator = sItem.ControlledIndicator
        ItemQuantity = sItem.ItemQuantity
        ItemUOM = sItem.ItemUOM
        TotalDutiableQuantity = sItem.TotalDutiableQuantity
        TotalDutiableUOM = sItem.TotalDutiableUOM
        DutiableQuantity = sItem.DutiableQuantity
        DutiableUOM = sItem.DutiableUOM
        AlcoholPercentQuantity = sItem.AlcoholPercentQuantity
        AlcoholPercentUOM = sItem.AlcoholPercentUOM
        CountryOrigin = sItem.CountryOrigin
        CIFFOBAmount = sItem.CIFFOBAmount
        LastSellingPriceAmount = sItem.LastSellingPriceAmount
        UnitPriceAmount = sItem.UnitPriceAmount
        UnitPriceCurrencyCode = sItem.UnitPriceCurrencyCode
        UnitPriceExchangeRate = sItem.UnitPriceExchangeRate
        OptionalItemChargeAmount = sItem.OptionalItemChargeAmount
        OptionalItemChargeCurrencyCode = sItem.OptionalItemChargeCurrencyCode
        OptionalItemChargeExchangeRate = sItem.OptionalItemChargeExchangeRate
        BrandName = sItem.BrandName
        ModelDescription = sItem.ModelDescription
        DangerousGoodsIndicator = sItem.DangerousGoodsIndicator
        OuterPackQuantity = sItem.OuterPackQuantity
        OuterPackUOM = sItem.OuterPackUOM
        InPackQuantity = sItem.InPackQuantity
        InPackUOM = sItem.InPackUOM
        InnerPackQuantity = sItem.InnerPackQuantity
        InnerPackUOM = sItem.InnerPackUOM
        InmostPackQuantity = sItem.InmostPackQuantity
        InmostPackUOM = sItem.InmostPackUOM
        CurrentLotNumber = sItem.CurrentLotNumber
        PreviousLotNumber = sItem.PreviousLotNumber
        Marking = sItem.Marking
        InMAWBOUCROBLNumber = sItem.InMAWBOUCROBLNumber
        OutMAWBOUCROBLNumber = sItem.OutMAWBOUCROBLNumber
        InHAWBHUCRHBLNumber = sItem.InHAWBHUCRHBLNumber
        OutHAWBHUCRHBLNumber = sItem.OutHAWBHUCRHBLNumber
        ItemInvoiceNumber = sItem.ItemInvoiceNumber
        EngineCapacityValue = sItem.EngineCapacityValue
        EngineCapacityCode = sItem.EngineCapacityCode
        VehicleType = sItem.VehicleType
        VehicleRegistrationNumber = sItem.VehicleRegistrationNumber
        OriginalRegistrationDate = sItem.OriginalRegistrationDate
        PreferentialCode = sItem.PreferentialCode
        GoodsServicesTaxPercent = sItem.GoodsServicesTaxPercent
        GoodsServicesTaxAmount = sItem.GoodsServicesTaxAmount
        ExciseDutyRateValue = sItem.ExciseDutyRateValue
        ExciseDutyRateUOM = sItem.ExciseDutyRateUOM
        ExciseDutyRateAmount = sItem.ExciseDutyRateAmount
        CustomsDutyRateValue = sItem.CustomsDutyRateValue
        CustomsDutyRateUOM = sItem.CustomsDutyRateUOM
        CustomsDutyRateAmount = sItem.CustomsDutyRateAmount
        mdblOtherTaxRateValue = sItem.OtherTaxRateValue
        mstrOtherTaxRateUOM = sItem.OtherTaxRateUOM
        mdblOtherTaxAmount = sItem.OtherTaxAmount
        GoodsServicesTaxRefundAmount = sItem.GoodsServicesTaxRefundAmount
        ExciseDutyRefundAmount = sItem.ExciseDutyRefundAmount
        CustomsDutyRefundAmount = sItem.CustomsDutyRefundAmount
        OtherTaxRefundAmount = sItem.OtherTaxRefundAmount
        ' These three arrays must not be Nothing, because each loop below reads Length. An empty
        ' array just skips its loop. A Nothing array throws inside the Try and rolls back the
        ' whole transaction.
        ItemDescriptions = sItem.ItemDescriptions
        ItemMarksAndNumbers = sItem.ItemMarksAndNumbers
        ItemCASCProducts = sItem.ItemCASCProducts
        ItemCertificate = sItem.ItemCertificate
        CompleteIndicator = sItem.CompleteIndicator
        TaskID = sItem.TaskID
        ' TimeStamp is copied here, but the stored Time_Stamp is taken from Date.Now at insert
        ' time.
        TimeStamp = sItem.TimeStamp

        Try
            With cmdSQL
                ' The command uses the transaction's own connection and transaction. That way the
                ' item row and all child rows commit or roll back together.
                .Connection = tr.Connection
                .Transaction = tr
                ' Each column in this list must have a ?-named parameter added below.
                ' Connector/NET binds them by the ? prefixed name, so a renamed column needs its
                ' placeholder and its Parameters.Add renamed too.
                .CommandText =
                    "INSERT INTO TTEC_TED_ITEM (" &
                        " Job_Number, " &
                        "CR_Number, " &
                        "User_ID, " &
                        "Sequence_Number, " &
                        "HS_Code, " &
                        "Short_Code, " &
                        "HS_Type, " &
                        "Duty_Rate_Type, " &
                        "Dutiable_Indicator, " &
                        "Controlled_Indicator, " &
                        "Item_Quantity, " &
                        "Item_UOM, " &
                        "Total_Dutiable_Quantity, " &
                        "Total_Dutiable_UOM, " &
                        "Dutiable_Quantity, " &
                        "Dutiable_UOM, " &
                        "Alcohol_Percent_Quantity, " &
                        "Alcohol_Percent_UOM, " &
                        "Country_Origin, " &
                        "CIF_FOB_Amount, " &
                        "Last_Selling_Price_Amount, " &
                        "Unit_Price_Amount, " &
                        "Unit_Price_Currency_Code, " &
                        "Unit_Price_Exchange_Rate, " &
                        "Optional_Item_Charge_Amount, " &
                        "Optional_Item_Charge_Currency_Code, " &
                        "Optional_Item_Charge_Exchange_Rate, " &
                        "Brand_Name, " &
                        "Model_Description, " &
                        "Dangerous_Goods_Indicator, " &
                        "Outer_Pack_Quantity, " &
                        "Outer_Pack_UOM, " &
                        "In_Pack_Quantity, " &
                        "In_Pack_UOM, " &
                        "Inner_Pack_Quantity, " &
                        "Inner_Pack_UOM, " &
                        "Inmost_Pack_Quantity, " &
                        "Inmost_Pack_UOM, " &
                        "Current_Lot_Number, " &
                        "Previous_Lot_Number, " &
                        "Marking, " &
                        "InMAWBOUCROBL_Number, " &
                        "OutMAWBOUCROBL_Number, " &
                        "InHAWBHUCRHBL_Number, " &
                        "OutHAWBHUCRHBL_Number, " &
                        "Item_Invoice_Number, " &
                        "Engine_Capacity_Value, " &
                        "Engine_Capacity_Code, " &
                        "Vehicle_Type, " &
                        "Vehicle_Registration_Number, " &
                        "Original_Registration_Date, " &
                        "Preferential_Code, " &
                        "Goods_Services_Tax_Percent, " &
                        "Goods_Services_Tax_Amount, " &
                        "Excise_Duty_Rate_Value, " &
                        "Excise_Duty_Rate_UOM, " &
                        "Excise_Duty_Rate_Amount, " &
                        "Customs_Duty_Rate_Value, " &
                        "Customs_Duty_Rate_UOM, " &
                        "Customs_Duty_Rate_Amount, " &
                        "Other_Tax_Rate_Value, " &
                        "Other_Tax_Rate_UOM, " &
                        "Other_Tax_Amount, " &
                        "Goods_Services_Tax_Refund_Amount, " &
                        "Excise_Duty_Refund_Amount, " &
                        "Customs_Duty_Refund_Amount, " &
                        "Other_Tax_Refund_Amount, " &
                        "Complete_Indicator, " &
                        "Task_ID, " &
                        "Time_Stamp" &
                    ") VALUES (" &
                        " ?Job_Number, " &
                        "?CR_Number, " &
                        "?User_ID, " &
                        "?Sequence_Number, " &
                        "?HS_Code, " &
                        "?Short_Code, " &
                        "?HS_Type, " &
                        "?Duty_Rate_Type, " &
                        "?Dutiable_Indicator, " &
                        "?Controlled_Indicator, " &
                        "?Item_Quantity, " &
                        "?Item_UOM, " &
                        "?Total_Dutiable_Quantity, " &
                        "?Total_Dutiable_UOM, " &
                        "?Dutiable_Quantity, " &
                        "?Dutiable_UOM, " &
                        "?Alcohol_Percent_Quantity, " &
                        "?Alcohol_Percent_UOM, " &
                        "?Country_Origin, " &
                        "?CIF_FOB_Amount, " &
                        "?Last_Selling_Price_Amount, " &
                        "?Unit_Price_Amount, " &
                        "?Unit_Price_Currency_Code, " &
                        "?Unit_Price_Exchange_Rate, " &
                        "?Optional_Item_Charge_Amount, " &
                        "?Optional_Item_Charge_Currency_Code, " &
                        "?Optional_Item_Charge_Exchange_Rate, " &
                        "?Brand_Name, " &
                        "?Model_Description, " &
                        "?Dangerous_Goods_Indicator, " &
                        "?Outer_Pack_Quantity, " &
                        "?Outer_Pack_UOM, " &
                        "?In_Pack_Quantity, " &
                        "?In_Pack_UOM, " &
                        "?Inner_Pack_Quantity, " &
                        "?Inner_Pack_UOM, " &
                        "?Inmost_Pack_Quantity, " &
                        "?Inmost_Pack_UOM, " &
                        "?Current_Lot_Number, " &
                        "?Previous_Lot_Number, " &
                        "?Marking, " &
                        "?InMAWBOUCROBL_Number, " &
                        "?OutMAWBOUCROBL_Number, " &
                        "?InHAWBHUCRHBL_Number, " &
                        "?OutHAWBHUCRHBL_Number, " &
                        "?Item_Invoice_Number, " &
                        "?Engine_Capacity_Value, " &
                        "?Engine_Capacity_Code, " &
                        "?Vehicle_Type, " &
                        "?Vehicle_Registration_Number, " &
                        "?Original_Registration_Date, " &
                        "?Preferential_Code, " &
                        "?Goods_Services_Tax_Percent, " &
                        "?Goods_Services_Tax_Amount, " &
                        "?Excise_Duty_Rate_Value, " &
                        "?Excise_Duty_Rate_UOM, " &
                        "?Excise_Duty_Rate_Amount, " &
                        "?Customs_Duty_Rate_Value, " &
                        "?Customs_Duty_Rate_UOM, " &
                        "?Customs_Duty_Rate_Amount, " &
                        "?Other_Tax_Rate_Value, " &
                        "?Other_Tax_Rate_UOM, " &
                        "?Other_Tax_Amount, " &
                        "?Goods_Services_Tax_Refund_Amount, " &
                        "?Excise_Duty_Refund_Amount, " &
                        "?Customs_Duty_Refund_Amount, " &
                        "?Other_Tax_Refund_Amount, " &
                        "?Complete_Indicator, " &
                        "?Task_ID, " &
                        "?Time_Stamp" &
                    ")"
                ' Each parameter's database type is inferred from the runtime value passed, so
                ' changing a property's type changes what is sent.
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?HS_Code", HSCode)
                .Parameters.Add("?Short_Code", ShortCode)
                .Parameters.Add("?HS_Type", HSType)
                .Parameters.Add("?Duty_Rate_Type", DutyRateType)
                ' Boolean flags go to the database as the integer 1 or 0, so True is stored as 1.
                If DutiableIndicator Then
                    .Parameters.Add("?Dutiable_Indicator", 1)
                Else
                    .Parameters.Add("?Dutiable_Indicator", 0)
                End If
                If ControlledIndicator Then
                    .Parameters.Add("?Controlled_Indicator", 1)
                Else
                    .Parameters.Add("?Controlled_Indicator", 0)
                End If
                .Parameters.Add("?Item_Quantity", ItemQuantity)
                .Parameters.Add("?Item_UOM", ItemUOM)
                .Parameters.Add("?Total_Dutiable_Quantity", TotalDutiableQuantity)
                .Parameters.Add("?Total_Dutiable_UOM", TotalDutiableUOM)
                .Parameters.Add("?Dutiable_Quantity", DutiableQuantity)
                .Parameters.Add("?Dutiable_UOM", DutiableUOM)
                .Parameters.Add("?Alcohol_Percent_Quantity", AlcoholPercentQuantity)
                .Parameters.Add("?Alcohol_Percent_UOM", AlcoholPercentUOM)
                .Parameters.Add("?Country_Origin", CountryOrigin)
                .Parameters.Add("?CIF_FOB_Amount", CIFFOBAmount)
                .Parameters.Add("?Last_Selling_Price_Amount", LastSellingPriceAmount)
                .Parameters.Add("?Unit_Price_Amount", UnitPriceAmount)
                .Parameters.Add("?Unit_Price_Currency_Code", UnitPriceCurrencyCode)
                .Parameters.Add("?Unit_Price_Exchange_Rate", UnitPriceExchangeRate)
                .Parameters.Add("?Optional_Item_Charge_Amount", OptionalItemChargeAmount)
                .Parameters.Add("?Optional_Item_Charge_Currency_Code", OptionalItemChargeCurrencyCode)
                .Parameters.Add("?Optional_Item_Charge_Exchange_Rate", OptionalItemChargeExchangeRate)
                .Parameters.Add("?Brand_Name", BrandName)
                .Parameters.Add("?Model_Description", ModelDescription)
                .Parameters.Add("?Dangerous_Goods_Indicator", DangerousGoodsIndicator)
                .Parameters.Add("?Outer_Pack_Quantity", OuterPackQuantity)
                .Parameters.Add("?Outer_Pack_UOM", OuterPackUOM)
                .Parameters.Add("?In_Pack_Quantity", InPackQuantity)
                .Parameters.Add("?In_Pack_UOM", InPackUOM)
                .Parameters.Add("?Inner_Pack_Quantity", InnerPackQuantity)
                .Parameters.Add("?Inner_Pack_UOM", InnerPackUOM)
                .Parameters.Add("?Inmost_Pack_Quantity", InmostPackQuantity)
                .Parameters.Add("?Inmost_Pack_UOM", InmostPackUOM)
                .Parameters.Add("?Current_Lot_Number", CurrentLotNumber)
                .Parameters.Add("?Previous_Lot_Number", PreviousLotNumber)
                .Parameters.Add("?Marking", Marking)
                .Parameters.Add("?InMAWBOUCROBL_Number", InMAWBOUCROBLNumber)
                .Parameters.Add("?OutMAWBOUCROBL_Number", OutMAWBOUCROBLNumber)
                .Parameters.Add("?InHAWBHUCRHBL_Number", InHAWBHUCRHBLNumber)
                .Parameters.Add("?OutHAWBHUCRHBL_Number", OutHAWBHUCRHBLNumber)
                .Parameters.Add("?Item_Invoice_Number", ItemInvoiceNumber)
                .Parameters.Add("?Engine_Capacity_Value", EngineCapacityValue)
                .Parameters.Add("?Engine_Capacity_Code", EngineCapacityCode)
                .Parameters.Add("?Vehicle_Type", VehicleType)
                .Parameters.Add("?Vehicle_Registration_Number", VehicleRegistrationNumber)
                ' MinDate marks "no registration date" and is stored as NULL. Any other date,
                ' however early, is stored as given.
                If OriginalRegistrationDate = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Original_Registration_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Original_Registration_Date", OriginalRegistrationDate)
                End If
                .Parameters.Add("?Preferential_Code", PreferentialCode)
                .Parameters.Add("?Goods_Services_Tax_Percent", GoodsServicesTaxPercent)
                .Parameters.Add("?Goods_Services_Tax_Amount", GoodsServicesTaxAmount)
                .Parameters.Add("?Excise_Duty_Rate_Value", ExciseDutyRateValue)
                .Parameters.Add("?Excise_Duty_Rate_UOM", ExciseDutyRateUOM)
                .Parameters.Add("?Excise_Duty_Rate_Amount", ExciseDutyRateAmount)
                .Parameters.Add("?Customs_Duty_Rate_Value", CustomsDutyRateValue)
                .Parameters.Add("?Customs_Duty_Rate_UOM", CustomsDutyRateUOM)
                .Parameters.Add("?Customs_Duty_Rate_Amount", CustomsDutyRateAmount)
                .Parameters.Add("?Other_Tax_Rate_Value", OtherTaxRateValue)
                .Parameters.Add("?Other_Tax_Rate_UOM", OtherTaxRateUOM)
                .Parameters.Add("?Other_Tax_Amount", OtherTaxAmount)
                .Parameters.Add("?Goods_Services_Tax_Refund_Amount", GoodsServicesTaxRefundAmount)
                .Parameters.Add("?Excise_Duty_Refund_Amount", ExciseDutyRefundAmount)
                .Parameters.Add("?Customs_Duty_Refund_Amount", CustomsDutyRefundAmount)
                .Parameters.Add("?Other_Tax_Refund_Amount", OtherTaxRefundAmount)
                ' Stored as 1 or 0 in the same way as the dutiable and controlled flags.
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The insert time comes from this machine's local clock, not from sItem.TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now())
                ' The item row is inserted before any child row. If this insert fails, no children
                ' are attempted and the catch rolls everything back.
                .ExecuteNonQuery()
            End With

            Dim intCounter As Integer

            ' A SequenceNumber of 0 means the description has no number yet. It gets its 1-based
            ' position and this item's SequenceNumber as ItemNumber, so the third entry becomes 3.
            ' A number another entry already holds is passed over. Entries that already have a
            ' number keep both values, so a list {0, 1} is saved as {2, 1}.
            For intCounter = 0 To ItemDescriptions.Length - 1
                Dim itemDesc As IItemDescription = New ItemDescriptionDC()
                If ItemDescriptions(intCounter).SequenceNumber = 0 Then
                    ItemDescriptions(intCounter).SequenceNumber = FreeSequenceNumber(ItemDescriptions, intCounter + 1, Function(d) d.SequenceNumber)
                    ItemDescriptions(intCounter).ItemNumber = Me.SequenceNumber
                End If

                ' Each child save reuses tr. An exception thrown by a child lands in the catch
                ' below and undoes the item row too.
                itemDesc.Save(tr, ItemDescriptions(intCounter))

                itemDesc = Nothing
            Next

            ' Numbered the same way as descriptions: zero means unnumbered, and it takes its
            ' 1-based position and this item's SequenceNumber.
            For intCounter = 0 To ItemMarksAndNumbers.Length - 1
                Dim itemMarAndNum As IItemMarksAndNumbers = New ItemMarksAndNumbersDC()
                If ItemMarksAndNumbers(intCounter).SequenceNumber = 0 Then
                    ItemMarksAndNumbers(intCounter).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, intCounter + 1, Function(m) m.SequenceNumber)
                    ItemMarksAndNumbers(intCounter).ItemNumber = Me.SequenceNumber
                End If

                itemMarAndNum.Save(tr, ItemMarksAndNumbers(intCounter))

                itemMarAndNum = Nothing
            Next

            ' Same numbering rule as descriptions and marks; entries that are already numbered are
            ' passed through unchanged.
            For intCounter = 0 To ItemCASCProducts.Length - 1
                Dim itemCASC As IItemCASCProduct = New ItemCASCProductDC()
                If ItemCASCProducts(intCounter).SequenceNumber = 0 Then
                    ItemCASCProducts(intCounter).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, intCounter + 1, Function(c) c.SequenceNumber)
                    ItemCASCProducts(intCounter).ItemNumber = Me.SequenceNumber
                End If

                itemCASC.Save(tr, ItemCASCProducts(intCounter))

                itemCASC = Nothing
            Next

            ' The certificate is saved for every item, after all three lists, and is passed as is
            ' with no numbering applied.
            Dim itemCert As IItemCertificate = New ItemCertificateDC()
            itemCert.Save(tr, ItemCertificate)

            itemCert = Nothing
            intCounter = Nothing
            cmdSQL.Dispose()
            cmdSQL = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            ' This rolls back the caller's whole transaction, not only this item, so any earlier
            ' work in that transaction is also undone.
            tr.Rollback()
            ' tr is passed ByVal, so this clears only the local copy; the caller's variable still
            ' refers to the rolled-back transaction.
            tr = Nothing
            Throw ex
        Catch ex As Exception
            tr.Rollback()
            tr = Nothing
            Throw ex
        Finally
            If cmdSQL IsNot Nothing Then cmdSQL.Dispose()
        End Try
    End Sub

End Class
