Imports QuareVel.Shared
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

#If False Then ' Left out: these auto-properties repeat the validating properties of ItemDC.vb, which are kept.
    Public Property JobNumber As String Implements IItem.JobNumber
    Public Property CRNumber As String Implements IItem.CRNumber
    Public Property UserID As String Implements IItem.UserID
    Public Property SequenceNumber As Integer Implements IItem.SequenceNumber
    Public Property HSCode As String Implements IItem.HSCode
    Public Property ShortCode As String Implements IItem.ShortCode
    Public Property HSType As String Implements IItem.HSType
    Public Property DutyRateType As String Implements IItem.DutyRateType
    Public Property DutiableIndicator As Boolean Implements IItem.DutiableIndicator
    Public Property ControlledIndicator As Boolean Implements IItem.ControlledIndicator
    Public Property ItemQuantity As Double Implements IItem.ItemQuantity
    Public Property ItemUOM As String Implements IItem.ItemUOM
    Public Property TotalDutiableQuantity As Double Implements IItem.TotalDutiableQuantity
    Public Property TotalDutiableUOM As String Implements IItem.TotalDutiableUOM
    Public Property DutiableQuantity As Double Implements IItem.DutiableQuantity
    Public Property DutiableUOM As String Implements IItem.DutiableUOM
    Public Property AlcoholPercentQuantity As Double Implements IItem.AlcoholPercentQuantity
    Public Property AlcoholPercentUOM As String Implements IItem.AlcoholPercentUOM
    Public Property CountryOrigin As String Implements IItem.CountryOrigin
    Public Property CIFFOBAmount As Double Implements IItem.CIFFOBAmount
    Public Property LastSellingPriceAmount As Double Implements IItem.LastSellingPriceAmount
    Public Property UnitPriceAmount As Double Implements IItem.UnitPriceAmount
    Public Property UnitPriceCurrencyCode As String Implements IItem.UnitPriceCurrencyCode
    Public Property UnitPriceExchangeRate As Double Implements IItem.UnitPriceExchangeRate
    Public Property OptionalItemChargeAmount As Double Implements IItem.OptionalItemChargeAmount
    Public Property OptionalItemChargeCurrencyCode As String Implements IItem.OptionalItemChargeCurrencyCode
    Public Property OptionalItemChargeExchangeRate As Double Implements IItem.OptionalItemChargeExchangeRate
    Public Property BrandName As String Implements IItem.BrandName
    Public Property ModelDescription As String Implements IItem.ModelDescription
    Public Property DangerousGoodsIndicator As String Implements IItem.DangerousGoodsIndicator
    Public Property OuterPackQuantity As Integer Implements IItem.OuterPackQuantity
    Public Property OuterPackUOM As String Implements IItem.OuterPackUOM
    Public Property InPackQuantity As Integer Implements IItem.InPackQuantity
    Public Property InPackUOM As String Implements IItem.InPackUOM
    Public Property InnerPackQuantity As Integer Implements IItem.InnerPackQuantity
    Public Property InnerPackUOM As String Implements IItem.InnerPackUOM
    Public Property InmostPackQuantity As Integer Implements IItem.InmostPackQuantity
    Public Property InmostPackUOM As String Implements IItem.InmostPackUOM
    Public Property CurrentLotNumber As String Implements IItem.CurrentLotNumber
    Public Property PreviousLotNumber As String Implements IItem.PreviousLotNumber
    Public Property Marking As String Implements IItem.Marking
    Public Property InMAWBOUCROBLNumber As String Implements IItem.InMAWBOUCROBLNumber
    Public Property OutMAWBOUCROBLNumber As String Implements IItem.OutMAWBOUCROBLNumber
    Public Property InHAWBHUCRHBLNumber As String Implements IItem.InHAWBHUCRHBLNumber
    Public Property OutHAWBHUCRHBLNumber As String Implements IItem.OutHAWBHUCRHBLNumber
    Public Property ItemInvoiceNumber As String Implements IItem.ItemInvoiceNumber
    Public Property EngineCapacityValue As Double Implements IItem.EngineCapacityValue
    Public Property EngineCapacityCode As String Implements IItem.EngineCapacityCode
    Public Property VehicleType As String Implements IItem.VehicleType
    Public Property VehicleRegistrationNumber As String Implements IItem.VehicleRegistrationNumber
    Public Property OriginalRegistrationDate As Date Implements IItem.OriginalRegistrationDate
    Public Property PreferentialCode As String Implements IItem.PreferentialCode
    Public Property GoodsServicesTaxPercent As Integer Implements IItem.GoodsServicesTaxPercent
    Public Property GoodsServicesTaxAmount As Double Implements IItem.GoodsServicesTaxAmount
    Public Property ExciseDutyRateValue As Double Implements IItem.ExciseDutyRateValue
    Public Property ExciseDutyRateUOM As String Implements IItem.ExciseDutyRateUOM
    Public Property ExciseDutyRateAmount As Double Implements IItem.ExciseDutyRateAmount
    Public Property CustomsDutyRateValue As Double Implements IItem.CustomsDutyRateValue
    Public Property CustomsDutyRateUOM As String Implements IItem.CustomsDutyRateUOM
    Public Property CustomsDutyRateAmount As Double Implements IItem.CustomsDutyRateAmount
    Public Property OtherTaxRateValue As Double Implements IItem.OtherTaxRateValue
    Public Property OtherTaxRateUOM As String Implements IItem.OtherTaxRateUOM
    Public Property OtherTaxAmount As Double Implements IItem.OtherTaxAmount
    Public Property GoodsServicesTaxRefundAmount As Double Implements IItem.GoodsServicesTaxRefundAmount
    Public Property ExciseDutyRefundAmount As Double Implements IItem.ExciseDutyRefundAmount
    Public Property CustomsDutyRefundAmount As Double Implements IItem.CustomsDutyRefundAmount
    Public Property OtherTaxRefundAmount As Double Implements IItem.OtherTaxRefundAmount
    Public Property ItemDescriptions As Structures.structItemDescription() Implements IItem.ItemDescriptions
    Public Property ItemMarksAndNumbers As Structures.structItemMarksAndNumbers() Implements IItem.ItemMarksAndNumbers
    Public Property ItemCASCProducts As Structures.structItemCASCProduct() Implements IItem.ItemCASCProducts
    Public Property ItemCertificate As Structures.structItemCertificate Implements IItem.ItemCertificate
    Public Property CompleteIndicator As Boolean Implements IItem.CompleteIndicator
    Public Property TaskID As String Implements IItem.TaskID
    Public Property TimeStamp As Date Implements IItem.TimeStamp
    Public Property ItemCertficateCDSIndicator As Boolean Implements IItem.ItemCertficateCDSIndicator
