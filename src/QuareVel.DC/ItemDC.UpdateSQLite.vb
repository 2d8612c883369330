Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC
Imports QuareVel.Shared
Imports QuareVel.Shared.Constants
Imports Business.Rules.Base
Imports System.Data.SQLite
Imports CalnoRix.Utilities

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItem

    ''' <summary>
    ''' Overwrites one goods line and replaces its descriptions, marks and numbers, product
    ''' codes and certificate, all inside the caller's transaction tr. The row is found by
    ''' strJobNumber, strCRNumber, strUserID and intSequenceNumber, not by the key fields in
    ''' sItem. This method never commits. On failure it rolls tr back itself and rethrows.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sItem As structItem, ByRef strJobNumber As String, _
    ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements IItem.Update
        ' The command runs on tr.Connection, so tr must still be open with its connection
        ' attached when this is called.
        Dim cmd As New SQLiteCommand()
        ' Every field of sItem is copied onto this instance first. The command parameters and
        ' the child loops below read these copies, not sItem.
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
        ItemDescriptions = sItem.ItemDescriptions
        ItemMarksAndNumbers = sItem.ItemMarksAndNumbers
        ItemCASCProducts = sItem.ItemCASCProducts
        ItemCertificate = sItem.ItemCertificate
        CompleteIndicator = sItem.CompleteIndicator
        TaskID = sItem.TaskID
        ' TimeStamp is copied here but is not what gets stored; see @Time_Stamp below.
        TimeStamp = sItem.TimeStamp
        ItemCertficateCDSIndicator = sItem.ItemCertficateCDSIndicator
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_ITEM SET HS_Code = @HS_Code, " + _
                "Short_Code = @Short_Code, " + _
                "HS_Type = @HS_Type, " + _
                "Duty_Rate_Type = @Duty_Rate_Type, " + _
                "Dutiable_Indicator = @Dutiable_Indicator, " + _
                "Controlled_Indicator = @Controlled_Indicator, " + _
                "Item_Quantity = @Item_Quantity, " + _
                "Item_UOM = @Item_UOM, " + _
                "Total_Dutiable_Quantity = @Total_Dutiable_Quantity, " + _
                "Total_Dutiable_UOM = @Total_Dutiable_UOM, " + _
                "Dutiable_Quantity = @Dutiable_Quantity, " + _
                "Dutiable_UOM = @Dutiable_UOM, " + _
                "Alcohol_Percent_Quantity = @Alcohol_Percent_Quantity, " + _
                "Alcohol_Percent_UOM = @Alcohol_Percent_UOM, " + _
                "Country_Origin = @Country_Origin, " + _
                "CIF_FOB_Amount = @CIF_FOB_Amount, " + _
                "Last_Selling_Price_Amount = @Last_Selling_Price_Amount, " + _
                "Unit_Price_Amount = @Unit_Price_Amount, " + _
                "Unit_Price_Currency_Code = @Unit_Price_Currency_Code, " + _
                "Unit_Price_Exchange_Rate = @Unit_Price_Exchange_Rate, " + _
                "Optional_Item_Charge_Amount = @Optional_Item_Charge_Amount, " + _
                "Optional_Item_Charge_Currency_Code = @Optional_Item_Charge_Currency_Code, " + _
                "Optional_Item_Charge_Exchange_Rate = @Optional_Item_Charge_Exchange_Rate, " + _
                "Brand_Name = @Brand_Name, " + _
                "Model_Description = @Model_Description, " + _
                "Dangerous_Goods_Indicator = @Dangerous_Goods_Indicator, " + _
                "Outer_Pack_Quantity = @Outer_Pack_Quantity, " + _
                "Outer_Pack_UOM = @Outer_Pack_UOM, " + _
                "In_Pack_Quantity = @In_Pack_Quantity, " + _
                "In_Pack_UOM = @In_Pack_UOM, " + _
                "Inner_Pack_Quantity = @Inner_Pack_Quantity, " + _
                "Inner_Pack_UOM = @Inner_Pack_UOM, " + _
                "Inmost_Pack_Quantity = @Inmost_Pack_Quantity, " + _
                "Inmost_Pack_UOM = @Inmost_Pack_UOM, " + _
                "Current_Lot_Number = @Current_Lot_Number, " + _
                "Previous_Lot_Number = @Previous_Lot_Number, " + _
                "Marking = @Marking, " + _
                "InMAWBOUCROBL_Number = @InMAWBOUCROBL_Number, " + _
                "OutMAWBOUCROBL_Number = @OutMAWBOUCROBL_Number, " + _
                "InHAWBHUCRHBL_Number = @InHAWBHUCRHBL_Number, " + _
                "OutHAWBHUCRHBL_Number = @OutHAWBHUCRHBL_Number, " + _
                "Item_Invoice_Number = @Item_Invoice_Number, " + _
                "Engine_Capacity_Value = @Engine_Capacity_Value, " + _
                "Engine_Capacity_Code = @Engine_Capacity_Code, " + _
                "Vehicle_Type = @Vehicle_Type, " + _
                "Vehicle_Registration_Number = @Vehicle_Registration_Number, " + _
                "Original_Registration_Date = @Original_Registration_Date, " + _
                "Preferential_Code = @Preferential_Code, " + _
                "Goods_Services_Tax_Percent = @Goods_Services_Tax_Percent, " + _
                "Goods_Services_Tax_Amount = @Goods_Services_Tax_Amount, " + _
                "Excise_Duty_Rate_Value = @Excise_Duty_Rate_Value, " + _
                "Excise_Duty_Rate_UOM = @Excise_Duty_Rate_UOM, " + _
                "Excise_Duty_Rate_Amount = @Excise_Duty_Rate_Amount, " + _
                "Customs_Duty_Rate_Value = @Customs_Duty_Rate_Value, " + _
                "Customs_Duty_Rate_UOM = @Customs_Duty_Rate_UOM, " + _
                "Customs_Duty_Rate_Amount = @Customs_Duty_Rate_Amount, " + _
                "Other_Tax_Rate_Value = @Other_Tax_Rate_Value, " + _
                "Other_Tax_Rate_UOM = @Other_Tax_Rate_UOM, " + _
                "Other_Tax_Amount = @Other_Tax_Amount, " + _
                "Goods_Services_Tax_Refund_Amount = @Goods_Services_Tax_Refund_Amount, " + _
                "Excise_Duty_Refund_Amount = @Excise_Duty_Refund_Amount, " + _
                "Customs_Duty_Refund_Amount = @Customs_Duty_Refund_Amount, " + _
                "Other_Tax_Refund_Amount = @Other_Tax_Refund_Amount, " + _
                "Complete_Indicator = @Complete_Indicator, " + _
                "Task_ID = @Task_ID, " + _
                "Time_Stamp = @Time_Stamp, " + _
                "Item_CertficateCDS_Indicator = @Item_CertficateCDS_Indicator " + _
                "WHERE (Job_Number = @Job_Number AND " + _
                "CR_Number = @CR_Number AND " + _
                "User_ID = @User_ID AND " + _
                "Sequence_Number = @Sequence_Number)"

                '-------------------------------------------------------------
                .Parameters.AddWithValue("@HS_Code", HSCode)
                .Parameters.AddWithValue("@Short_Code", ShortCode)
                .Parameters.AddWithValue("@HS_Type", HSType)
                .Parameters.AddWithValue("@Duty_Rate_Type", DutyRateType)
                ' Boolean flags are stored as the integers 1 or 0, never as a .NET Boolean.
                If DutiableIndicator = True Then
                    .Parameters.AddWithValue("@Dutiable_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Dutiable_Indicator", 0)
                End If
                If ControlledIndicator = True Then
                    .Parameters.AddWithValue("@Controlled_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Controlled_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Item_Quantity", ItemQuantity)
                .Parameters.AddWithValue("@Item_UOM", ItemUOM)
                .Parameters.AddWithValue("@Total_Dutiable_Quantity", TotalDutiableQuantity)
                .Parameters.AddWithValue("@Total_Dutiable_UOM", TotalDutiableUOM)
                .Parameters.AddWithValue("@Dutiable_Quantity", DutiableQuantity)
                .Parameters.AddWithValue("@Dutiable_UOM", DutiableUOM)
                .Parameters.AddWithValue("@Alcohol_Percent_Quantity", AlcoholPercentQuantity)
                .Parameters.AddWithValue("@Alcohol_Percent_UOM", AlcoholPercentUOM)
                '-------------------------------------------------------------
                .Parameters.AddWithValue("@Country_Origin", CountryOrigin)
                .Parameters.AddWithValue("@CIF_FOB_Amount", CIFFOBAmount)
                .Parameters.AddWithValue("@Last_Selling_Price_Amount", LastSellingPriceAmount)
                .Parameters.AddWithValue("@Unit_Price_Amount", UnitPriceAmount)
                .Parameters.AddWithValue("@Unit_Price_Currency_Code", UnitPriceCurrencyCode)
                .Parameters.AddWithValue("@Unit_Price_Exchange_Rate", UnitPriceExchangeRate)
                .Parameters.AddWithValue("@Optional_Item_Charge_Amount", OptionalItemChargeAmount)
                .Parameters.AddWithValue("@Optional_Item_Charge_Currency_Code", OptionalItemChargeCurrencyCode)
                .Parameters.AddWithValue("@Optional_Item_Charge_Exchange_Rate", OptionalItemChargeExchangeRate)
                .Parameters.AddWithValue("@Brand_Name", BrandName)
                .Parameters.AddWithValue("@Model_Description", ModelDescription)
                .Parameters.AddWithValue("@Dangerous_Goods_Indicator", DangerousGoodsIndicator)
                .Parameters.AddWithValue("@Outer_Pack_Quantity", OuterPackQuantity)
                .Parameters.AddWithValue("@Outer_Pack_UOM", OuterPackUOM)
                .Parameters.AddWithValue("@In_Pack_Quantity", InPackQuantity)
                .Parameters.AddWithValue("@In_Pack_UOM", InPackUOM)
                .Parameters.AddWithValue("@Inner_Pack_Quantity", InnerPackQuantity)
                .Parameters.AddWithValue("@Inner_Pack_UOM", InnerPackUOM)
                .Parameters.AddWithValue("@Inmost_Pack_Quantity", InmostPackQuantity)
                .Parameters.AddWithValue("@Inmost_Pack_UOM", InmostPackUOM)
                .Parameters.AddWithValue("@Current_Lot_Number", CurrentLotNumber)
                .Parameters.AddWithValue("@Previous_Lot_Number", PreviousLotNumber)
                .Parameters.AddWithValue("@Marking", Marking)
                .Parameters.AddWithValue("@InMAWBOUCROBL_Number", InMAWBOUCROBLNumber)
                .Parameters.AddWithValue("@OutMAWBOUCROBL_Number", OutMAWBOUCROBLNumber)
                .Parameters.AddWithValue("@InHAWBHUCRHBL_Number", InHAWBHUCRHBLNumber)
                .Parameters.AddWithValue("@OutHAWBHUCRHBL_Number", OutHAWBHUCRHBLNumber)
                .Parameters.AddWithValue("@Item_Invoice_Number", ItemInvoiceNumber)
                .Parameters.AddWithValue("@Engine_Capacity_Value", EngineCapacityValue)
                .Parameters.AddWithValue("@Engine_Capacity_Code", EngineCapacityCode)
                .Parameters.AddWithValue("@Vehicle_Type", VehicleType)
                .Parameters.AddWithValue("@Vehicle_Registration_Number", VehicleRegistrationNumber)

                ' The MinDate constant means no registration date was given, so it is written
                ' as NULL instead of that date.
                If OriginalRegistrationDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@Original_Registration_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Original_Registration_Date", OriginalRegistrationDate)
                End If

                .Parameters.AddWithValue("@Preferential_Code", PreferentialCode)
                .Parameters.AddWithValue("@Goods_Services_Tax_Percent", GoodsServicesTaxPercent)
                .Parameters.AddWithValue("@Goods_Services_Tax_Amount", GoodsServicesTaxAmount)
                .Parameters.AddWithValue("@Excise_Duty_Rate_Value", ExciseDutyRateValue)
                .Parameters.AddWithValue("@Excise_Duty_Rate_UOM", ExciseDutyRateUOM)
                .Parameters.AddWithValue("@Excise_Duty_Rate_Amount", ExciseDutyRateAmount)
                .Parameters.AddWithValue("@Customs_Duty_Rate_Value", CustomsDutyRateValue)
                .Parameters.AddWithValue("@Customs_Duty_Rate_UOM", CustomsDutyRateUOM)
                .Parameters.AddWithValue("@Customs_Duty_Rate_Amount", CustomsDutyRateAmount)
                .Parameters.AddWithValue("@Other_Tax_Rate_Value", OtherTaxRateValue)
                .Parameters.AddWithValue("@Other_Tax_Rate_UOM", OtherTaxRateUOM)
                .Parameters.AddWithValue("@Other_Tax_Amount", OtherTaxAmount)
                .Parameters.AddWithValue("@Goods_Services_Tax_Refund_Amount", GoodsServicesTaxRefundAmount)
                .Parameters.AddWithValue("@Excise_Duty_Refund_Amount", ExciseDutyRefundAmount)
                .Parameters.AddWithValue("@Customs_Duty_Refund_Amount", CustomsDutyRefundAmount)
                .Parameters.AddWithValue("@Other_Tax_Refund_Amount", OtherTaxRefundAmount)
                '-------------------------------------------------------------
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The row is stamped with the local clock at the moment of this call;
                ' sItem.TimeStamp is not used for the column.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                '-------------------------------------------------------------
                'WHERE Clause
                '------------------
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                ' Parameters are bound by name, so adding this one after the WHERE keys does
                ' not affect the statement.
                If ItemCertficateCDSIndicator = True Then
                    .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
                End If
                '-------------------------------------------------------------
                .ExecuteNonQuery()
            End With

            'Insert ItemDescriptions, ItemMarksAndNumbers, ItemCASCProduct, and ItemCertificate
            Dim itmDescDC As IItemDescription
            ' The number of rows changed by the UPDATE is not checked. If no row matches, the
            ' child records below are still deleted and rewritten.
            itmDescDC = New ItemDescriptionDC()
            ' All four child tables are cleared for this goods line before any new rows are
            ' written, so what is saved afterwards is exactly what the arrays hold. An entry
            ' skipped below is therefore lost. The deletes are keyed on job, CR, user and
            ' intSequenceNumber, so the other goods lines of the job keep theirs; the
            ' certificate's own descriptions ("CDS") are saved again with the certificate.
            itmDescDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
            itmDescDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "CDS")
            itmDescDC = Nothing

            Dim itmMarksAndNumbersDC As IItemMarksAndNumbers
            itmMarksAndNumbersDC = New ItemMarksAndNumbersDC()
            itmMarksAndNumbersDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            itmDescDC = Nothing

            Dim itmCASCProdDC As IItemCASCProduct
            itmCASCProdDC = New ItemCASCProductDC()
            itmCASCProdDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            itmCASCProdDC = Nothing


            Dim itmCertDC As IItemCertificate
            itmCertDC = New ItemCertificateDC()
            itmCertDC.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            itmCertDC = Nothing

            Dim i As Integer

            ' If ItemDescriptions, ItemMarksAndNumbers or ItemCASCProducts is Nothing, .Length
            ' throws. The general handler below then rolls back the whole update.
            For i = 0 To ItemDescriptions.Length - 1
                itmDescDC = New ItemDescriptionDC()
                ' Entries whose job number, CR number or user ID is Nothing or empty are not
                ' saved.
                If ItemDescriptions(i).JobNumber Is Nothing Or _
                ItemDescriptions(i).CRNumber Is Nothing Or _
                ItemDescriptions(i).UserID Is Nothing Then
                    Continue For
                End If
                If ItemDescriptions(i).JobNumber = "" Or _
                ItemDescriptions(i).CRNumber = "" Or _
                ItemDescriptions(i).UserID = "" Then
                    Continue For
                End If
                ' A zero sequence number marks a new entry. It gets its array position plus
                ' one, so index 2 becomes 3, or the next higher number that no other entry
                ' holds, and skipped entries still use up a number. It is
                ' also tied to this item's sequence number. Entries that already have a number
                ' keep both their number and their ItemNumber.
                If ItemDescriptions(i).SequenceNumber = 0 Then
                    ItemDescriptions(i).SequenceNumber = FreeSequenceNumber(ItemDescriptions, i + 1, Function(d) d.SequenceNumber)
                    ItemDescriptions(i).ItemNumber = Me.SequenceNumber
                End If
                itmDescDC.Save(tr, ItemDescriptions(i))
                itmDescDC = Nothing
            Next

            ' Same skip and numbering rules as the descriptions loop.
            For i = 0 To ItemMarksAndNumbers.Length - 1
                itmMarksAndNumbersDC = New ItemMarksAndNumbersDC()
                If ItemMarksAndNumbers(i).JobNumber Is Nothing Or _
               ItemMarksAndNumbers(i).CRNumber Is Nothing Or _
                ItemMarksAndNumbers(i).UserID Is Nothing Then
                    Continue For
                End If
                If ItemMarksAndNumbers(i).JobNumber = "" Or _
                 ItemMarksAndNumbers(i).CRNumber = "" Or _
                  ItemMarksAndNumbers(i).UserID = "" Then
                    Continue For
                End If
                If ItemMarksAndNumbers(i).SequenceNumber = 0 Then
                    ItemMarksAndNumbers(i).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, i + 1, Function(m) m.SequenceNumber)
                    ItemMarksAndNumbers(i).ItemNumber = Me.SequenceNumber
                End If
                itmMarksAndNumbersDC.Save(tr, ItemMarksAndNumbers(i))
                itmMarksAndNumbersDC = Nothing
            Next

            ' Same skip and numbering rules as the descriptions loop.
            For i = 0 To ItemCASCProducts.Length - 1
                itmCASCProdDC = New ItemCASCProductDC()
                If ItemCASCProducts(i).JobNumber Is Nothing Or _
               ItemCASCProducts(i).CRNumber Is Nothing Or _
                ItemCASCProducts(i).UserID Is Nothing Then
                    Continue For
                End If
                If ItemCASCProducts(i).JobNumber = "" Or _
                 ItemCASCProducts(i).CRNumber = "" Or _
                  ItemCASCProducts(i).UserID = "" Then
                    Continue For
                End If
                If ItemCASCProducts(i).SequenceNumber = 0 Then
                    ItemCASCProducts(i).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, i + 1, Function(c) c.SequenceNumber)
                    ItemCASCProducts(i).ItemNumber = Me.SequenceNumber
                End If
                itmCASCProdDC.Save(tr, ItemCASCProducts(i))
                itmCASCProdDC = Nothing
            Next

            ' The certificate is saved without the key checks applied to the three lists
            ' above.
            itmCertDC = New ItemCertificateDC()
            itmCertDC.Save(tr, ItemCertificate)
            itmCertDC = Nothing
            cmd.Dispose()
            cmd = Nothing
        Catch sEx As SQLiteException
            ' Rollback ends tr here, before the message box, so callers must not commit or roll
            ' it back again after catching this exception.
            tr.Rollback()
            MessageBox.Show("Item - " + sEx.Message, "Update Item")
            ' The extra event log entry is written only when the Windows user is in the
            ' Administrators role. ErrorDatabase logging happens for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sEx)
            End If
            ErrorDatabase.LogException(sEx)
            cmd.Dispose()
            cmd = Nothing
            Throw sEx
        Catch ex As Exception
            tr.Rollback()
            cmd.Dispose()
            cmd = Nothing
            Throw ex
        End Try
    End Sub

End Class