#End If

    ''' <summary>
    ''' The caller owns the transaction, but on any exception this method has already rolled it back
    ''' before rethrowing, so the caller must not commit, roll back or reuse it afterwards. The four
    ''' ByRef key arguments are only read here, never assigned.
    ''' </summary>
    <System.CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sItem As Structures.structItem, _
                            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                            ByRef intSequenceNumber As Integer) Implements IItem.Update

        Dim SQLCmd As New SqlCommand
        Dim i As Integer

        ' Every later step reads these properties, not sItem. The child arrays are reference
        ' types, so sequence numbers defaulted below are written into the same arrays the caller's
        ' structure holds.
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
        Me.TimeStamp = sItem.TimeStamp
        Me.ItemCertficateCDSIndicator = sItem.ItemCertficateCDSIndicator

        Try
            With SQLCmd
                ' SqlClient rejects a command on a connection that has a pending local transaction
                ' unless Transaction is set as well, so both lines are needed.
                .Connection = tr.Connection
                .Transaction = tr

                ' The WHERE key comes from the four method arguments, not from sItem's key fields.
                ' If they differ, the row named by the arguments receives sItem's data.
                .CommandText = "UPDATE TTEC_TED_ITEM " _
                        + "SET HS_Code = @HS_Code, " _
                            + "Short_Code = @Short_Code, " _
                            + "HS_Type = @HS_Type, " _
                            + "Duty_Rate_Type = @Duty_Rate_Type, " _
                            + "Dutiable_Indicator = @Dutiable_Indicator, " _
                            + "Controlled_Indicator = @Controlled_Indicator, " _
                            + "Item_Quantity = @Item_Quantity, " _
                            + "Item_UOM = @Item_UOM, " _
                            + "Total_Dutiable_Quantity = @Total_Dutiable_Quantity, " _
                            + "Total_Dutiable_UOM = @Total_Dutiable_UOM, " _
                            + "Dutiable_Quantity = @Dutiable_Quantity, " _
                            + "Dutiable_UOM = @Dutiable_UOM, " _
                            + "Alcohol_Percent_Quantity = @Alcohol_Percent_Quantity, " _
                            + "Alcohol_Percent_UOM = @Alcohol_Percent_UOM, " _
                            + "Country_Origin = @Country_Origin, " _
                            + "CIF_FOB_Amount = @CIF_FOB_Amount, " _
                            + "Last_Selling_Price_Amount = @Last_Selling_Price_Amount, " _
                            + "Unit_Price_Amount = @Unit_Price_Amount, " _
                            + "Unit_Price_Currency_Code = @Unit_Price_Currency_Code, " _
                            + "Unit_Price_Exchange_Rate = @Unit_Price_Exchange_Rate, " _
                            + "Optional_Item_Charge_Amount = @Optional_Item_Charge_Amount, " _
                            + "Optional_Item_Charge_Currency_Code = @Optional_Item_Charge_Currency_Code, " _
                            + "Optional_Item_Charge_Exchange_Rate = @Optional_Item_Charge_Exchange_Rate, " _
                            + "Brand_Name = @Brand_Name, " _
                            + "Model_Description = @Model_Description, " _
                            + "Dangerous_Goods_Indicator = @Dangerous_Goods_Indicator, " _
                            + "Outer_Pack_Quantity = @Outer_Pack_Quantity, " _
                            + "Outer_Pack_UOM = @Outer_Pack_UOM, " _
                            + "In_Pack_Quantity = @In_Pack_Quantity, " _
                            + "In_Pack_UOM = @In_Pack_UOM, " _
                            + "Inner_Pack_Quantity = @Inner_Pack_Quantity, " _
                            + "Inner_Pack_UOM = @Inner_Pack_UOM, " _
                            + "Inmost_Pack_Quantity = @Inmost_Pack_Quantity, " _
                            + "Inmost_Pack_UOM = @Inmost_Pack_UOM, " _
                            + "Current_Lot_Number = @Current_Lot_Number, " _
                            + "Previous_Lot_Number = @Previous_Lot_Number, " _
                            + "Marking = @Marking, " _
                            + "InMAWBOUCROBL_Number = @InMAWBOUCROBL_Number, " _
                            + "OutMAWBOUCROBL_Number = @OutMAWBOUCROBL_Number, " _
                            + "InHAWBHUCRHBL_Number = @InHAWBHUCRHBL_Number, " _
                            + "OutHAWBHUCRHBL_Number = @OutHAWBHUCRHBL_Number, " _
                            + "Item_Invoice_Number = @Item_Invoice_Number, " _
                            + "Engine_Capacity_Value = @Engine_Capacity_Value, " _
                            + "Engine_Capacity_Code = @Engine_Capacity_Code, " _
                            + "Vehicle_Type = @Vehicle_Type, " _
                            + "Vehicle_Registration_Number = @Vehicle_Registration_Number, " _
                            + "Original_Registration_Date = @Original_Registration_Date, " _
                            + "Preferential_Code = @Preferential_Code, " _
                            + "Goods_Services_Tax_Percent = @Goods_Services_Tax_Percent, " _
                            + "Goods_Services_Tax_Amount = @Goods_Services_Tax_Amount, " _
                            + "Excise_Duty_Rate_Value = @Excise_Duty_Rate_Value, " _
                            + "Excise_Duty_Rate_UOM = @Excise_Duty_Rate_UOM, " _
                            + "Excise_Duty_Rate_Amount = @Excise_Duty_Rate_Amount, " _
                            + "Customs_Duty_Rate_Value = @Customs_Duty_Rate_Value, " _
                            + "Customs_Duty_Rate_UOM = @Customs_Duty_Rate_UOM, " _
                            + "Customs_Duty_Rate_Amount = @Customs_Duty_Rate_Amount, " _
                            + "Other_Tax_Rate_Value = @Other_Tax_Rate_Value, " _
                            + "Other_Tax_Rate_UOM = @Other_Tax_Rate_UOM, " _
                            + "Other_Tax_Amount = @Other_Tax_Amount, " _
                            + "Goods_Services_Tax_Refund_Amount = @Goods_Services_Tax_Refund_Amount, " _
                            + "Excise_Duty_Refund_Amount = @Excise_Duty_Refund_Amount, " _
                            + "Customs_Duty_Refund_Amount = @Customs_Duty_Refund_Amount, " _
                            + "Other_Tax_Refund_Amount = @Other_Tax_Refund_Amount, " _
                            + "Complete_Indicator = @Complete_Indicator, " _
                            + "Task_ID = @Task_ID, " _
                            + "Time_Stamp = @Time_Stamp, " _
                            + "Item_CertficateCDS_Indicator = @Item_CertficateCDS_Indicator " _
                        + "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                ' AddWithValue infers each SQL type from the runtime value. A string property left
                ' as Nothing becomes a parameter with no value, which SqlClient reports as not
                ' supplied, failing the UPDATE with a SqlException. An empty string is stored as
                ' empty.
                .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                .Parameters.AddWithValue("@Short_Code", Me.ShortCode)
                .Parameters.AddWithValue("@HS_Type", Me.HSType)
                .Parameters.AddWithValue("@Duty_Rate_Type", Me.DutyRateType)
                ' Booleans are sent as 1 or 0 rather than True or False, so the column receives an
                ' integer value. The same mapping is used for Controlled, Complete and the
                ' certificate CDS flag.
                If Me.DutiableIndicator = True Then
                    .Parameters.AddWithValue("@Dutiable_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Dutiable_Indicator", 0)
                End If
                If Me.ControlledIndicator = True Then
                    .Parameters.AddWithValue("@Controlled_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Controlled_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Item_Quantity", Me.ItemQuantity)
                .Parameters.AddWithValue("@Item_UOM", Me.ItemUOM)
                .Parameters.AddWithValue("@Total_Dutiable_Quantity", Me.TotalDutiableQuantity)
                .Parameters.AddWithValue("@Total_Dutiable_UOM", Me.TotalDutiableUOM)
                .Parameters.AddWithValue("@Dutiable_Quantity", Me.DutiableQuantity)
                .Parameters.AddWithValue("@Dutiable_UOM", Me.DutiableUOM)
                .Parameters.AddWithValue("@Alcohol_Percent_Quantity", Me.AlcoholPercentQuantity)
                .Parameters.AddWithValue("@Alcohol_Percent_UOM", Me.AlcoholPercentUOM)
                .Parameters.AddWithValue("@Country_Origin", Me.CountryOrigin)
                .Parameters.AddWithValue("@CIF_FOB_Amount", Me.CIFFOBAmount)
                .Parameters.AddWithValue("@Last_Selling_Price_Amount", Me.LastSellingPriceAmount)
                .Parameters.AddWithValue("@Unit_Price_Amount", Me.UnitPriceAmount)
                .Parameters.AddWithValue("@Unit_Price_Currency_Code", Me.UnitPriceCurrencyCode)
                .Parameters.AddWithValue("@Unit_Price_Exchange_Rate", Me.UnitPriceExchangeRate)
                .Parameters.AddWithValue("@Optional_Item_Charge_Amount", Me.OptionalItemChargeAmount)
                .Parameters.AddWithValue("@Optional_Item_Charge_Currency_Code", Me.OptionalItemChargeCurrencyCode)
                .Parameters.AddWithValue("@Optional_Item_Charge_Exchange_Rate", Me.OptionalItemChargeExchangeRate)
                .Parameters.AddWithValue("@Brand_Name", Me.BrandName)
                .Parameters.AddWithValue("@Model_Description", Me.ModelDescription)
                .Parameters.AddWithValue("@Dangerous_Goods_Indicator", Me.DangerousGoodsIndicator)
                .Parameters.AddWithValue("@Outer_Pack_Quantity", Me.OuterPackQuantity)
                .Parameters.AddWithValue("@Outer_Pack_UOM", Me.OuterPackUOM)
                .Parameters.AddWithValue("@In_Pack_Quantity", Me.InPackQuantity)
                .Parameters.AddWithValue("@In_Pack_UOM", Me.InPackUOM)
                .Parameters.AddWithValue("@Inner_Pack_Quantity", Me.InnerPackQuantity)
                .Parameters.AddWithValue("@Inner_Pack_UOM", Me.InnerPackUOM)
                .Parameters.AddWithValue("@Inmost_Pack_Quantity", Me.InmostPackQuantity)
                .Parameters.AddWithValue("@Inmost_Pack_UOM", Me.InmostPackUOM)
                .Parameters.AddWithValue("@Current_Lot_Number", Me.CurrentLotNumber)
                .Parameters.AddWithValue("@Previous_Lot_Number", Me.PreviousLotNumber)
                .Parameters.AddWithValue("@Marking", Me.Marking)
                .Parameters.AddWithValue("@InMAWBOUCROBL_Number", Me.InMAWBOUCROBLNumber)
                .Parameters.AddWithValue("@OutMAWBOUCROBL_Number", Me.OutMAWBOUCROBLNumber)
                .Parameters.AddWithValue("@InHAWBHUCRHBL_Number", Me.InHAWBHUCRHBLNumber)
                .Parameters.AddWithValue("@OutHAWBHUCRHBL_Number", Me.OutHAWBHUCRHBLNumber)
                .Parameters.AddWithValue("@Item_Invoice_Number", Me.ItemInvoiceNumber)
                .Parameters.AddWithValue("@Engine_Capacity_Value", Me.EngineCapacityValue)
                .Parameters.AddWithValue("@Engine_Capacity_Code", Me.EngineCapacityCode)
                .Parameters.AddWithValue("@Vehicle_Type", Me.VehicleType)
                .Parameters.AddWithValue("@Vehicle_Registration_Number", Me.VehicleRegistrationNumber)
                ' CalnoRixConstant.MinDate is treated as "no date" and stored as NULL. Any other
                ' value, including other very early dates, is written as given.
                If Me.OriginalRegistrationDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Original_Registration_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Original_Registration_Date", Me.OriginalRegistrationDate)
                End If
                .Parameters.AddWithValue("@Preferential_Code", Me.PreferentialCode)
                .Parameters.AddWithValue("@Goods_Services_Tax_Percent", Me.GoodsServicesTaxPercent)
                .Parameters.AddWithValue("@Goods_Services_Tax_Amount", Me.GoodsServicesTaxAmount)
                .Parameters.AddWithValue("@Excise_Duty_Rate_Value", Me.ExciseDutyRateValue)
                .Parameters.AddWithValue("@Excise_Duty_Rate_UOM", Me.ExciseDutyRateUOM)
                .Parameters.AddWithValue("@Excise_Duty_Rate_Amount", Me.ExciseDutyRateAmount)
                .Parameters.AddWithValue("@Customs_Duty_Rate_Value", Me.CustomsDutyRateValue)
                .Parameters.AddWithValue("@Customs_Duty_Rate_UOM", Me.CustomsDutyRateUOM)
                .Parameters.AddWithValue("@Customs_Duty_Rate_Amount", Me.CustomsDutyRateAmount)
                .Parameters.AddWithValue("@Other_Tax_Rate_Value", Me.OtherTaxRateValue)
                .Parameters.AddWithValue("@Other_Tax_Rate_UOM", Me.OtherTaxRateUOM)
                .Parameters.AddWithValue("@Other_Tax_Amount", Me.OtherTaxAmount)
                .Parameters.AddWithValue("@Goods_Services_Tax_Refund_Amount", Me.GoodsServicesTaxRefundAmount)
                .Parameters.AddWithValue("@Excise_Duty_Refund_Amount", Me.ExciseDutyRefundAmount)
                .Parameters.AddWithValue("@Customs_Duty_Refund_Amount", Me.CustomsDutyRefundAmount)
                .Parameters.AddWithValue("@Other_Tax_Refund_Amount", Me.OtherTaxRefundAmount)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The stored time stamp is always the local time of this save, so the TimeStamp
                ' copied from sItem never reaches this column.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                If Me.ItemCertficateCDSIndicator = True Then
                    .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
                End If
                ' The affected row count is not checked. If no row matches the key, nothing is
                ' updated and no error is raised, and the child records below are still deleted
                ' and re-saved for that key.
                .ExecuteNonQuery()
            End With

            ' Each child array is walked by Length, so a Nothing array throws
            ' NullReferenceException after the deletes have run. The general handler then rolls
            ' the whole transaction back. An empty array simply saves no rows of that kind.
            Dim objItemDescription As IItemDescription
            Dim objItemMarksAndNumbers As IItemMarksAndNumbers
            Dim objItemCASCProduct As IItemCASCProduct
            Dim objItemCertificate As IItemCertificate

            'DESCRIPTION
            objItemDescription = New DC.ItemDescriptionDC
            ' All four child sets of this goods line are cleared before any are saved, so the
            ' saves below rebuild each set from the arrays instead of merging with old rows. The
            ' delete calls receive job, CR, user and intSequenceNumber, so the other goods lines
            ' keep theirs; the certificate's descriptions ("CDS") are saved again with it.
            objItemDescription.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
            objItemDescription.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "CDS")
            objItemDescription = Nothing
            '----------------------------------------------------------------------------------------

            'MARKS AND NUMBERS
            objItemMarksAndNumbers = New DC.ItemMarksAndNumbersDC
            objItemMarksAndNumbers.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            objItemDescription = Nothing
            '----------------------------------------------------------------------------------------

            'APS PRODUCT
            objItemCASCProduct = New DC.ItemCASCProductDC
            objItemCASCProduct.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            objItemCASCProduct = Nothing
            '----------------------------------------------------------------------------------------

            'CERTIFICATE
            objItemCertificate = New DC.ItemCertificateDC
            objItemCertificate.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            objItemCertificate = Nothing
            '----------------------------------------------------------------------------------------

            'DESCRIPTION
            For i = 0 To Me.ItemDescriptions.Length - 1
                ' An element with a Nothing or empty job, CR or user is skipped, not saved.
                ' Because of the delete above, any old row it stood for is gone after commit.
                objItemDescription = New DC.ItemDescriptionDC
                If Me.ItemDescriptions(i).JobNumber Is Nothing Or Me.ItemDescriptions(i).CRNumber Is Nothing Or _
                        Me.ItemDescriptions(i).UserID Is Nothing Then
                    Continue For
                Else
                    If (Me.ItemDescriptions(i).JobNumber = "" Or Me.ItemDescriptions(i).CRNumber = "" Or _
                            Me.ItemDescriptions(i).UserID = "") Then
                        Continue For
                    Else
                        ' For an Integer, Nothing is 0, so both tests check for zero. A zero
                        ' sequence becomes the array position plus one, and skipped elements still
                        ' count. For example, if element 0 is skipped and element 1 has sequence
                        ' 0, element 1 is saved with sequence 2.
                        If Me.ItemDescriptions(i).SequenceNumber = Nothing Or Me.ItemDescriptions(i).SequenceNumber = 0 Then
                            Me.ItemDescriptions(i).SequenceNumber = FreeSequenceNumber(Me.ItemDescriptions, i + 1, Function(d) d.SequenceNumber)
                            ' ItemNumber is set from this item's sequence only when the sequence
                            ' was defaulted. Elements that arrive with a sequence keep whatever
                            ' ItemNumber they carry.
                            Me.ItemDescriptions(i).ItemNumber = Me.SequenceNumber
                        End If
                        objItemDescription.Save(tr, Me.ItemDescriptions(i))
                        objItemDescription = Nothing
                    End If
                End If
            Next
            '----------------------------------------------------------------------------------------

            'MARKS AND NUMBERS
            For i = 0 To Me.ItemMarksAndNumbers.Length - 1
                ' Same skip rule as for descriptions: any Nothing or empty job, CR or user drops
                ' the element after its old rows were deleted.
                objItemMarksAndNumbers = New DC.ItemMarksAndNumbersDC
                If Me.ItemMarksAndNumbers(i).JobNumber Is Nothing Or Me.ItemMarksAndNumbers(i).CRNumber Is Nothing Or _
                        Me.ItemMarksAndNumbers(i).UserID Is Nothing Then
                    Continue For
                Else
                    If (Me.ItemMarksAndNumbers(i).JobNumber = "" Or Me.ItemMarksAndNumbers(i).CRNumber = "" Or _
                            Me.ItemMarksAndNumbers(i).UserID = "") Then
                        Continue For
                    Else
                        ' Defaulting follows the description rule. A third element with sequence 0
                        ' is saved as 3, with ItemNumber taken from this item's sequence.
                        If Me.ItemMarksAndNumbers(i).SequenceNumber = Nothing Or Me.ItemMarksAndNumbers(i).SequenceNumber = 0 Then
                            Me.ItemMarksAndNumbers(i).SequenceNumber = FreeSequenceNumber(Me.ItemMarksAndNumbers, i + 1, Function(m) m.SequenceNumber)
                            Me.ItemMarksAndNumbers(i).ItemNumber = Me.SequenceNumber
                        End If
                        objItemMarksAndNumbers.Save(tr, Me.ItemMarksAndNumbers(i))
                        objItemMarksAndNumbers = Nothing
                    End If
                End If
            Next
            '----------------------------------------------------------------------------------------

            'APS PRODUCT
            For i = 0 To Me.ItemCASCProducts.Length - 1
                ' Same skip rule again. Only elements with job, CR and user all non-empty are
                ' written.
                objItemCASCProduct = New DC.ItemCASCProductDC
                If Me.ItemCASCProducts(i).JobNumber Is Nothing Or Me.ItemCASCProducts(i).CRNumber Is Nothing Or _
                        Me.ItemCASCProducts(i).UserID Is Nothing Then
                    Continue For
                Else
                    If (Me.ItemCASCProducts(i).JobNumber = "" Or Me.ItemCASCProducts(i).CRNumber = "" Or _
                            Me.ItemCASCProducts(i).UserID = "") Then
                        Continue For
                    Else
                        ' A zero sequence becomes position plus one, as for the other child sets,
                        ' or the next higher number that no other element holds.
                        If Me.ItemCASCProducts(i).SequenceNumber = Nothing Or Me.ItemCASCProducts(i).SequenceNumber = 0 Then
                            Me.ItemCASCProducts(i).SequenceNumber = FreeSequenceNumber(Me.ItemCASCProducts, i + 1, Function(c) c.SequenceNumber)
                            Me.ItemCASCProducts(i).ItemNumber = Me.SequenceNumber
                        End If
                        objItemCASCProduct.Save(tr, Me.ItemCASCProducts(i))
                        objItemCASCProduct = Nothing
                    End If
                End If
            Next
            '----------------------------------------------------------------------------------------

            'CERTIFICATION
            objItemCertificate = New DC.ItemCertificateDC
            ' Unlike the arrays, the single certificate is saved with no check of its key fields,
            ' after its old record was deleted above.
            objItemCertificate.Save(tr, Me.ItemCertificate)
            objItemCertificate = Nothing
            '----------------------------------------------------------------------------------------

            SQLCmd.Dispose()
            SQLCmd = Nothing

        Catch sqlError As SqlClient.SqlException
            tr.Rollback()
            ' The error text is looked up by the SQL Server error number as a string. A blank or
            ' whitespace-only result falls back to the general message below.
            Me.mstrErrorMessage = ""
            Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlError.Number.ToString)
            If Len(Me.mstrErrorMessage.Trim) = 0 Then
                ' The message box is shown from this data layer after the transaction has been
                ' rolled back.
                MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Update Item")
            Else
                MessageBox.Show("Item - " & Me.mstrErrorMessage, "Update Item")
            End If
            ' The prompt-free log entry is written only when the current Windows user is in the
            ' built-in Administrators role. The database log below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlError)
            End If

            TradEConnectDC.ErrorDatabase.LogException(sqlError)

            ' The exception is then rethrown, so the caller still sees the failure.

            SQLCmd.Dispose()
            SQLCmd = Nothing
            Throw sqlError
        Catch ex As Exception
            ' Errors other than SqlException get no message and no logging here, only the rollback
            ' and rethrow. A failure in the child saves or a Nothing array ends up on this path.
            tr.Rollback()
            SQLCmd.Dispose()
            SQLCmd = Nothing
            Throw ex
        End Try
    End Sub

End Class
