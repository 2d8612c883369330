Imports CalnoRix.Utilities

Imports QuareVel.DC
Imports QuareVel.Shared
Imports QuareVel.Shared.Enumerators
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces


''' <summary>
''' Bindable list of a permit's items, each with its descriptions, marks and numbers, CASC
''' products with their additionals, and certificate. Search goes through the joined key built
''' in Load.
''' </summary>
Public Class ItemList
    Inherits System.ComponentModel.BindingList(Of Item)

#Region "-- Construct/Destruct --"
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        ' With blnLoad False the list starts empty, and a later Refresh call fills it. With
        ' True the data layer is queried here, and any failure surfaces from the constructor.
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        Else
            '-- Do Not Load -
        End If

    End Sub
#End Region


    ''' <summary>
    ''' Appends one Item per row of the first table the data layer returns. It does not clear
    ''' the list, so only Refresh should call it on a list that already holds items. Each item
    ''' costs four more data-layer calls, plus one per CASC product. For example, 10 items with
    ''' 2 CASC products each make 1 + 40 + 20 = 61 calls.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Try
            Dim objItemDC As IItem = New ItemDC
            Dim dstItems As DataSet = objItemDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objItemDC = Nothing

            '-- Load Items --
            For Each drwItem As DataRow In dstItems.Tables.Item(0).Rows
                '-- Create Item Record --
                Dim strItemJobNumber As String = Convert.ToString(drwItem.Item("Job_Number")).Trim
                Dim strItemCRNumber As String = Convert.ToString(drwItem.Item("CR_Number")).Trim
                Dim strItemUserID As String = Convert.ToString(drwItem.Item("User_ID")).Trim
                ' Going through Convert.ToInt32 first makes the sequence digits canonical. For
                ' example, " 007 " becomes "7", so the key matches SequenceNumber.ToString in
                ' FindCore and GetItem. A DBNull or non-numeric value throws here.
                Dim strItemSequence As String = (Convert.ToInt32(drwItem.Item("Sequence_Number"))).ToString.Trim

                ' Each key joins job number, CR number, user ID and sequence with no
                ' separator. For example, "J1", "C2", "U3" and 7 give "J1C2U37". FindCore and
                ' GetItem rebuild the same joined string from the stored fields, so callers
                ' must pass a key in this exact form.
                Dim objItem As Item = New Item(strItemJobNumber & strItemCRNumber & strItemUserID & strItemSequence)
                With objItem
                    ' Loading stays True while every scalar field, the child lists and the
                    ' certificate are filled. It is cleared only at the end of this With
                    ' block, so anything set after that is set with Loading False.
                    .Loading = True
                    .Key = Convert.ToString(drwItem.Item("Job_Number")).Trim & Convert.ToString(drwItem.Item("CR_Number")).Trim & Convert.ToString(drwItem.Item("User_ID")).Trim & (Convert.ToInt32(drwItem.Item("Sequence_Number"))).ToString
                    .JobNumber = Convert.ToString(drwItem.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drwItem.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(drwItem.Item("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drwItem.Item("Sequence_Number"))
                    ' Convert.ToString turns DBNull into an empty string, so text columns read
                    ' this way come out as "" after Trim rather than failing.
                    .HSCode = Convert.ToString(drwItem.Item("HS_Code")).Trim
                    .ShortCode = Convert.ToString(drwItem.Item("Short_Code")).Trim
                    .HSType = Convert.ToString(drwItem.Item("HS_Type")).Trim
                    .DutyRateType = Convert.ToString(drwItem.Item("Duty_Rate_Type")).Trim
                    ' A DBNull indicator is read as False, so a missing flag never throws and
                    ' counts as not set.
                    If IsDBNull(drwItem.Item("Dutiable_Indicator")) Then
                        .DutiableIndicator = False
                    Else
                        .DutiableIndicator = Convert.ToBoolean(drwItem.Item("Dutiable_Indicator"))
                    End If
                    If IsDBNull(drwItem.Item("Controlled_Indicator")) Then
                        .ControlledIndicator = False
                    Else
                        .ControlledIndicator = Convert.ToBoolean(drwItem.Item("Controlled_Indicator"))
                    End If
                    .ItemQuantity = Convert.ToDouble(drwItem.Item("Item_Quantity"))
                    .ItemUOM = Convert.ToString(drwItem.Item("Item_UOM")).Trim
                    .TotalDutiableQuantity = Convert.ToDouble(drwItem.Item("Total_Dutiable_Quantity"))
                    .TotalDutiableUOM = Convert.ToString(drwItem.Item("Total_Dutiable_UOM")).Trim
                    .DutiableQuantity = Convert.ToDouble(drwItem.Item("Dutiable_Quantity"))
                    .DutiableUOM = Convert.ToString(drwItem.Item("Dutiable_UOM")).Trim
                    .AlcoholPercentQuantity = Convert.ToDouble(drwItem.Item("Alcohol_Percent_Quantity"))
                    .AlcoholPercentUOM = Convert.ToString(drwItem.Item("Alcohol_Percent_UOM")).Trim
                    .CountryOrigin = Convert.ToString(drwItem.Item("Country_Origin")).Trim
                    .CIFFOBAmount = Convert.ToDouble(drwItem.Item("CIF_FOB_Amount"))
                    .LastSellingPriceAmount = Convert.ToDouble(drwItem.Item("Last_Selling_Price_Amount"))
                    .UnitPriceAmount = Convert.ToDouble(drwItem.Item("Unit_Price_Amount"))
                    .UnitPriceCurrencyCode = Convert.ToString(drwItem.Item("Unit_Price_Currency_Code")).Trim
                    .UnitPriceExchangeRate = Convert.ToDouble(drwItem.Item("Unit_Price_Exchange_Rate"))
                    .OptionalItemChargeAmount = Convert.ToDouble(drwItem.Item("Optional_Item_Charge_Amount"))
                    .OptionalItemChargeCurrencyCode = Convert.ToString(drwItem.Item("Optional_Item_Charge_Currency_Code")).Trim
                    .OptionalItemChargeExchangeRate = Convert.ToDouble(drwItem.Item("Optional_Item_Charge_Exchange_Rate"))
                    .BrandName = Convert.ToString(drwItem.Item("Brand_Name")).Trim
                    .ModelDescription = Convert.ToString(drwItem.Item("Model_Description")).Trim
                    .DangerousGoodsIndicator = Convert.ToString(drwItem.Item("Dangerous_Goods_Indicator"))
                    ' Convert.ToInt32 rounds a fractional value to the nearest integer, with
                    ' halves going to the even number. For example, 2.5 becomes 2 and 3.5
                    ' becomes 4.
                    .OuterPackQuantity = Convert.ToInt32(drwItem.Item("Outer_Pack_Quantity"))
                    .OuterPackUOM = Convert.ToString(drwItem.Item("Outer_Pack_UOM")).Trim
                    .InPackQuantity = Convert.ToInt32(drwItem.Item("In_Pack_Quantity"))
                    .InPackUOM = Convert.ToString(drwItem.Item("In_Pack_UOM")).Trim
                    .InnerPackQuantity = Convert.ToInt32(drwItem.Item("Inner_Pack_Quantity"))
                    .InnerPackUOM = Convert.ToString(drwItem.Item("Inner_Pack_UOM")).Trim
                    .InmostPackQuantity = Convert.ToInt32(drwItem.Item("Inmost_Pack_Quantity"))
                    .InmostPackUOM = Convert.ToString(drwItem.Item("Inmost_Pack_UOM")).Trim
                    .CurrentLotNumber = Convert.ToString(drwItem.Item("Current_Lot_Number")).Trim
                    .PreviousLotNumber = Convert.ToString(drwItem.Item("Previous_Lot_Number")).Trim
                    .Marking = Convert.ToString(drwItem.Item("Marking")).Trim
                    .InMAWBOUCROBLNumber = Convert.ToString(drwItem.Item("InMAWBOUCROBL_Number")).Trim
                    .OutMAWBOUCROBLNumber = Convert.ToString(drwItem.Item("OutMAWBOUCROBL_Number")).Trim
                    .InHAWBHUCRHBLNumber = Convert.ToString(drwItem.Item("InHAWBHUCRHBL_Number")).Trim
                    .OutHAWBHUCRHBLNumber = Convert.ToString(drwItem.Item("OutHAWBHUCRHBL_Number")).Trim
                    .ItemInvoiceNumber = Convert.ToString(drwItem.Item("Item_Invoice_Number")).Trim
                    .EngineCapacityValue = Convert.ToInt32(drwItem.Item("Engine_Capacity_Value"))
                    .EngineCapacityCode = Convert.ToString(drwItem.Item("Engine_Capacity_Code")).Trim
                    .VehicleType = Convert.ToString(drwItem.Item("Vehicle_Type")).Trim
                    .VehicleRegistrationNumber = Convert.ToString(drwItem.Item("Vehicle_Registration_Number")).Trim
                    ' A DBNull registration date throws here, because there is no MinDate
                    ' fallback as there is for the time stamps.
                    .OriginalRegistrationDate = Convert.ToDateTime(drwItem.Item("Original_Registration_Date"))
                    .PreferentialCode = Convert.ToString(drwItem.Item("Preferential_Code")).Trim
                    ' The tax percent is held as an integer, so a fractional rate is rounded:
                    ' 7.5 becomes 8 and 6.5 becomes 6.
                    .GoodsServicesTaxPercent = Convert.ToInt32(drwItem.Item("Goods_Services_Tax_Percent"))
                    .GoodsServicesTaxAmount = Convert.ToDouble(drwItem.Item("Goods_Services_Tax_Amount"))
                    .ExciseDutyRateValue = Convert.ToDouble(drwItem.Item("Excise_Duty_Rate_Value"))
                    .ExciseDutyRateUOM = Convert.ToString(drwItem.Item("Excise_Duty_Rate_UOM")).Trim
                    .ExciseDutyRateAmount = Convert.ToDouble(drwItem.Item("Excise_Duty_Rate_Amount"))
                    .CustomsDutyRateValue = Convert.ToDouble(drwItem.Item("Customs_Duty_Rate_Value"))
                    .CustomsDutyRateUOM = Convert.ToString(drwItem.Item("Customs_Duty_Rate_UOM")).Trim
                    .CustomsDutyRateAmount = Convert.ToDouble(drwItem.Item("Customs_Duty_Rate_Amount"))
                    .OtherTaxRateValue = Convert.ToDouble(drwItem.Item("Other_Tax_Rate_Value"))
                    .OtherTaxRateUOM = Convert.ToString(drwItem.Item("Other_Tax_Rate_UOM")).Trim
                    .OtherTaxAmount = Convert.ToDouble(drwItem.Item("Other_Tax_Amount"))
                    .GoodsServicesTaxRefundAmount = Convert.ToDouble(drwItem.Item("Goods_Services_Tax_Refund_Amount"))
                    .ExciseDutyRefundAmount = Convert.ToDouble(drwItem.Item("Excise_Duty_Refund_Amount"))
                    .CustomsDutyRefundAmount = Convert.ToDouble(drwItem.Item("Customs_Duty_Refund_Amount"))
                    .OtherTaxRefundAmount = Convert.ToDouble(drwItem.Item("Other_Tax_Refund_Amount"))

                    '-- Load Item Descriptions --
                    Dim objItemDescriptionDC As IItemDescription = New ItemDescriptionDC
                    ' Only descriptions that the data layer returns for the literal type
                    ' passed here are attached to this item.
                    Dim dstItemDescriptions As DataSet = objItemDescriptionDC.LoadRecords(strItemJobNumber, strItemCRNumber, strItemUserID, strItemSequence, "ITM")
                    objItemDescriptionDC = Nothing

                    Dim drwItemDescription As DataRow
                    For Each drwItemDescription In dstItemDescriptions.Tables.Item(0).Rows
                        '-- Create Item Description Record --
                        Dim strItemDescriptionJobNumber As String = Convert.ToString(drwItemDescription.Item("Job_Number")).Trim
                        Dim strItemDescriptionCRNumber As String = Convert.ToString(drwItemDescription.Item("CR_Number")).Trim
                        Dim strItemDescriptionUserID As String = Convert.ToString(drwItemDescription.Item("User_ID")).Trim
                        Dim strItemDescriptionSequence As String = (Convert.ToInt32(drwItemDescription.Item("Sequence_Number"))).ToString
                        Dim strItemDescriptionItemNumber As String = Convert.ToString(drwItemDescription.Item("Item_Number"))
                        Dim strItemDescriptionDescriptionSequence As String = Convert.ToString(drwItemDescription.Item("Sequence_Number")).ToString

                        ' The description key appends the item number and description sequence
                        ' to the item parts, with no separator between them.
                        Dim objItemDescription As ItemDescription = New ItemDescription(strItemDescriptionJobNumber & strItemDescriptionCRNumber & strItemDescriptionUserID & strItemDescriptionSequence & strItemDescriptionItemNumber & strItemDescriptionDescriptionSequence)
                        With objItemDescription
                            .Loading = True
                            .Key = Convert.ToString(drwItemDescription.Item("Job_Number")).Trim & Convert.ToString(drwItemDescription.Item("CR_Number")).Trim & Convert.ToString(drwItemDescription.Item("User_ID")).Trim & (Convert.ToInt32(drwItemDescription.Item("Sequence_Number"))).ToString
                            .JobNumber = Convert.ToString(drwItemDescription.Item("Job_Number")).Trim
                            .CRNumber = Convert.ToString(drwItemDescription.Item("CR_Number")).Trim
                            .UserID = Convert.ToString(drwItemDescription.Item("User_ID")).Trim
                            .ItemNumber = Convert.ToInt32(drwItemDescription.Item("Item_Number"))
                            .DescriptionType = Convert.ToString(drwItemDescription.Item("Description_Type")).Trim
                            .SequenceNumber = Convert.ToInt32(drwItemDescription.Item("Sequence_Number"))
                            .Description1 = Convert.ToString(drwItemDescription.Item("Description_1")).Trim
                            .Description2 = Convert.ToString(drwItemDescription.Item("Description_2")).Trim
                            .Description3 = Convert.ToString(drwItemDescription.Item("Description_3")).Trim
                            .Description4 = Convert.ToString(drwItemDescription.Item("Description_4")).Trim
                            .Description5 = Convert.ToString(drwItemDescription.Item("Description_5")).Trim
                            .Description6 = Convert.ToString(drwItemDescription.Item("Description_6")).Trim
                            .Description7 = Convert.ToString(drwItemDescription.Item("Description_7")).Trim
                            .Description8 = Convert.ToString(drwItemDescription.Item("Description_8")).Trim
                            .Description9 = Convert.ToString(drwItemDescription.Item("Description_9")).Trim
                            .Description10 = Convert.ToString(drwItemDescription.Item("Description_10")).Trim
                            .Description11 = Convert.ToString(drwItemDescription.Item("Description_11")).Trim
                            If IsDBNull(drwItemDescription.Item("Complete_Indicator")) Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(drwItemDescription.Item("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(drwItemDescription.Item("Task_ID")).Trim
                            If IsDBNull(drwItemDescription.Item("Time_Stamp")) Then
                                ' A DBNull time stamp becomes CalnoRixConstant.MinDate instead
                                ' of throwing in Convert.ToDateTime.
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(drwItemDescription.Item("Time_Stamp"))
                            End If
                            .Loading = False
                        End With
                        ' Every description row overwrites ItemGDSDescriptions, so the item
                        ' ends up with the text of the last row returned. Description1 to
                        ' Description5 are joined with no separator, so "ABC" and "DEF" give
                        ' "ABCDEF", and Description6 to Description11 are left out.
                        objItem.ItemGDSDescriptions = objItemDescription.Description1 & objItemDescription.Description2 & objItemDescription.Description3 & objItemDescription.Description4 & objItemDescription.Description5
                        objItem.ItemDescriptions.Add(objItemDescription)
                        objItemDescription = Nothing
                    Next drwItemDescription
                    drwItemDescription = Nothing
                    dstItemDescriptions = Nothing

                    '-- Load Item Marks And Numbers --
                    Dim objItemMarksAndNumbersDC As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                    Dim dstItemMarksAndNumbers As DataSet = objItemMarksAndNumbersDC.LoadRecords(strItemJobNumber, strItemCRNumber, strItemUserID, strItemSequence)
                    objItemMarksAndNumbersDC = Nothing

                    Dim drwItemMarksAndNumbers As DataRow
                    For Each drwItemMarksAndNumbers In dstItemMarksAndNumbers.Tables.Item(0).Rows
                        '-- Create Item Marks And Numbers Record --
                        Dim strItemMarksAndNumbersJobNumber As String = Convert.ToString(drwItemMarksAndNumbers.Item("Job_Number")).Trim
                        Dim strItemMarksAndNumbersCRNumber As String = Convert.ToString(drwItemMarksAndNumbers.Item("CR_Number")).Trim
                        Dim strItemMarksAndNumbersUserID As String = Convert.ToString(drwItemMarksAndNumbers.Item("User_ID")).Trim
                        Dim strItemMarksAndNumbersItemNumber As String = Convert.ToString(drwItemMarksAndNumbers.Item("Item_Number"))
                        Dim strItemMarksAndNumbersSequence As String = Convert.ToString(drwItemMarksAndNumbers.Item("Sequence_Number")).ToString

                        ' The marks key joins job, CR, user, item number and sequence with no
                        ' separator. For example, "J1", "C2", "U3", 4 and 1 give "J1C2U341".
                        Dim objItemMarksAndNumbers As ItemMarksAndNumbers = New ItemMarksAndNumbers(strItemMarksAndNumbersJobNumber & strItemMarksAndNumbersCRNumber & strItemMarksAndNumbersUserID & strItemMarksAndNumbersItemNumber & strItemMarksAndNumbersSequence)
                        With objItemMarksAndNumbers
                            .Loading = True
                            .Key = Convert.ToString(drwItemMarksAndNumbers.Item("Job_Number")).Trim & Convert.ToString(drwItemMarksAndNumbers.Item("CR_Number")).Trim & Convert.ToString(drwItemMarksAndNumbers.Item("User_ID")).Trim & (Convert.ToInt32(drwItemMarksAndNumbers.Item("Item_Number"))).ToString & (Convert.ToInt32(drwItemMarksAndNumbers.Item("Sequence_Number"))).ToString
                            .JobNumber = Convert.ToString(drwItemMarksAndNumbers.Item("Job_Number")).Trim
                            .CRNumber = Convert.ToString(drwItemMarksAndNumbers.Item("CR_Number")).Trim
                            .UserID = Convert.ToString(drwItemMarksAndNumbers.Item("User_ID")).Trim
                            .ItemNumber = Convert.ToInt32(drwItemMarksAndNumbers.Item("Item_Number"))
                            .SequenceNumber = Convert.ToInt32(drwItemMarksAndNumbers.Item("Sequence_Number"))
                            .MarksAndNumbers = Convert.ToString(drwItemMarksAndNumbers.Item("Marks_And_Numbers")).Trim
                            If IsDBNull(drwItemMarksAndNumbers.Item("Complete_Indicator")) Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(drwItemMarksAndNumbers.Item("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(drwItemMarksAndNumbers.Item("Task_ID")).Trim
                            If IsDBNull(drwItemMarksAndNumbers.Item("Time_Stamp")) Then
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(drwItemMarksAndNumbers.Item("Time_Stamp"))
                            End If
                            .Loading = False
                        End With
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next drwItemMarksAndNumbers
                    drwItemMarksAndNumbers = Nothing
                    dstItemMarksAndNumbers = Nothing

                    '-- Load Item CASC Products --
                    Dim objItemCASCProductsDC As IItemCASCProduct = New ItemCASCProductDC
                    Dim dstItemCASCProducts As DataSet = objItemCASCProductsDC.LoadRecords(strItemJobNumber, strItemCRNumber, strItemUserID, strItemSequence)
                    objItemCASCProductsDC = Nothing

                    Dim drwItemCASCProduct As DataRow
                    ' Each CASC product is filled and gets its own additionals before it is
                    ' added to the item. Its Loading flag is cleared only after its
                    ' additionals are in place.
                    For Each drwItemCASCProduct In dstItemCASCProducts.Tables.Item(0).Rows
                        '-- Create Item CASC Products Record --
                        Dim strItemCASCProductsJobNumber As String = Convert.ToString(drwItemCASCProduct.Item("Job_Number")).Trim
                        Dim strItemCASCProductsCRNumber As String = Convert.ToString(drwItemCASCProduct.Item("CR_Number")).Trim
                        Dim strItemCASCProductsUserID As String = Convert.ToString(drwItemCASCProduct.Item("User_ID")).Trim
                        Dim strItemCASCProductsSequence As String = (Convert.ToInt32(drwItemCASCProduct.Item("Sequence_Number"))).ToString
                        Dim strItemCASCProductsItemNumber As String = Convert.ToString(drwItemCASCProduct.Item("Item_Number"))
                        Dim strItemCASCProductsProductSequence As String = Convert.ToString(drwItemCASCProduct.Item("Sequence_Number")).ToString

                        Dim objItemCASCProducts As ItemCASCProduct = New ItemCASCProduct(strItemCASCProductsJobNumber & strItemCASCProductsCRNumber & strItemCASCProductsUserID & strItemCASCProductsSequence & strItemCASCProductsItemNumber & strItemCASCProductsProductSequence)
                        With objItemCASCProducts
                            .Loading = True
                            .Key = Convert.ToString(drwItemCASCProduct.Item("Job_Number")).Trim & Convert.ToString(drwItemCASCProduct.Item("CR_Number")).Trim & Convert.ToString(drwItemCASCProduct.Item("User_ID")).Trim & (Convert.ToInt32(drwItemCASCProduct.Item("Sequence_Number"))).ToString
                            .JobNumber = Convert.ToString(drwItemCASCProduct.Item("Job_Number")).Trim
                            .CRNumber = Convert.ToString(drwItemCASCProduct.Item("CR_Number")).Trim
                            .UserID = Convert.ToString(drwItemCASCProduct.Item("User_ID")).Trim
                            .ItemNumber = Convert.ToInt32(drwItemCASCProduct.Item("Item_Number"))
                            .SequenceNumber = Convert.ToInt32(drwItemCASCProduct.Item("Sequence_Number"))
                            .CASCProductCode = Convert.ToString(drwItemCASCProduct.Item("CASC_Product_Code")).Trim
                            .CASCProductQuantity = Convert.ToDouble(drwItemCASCProduct.Item("CASC_Product_Quantity"))
                            .CASCProductUOM = Convert.ToString(drwItemCASCProduct.Item("CASC_Product_UOM")).Trim
                            If IsDBNull(drwItemCASCProduct.Item("Complete_Indicator")) Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(drwItemCASCProduct.Item("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(drwItemCASCProduct.Item("Task_ID")).Trim
                            If IsDBNull(drwItemCASCProduct.Item("Time_Stamp")) Then
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(drwItemCASCProduct.Item("Time_Stamp"))
                            End If

                            '-- Load Item CASC Product Additionals --
                            Dim objItemCASCProductAdditionalsDC As IItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                            Dim dstItemCASCProductAdditionals As DataSet = objItemCASCProductAdditionalsDC.LoadRecords(strItemJobNumber, strItemCRNumber, strItemUserID, strItemSequence, objItemCASCProducts.SequenceNumber, objItemCASCProducts.CASCProductCode)
                            objItemCASCProductAdditionalsDC = Nothing

                            ' Additionals belong to the CASC product being built, not to the
                            ' item, and are added to that product's own list.
                            For Each drwItemCASCProductAdditional As DataRow In dstItemCASCProductAdditionals.Tables.Item(0).Rows
                                '-- Create Item CASC Products Additional Record --
                                Dim strItemCASCProductAdditionalJobNumber As String = Convert.ToString(drwItemCASCProductAdditional.Item("Job_Number")).Trim
                                Dim strItemCASCProductAdditionalCRNumber As String = Convert.ToString(drwItemCASCProductAdditional.Item("CR_Number")).Trim
                                Dim strItemCASCProductAdditionalUserID As String = Convert.ToString(drwItemCASCProductAdditional.Item("User_ID")).Trim
                                Dim strItemCASCProductAdditionalItemNumber As String = (Convert.ToInt32(drwItemCASCProductAdditional.Item("Item_Number"))).ToString
                                Dim strItemCASCProductAdditionalSequence As String = Convert.ToString(drwItemCASCProductAdditional.Item("Sequence_Number"))
                                Dim strItemCASCProductAdditionalCASCProductCode As String = Convert.ToString(drwItemCASCProductAdditional.Item("CASC_Product_Code"))
                                Dim strItemCASCProductAdditionalSequenceNumber As String = Convert.ToString(drwItemCASCProductAdditional.Item("Additional_Sequence_Number"))

                                ' The additional's key adds the CASC product code and
                                ' additional sequence to the joined parts, again with no
                                ' separator.
                                Dim objItemCASCProductAdditional As ItemCASCProductAdditional = New ItemCASCProductAdditional(strItemCASCProductAdditionalJobNumber & strItemCASCProductAdditionalCRNumber & strItemCASCProductAdditionalUserID & strItemCASCProductAdditionalItemNumber & strItemCASCProductAdditionalSequence & strItemCASCProductAdditionalCASCProductCode & strItemCASCProductAdditionalSequenceNumber)
                                With objItemCASCProductAdditional
                                    .Loading = True
                                    .Key = Convert.ToString(drwItemCASCProductAdditional.Item("Job_Number")).Trim & Convert.ToString(drwItemCASCProductAdditional.Item("CR_Number")).Trim & Convert.ToString(drwItemCASCProductAdditional.Item("User_ID")).Trim & (Convert.ToInt32(drwItemCASCProductAdditional.Item("Item_Number"))).ToString & (Convert.ToInt32(drwItemCASCProductAdditional.Item("Sequence_Number"))).ToString & Convert.ToString(drwItemCASCProductAdditional.Item("CASC_Product_Code")).Trim & Convert.ToString(drwItemCASCProductAdditional.Item("Additional_Sequence_Number"))
                                    .JobNumber = Convert.ToString(drwItemCASCProductAdditional.Item("Job_Number")).Trim
                                    .CRNumber = Convert.ToString(drwItemCASCProductAdditional.Item("CR_Number")).Trim
                                    .UserID = Convert.ToString(drwItemCASCProductAdditional.Item("User_ID")).Trim
                                    .ItemNumber = Convert.ToInt32(drwItemCASCProductAdditional.Item("Item_Number"))
                                    .SequenceNumber = Convert.ToInt32(drwItemCASCProductAdditional.Item("Sequence_Number"))
                                    .CASCProductCode = Convert.ToString(drwItemCASCProductAdditional.Item("CASC_Product_Code")).Trim
                                    .AdditionalSequenceNumber = Convert.ToInt32(drwItemCASCProductAdditional.Item("Additional_Sequence_Number"))
                                    .CASCCodeOne = Convert.ToString(drwItemCASCProductAdditional.Item("CASC_Code_One")).Trim
                                    .CASCCodeTwo = Convert.ToString(drwItemCASCProductAdditional.Item("CASC_Code_Two")).Trim
                                    .CASCCodeThree = Convert.ToString(drwItemCASCProductAdditional.Item("CASC_Code_Three")).Trim
                                    .EndUseDescription1 = Convert.ToString(drwItemCASCProductAdditional.Item("End_Use_Description_1")).Trim
                                    .EndUseDescription2 = Convert.ToString(drwItemCASCProductAdditional.Item("End_Use_Description_2")).Trim
                                    .EndUseDescription3 = Convert.ToString(drwItemCASCProductAdditional.Item("End_Use_Description_3")).Trim
                                    If IsDBNull(drwItemCASCProductAdditional.Item("Complete_Indicator")) Then
                                        .CompleteIndicator = False
                                    Else
                                        .CompleteIndicator = Convert.ToBoolean(drwItemCASCProductAdditional.Item("Complete_Indicator"))
                                    End If
                                    .TaskID = Convert.ToString(drwItemCASCProductAdditional.Item("Task_ID")).Trim
                                    If IsDBNull(drwItemCASCProductAdditional.Item("Time_Stamp")) Then
                                        .TimeStamp = CalnoRixConstant.MinDate
                                    Else
                                        .TimeStamp = Convert.ToDateTime(drwItemCASCProductAdditional.Item("Time_Stamp"))
                                    End If
                                    .Loading = False
                                End With
                                objItemCASCProducts.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                objItemCASCProductAdditional = Nothing
                            Next drwItemCASCProductAdditional
                            .Loading = False
                        End With
                        objItem.ItemCASCProducts.Add(objItemCASCProducts)
                        objItemCASCProducts = Nothing
                    Next drwItemCASCProduct
                    drwItemCASCProduct = Nothing
                    dstItemCASCProducts = Nothing

                    '-- Load Item Certificate --
                    Dim objItemCertificateDC As IItemCertificate = New ItemCertificateDC
                    ' One certificate structure comes back per item, and its fields are copied
                    ' one by one into the item's existing ItemCertificate. This relies on New
                    ' Item having created ItemCertificate.
                    Dim stcItemCertificate As structItemCertificate = objItemCertificateDC.Load(strItemJobNumber, strItemCRNumber, strItemUserID, strItemSequence)
                    objItemCertificateDC = Nothing

                    objItem.ItemCertificate.JobNumber = stcItemCertificate.JobNumber
                    objItem.ItemCertificate.CRNumber = stcItemCertificate.CRNumber
                    objItem.ItemCertificate.UserID = stcItemCertificate.UserID
                    objItem.ItemCertificate.ItemNumber = stcItemCertificate.ItemNumber
                    objItem.ItemCertificate.ItemCertificateQuantity = stcItemCertificate.ItemCertificateQuantity
                    objItem.ItemCertificate.ItemCertificateUOM = stcItemCertificate.ItemCertificateUOM
                    objItem.ItemCertificate.ItemValue = stcItemCertificate.ItemValue
                    objItem.ItemCertificate.CIFFOBAmount = stcItemCertificate.CIFFOBAmount
                    objItem.ItemCertificate.ManufacturingCostDate = stcItemCertificate.ManufacturingCostDate
                    objItem.ItemCertificate.TextileCategoryCode = stcItemCertificate.TextileCategoryCode
                    objItem.ItemCertificate.TextileQuotaQuantity = stcItemCertificate.TextileQuotaQuantity
                    objItem.ItemCertificate.TextileQuotaUOM = stcItemCertificate.TextileQuotaUOM
                    objItem.ItemCertificate.ItemInvoiceNumber = stcItemCertificate.ItemInvoiceNumber
                    objItem.ItemCertificate.ItemInvoiceDate = stcItemCertificate.ItemInvoiceDate
                    objItem.ItemCertificate.OriginCriterion1 = stcItemCertificate.OriginCriterion1
                    objItem.ItemCertificate.OriginCriterion2 = stcItemCertificate.OriginCriterion2
                    objItem.ItemCertificate.OriginCriterion3 = stcItemCertificate.OriginCriterion3
                    objItem.ItemCertificate.CertificateHSCode = stcItemCertificate.CertificateHSCode
                    objItem.ItemCertificate.ContentPercent = stcItemCertificate.ContentPercent
                    objItem.ItemCertificate.CompleteIndicator = stcItemCertificate.CompleteIndicator
                    objItem.ItemCertificate.TaskID = stcItemCertificate.TaskID
                    objItem.ItemCertificate.TimeStamp = stcItemCertificate.TimeStamp

                    '-- Complete --
                    If IsDBNull(drwItem.Item("Complete_Indicator")) Then
                        ' A DBNull complete flag counts as not complete.
                        objItem.CompleteIndicator = False
                    Else
                        objItem.CompleteIndicator = Convert.ToBoolean(drwItem.Item("Complete_Indicator"))
                    End If
                    '-- Task ID --
                    objItem.TaskID = Convert.ToString(drwItem.Item("Task_ID")).Trim

                    '-- Time Stamp --
                    If IsDBNull(drwItem.Item("Time_Stamp")) Then
                        objItem.TimeStamp = CalnoRixConstant.MinDate
                    Else
                        objItem.TimeStamp = Convert.ToDateTime(drwItem.Item("Time_Stamp"))
                    End If

                    '-- Item Certificate CDS Indicator --
                    If IsDBNull(drwItem.Item("Item_CertficateCDS_Indicator")) Then
                        ' A DBNull CDS indicator counts as False.
                        objItem.ItemCertficateCDSIndicator = False
                    Else
                        objItem.ItemCertficateCDSIndicator = Convert.ToBoolean(drwItem.Item("Item_CertficateCDS_Indicator"))
                    End If

                    ' This clears Loading only after descriptions, marks, CASC products,
                    ' certificate, complete flag, task ID, time stamp and CDS indicator are
                    ' all in place. Any new field must be set above this line to be set while
                    ' loading.
                    .Loading = False
                End With
                '-- Add Item To List --
                Me.Add(objItem)

            Next drwItem
            ' Only the first table of the data set is read. Any other tables it carries are
            ' ignored.
            dstItems = Nothing

        Catch ex As Exception
            ' The exception goes back to the caller, and no partial item is added for the row
            ' that failed.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Clears the list and then reloads it for the given job, CR number and user. If Load
    ''' throws partway, the list keeps the items added before the failure. Clear raises a single
    ''' Reset to bound controls, and each Add then raises ItemAdded.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        MyBase.Clear()
        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Returning True lets BindingList.Find reach FindCore. Without it, Find throws
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property  ' SupportsSearchingCore()

    ''' <summary>
    ''' Backs BindingList.Find. The prop argument is ignored, and the match is always made on
    ''' the joined key, compared in lower case. A linear scan returns the first matching index,
    ''' or -1 when none matches or the list is empty. A key of Nothing throws on ToLower.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer
        Try
            ' Items are compared in list order, so after a sort the index returned follows the
            ' current order.
            For intIndex = 0 To Me.Count - 1
                ' The comparison uses ToLower under the current culture, so "j1c2u37" finds an
                ' item keyed "J1C2U37". The stored fields were already trimmed by Load, so
                ' padding in the key does not match.
                If Me.Items(intIndex).JobNumber.ToLower & Me.Items(intIndex).CRNumber.ToLower & Me.Items(intIndex).UserID.ToLower & Me.Items(intIndex).SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    Return intIndex
                End If
            Next intIndex
            Return -1
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Never returns Nothing. When no item matches, the caller gets a fresh Item with the
    ''' defaults of New Item. Any field not listed below also keeps the value a new Item gives
    ''' it.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Item

        Dim objItem As Item = New Item

        Try
            ' The first match wins, and Exit For stops the scan. Items with the same joined
            ' key after it are never returned.
            For Each item As Item In Me
                If item.JobNumber.ToLower & item.CRNumber.ToLower & item.UserID.ToLower & item.SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    ' JobNumber, CRNumber and UserID are trimmed again here. The other text
                    ' fields are copied exactly as they stand on the listed item.
                    objItem.JobNumber = item.JobNumber.Trim
                    objItem.CRNumber = item.CRNumber.Trim
                    objItem.UserID = item.UserID.Trim
                    objItem.SequenceNumber = item.SequenceNumber
                    objItem.HSCode = item.HSCode
                    objItem.ShortCode = item.ShortCode
                    objItem.HSType = item.HSType
                    objItem.DutyRateType = item.DutyRateType
                    objItem.DutiableIndicator = item.DutiableIndicator
                    objItem.ControlledIndicator = item.ControlledIndicator
                    objItem.ItemQuantity = item.ItemQuantity
                    objItem.ItemUOM = item.ItemUOM
                    objItem.TotalDutiableQuantity = item.TotalDutiableQuantity
                    objItem.TotalDutiableUOM = item.TotalDutiableUOM
                    objItem.DutiableQuantity = item.DutiableQuantity
                    objItem.DutiableUOM = item.DutiableUOM
                    objItem.AlcoholPercentQuantity = item.AlcoholPercentQuantity
                    objItem.AlcoholPercentUOM = item.AlcoholPercentUOM
                    objItem.CountryOrigin = item.CountryOrigin
                    objItem.CIFFOBAmount = item.CIFFOBAmount
                    objItem.LastSellingPriceAmount = item.LastSellingPriceAmount
                    objItem.UnitPriceAmount = item.UnitPriceAmount
                    objItem.UnitPriceCurrencyCode = item.UnitPriceCurrencyCode
                    objItem.UnitPriceExchangeRate = item.UnitPriceExchangeRate
                    objItem.OptionalItemChargeAmount = item.OptionalItemChargeAmount
                    objItem.OptionalItemChargeCurrencyCode = item.OptionalItemChargeCurrencyCode
                    objItem.OptionalItemChargeExchangeRate = item.OptionalItemChargeExchangeRate
                    objItem.BrandName = item.BrandName
                    objItem.ModelDescription = item.ModelDescription
                    objItem.DangerousGoodsIndicator = item.DangerousGoodsIndicator
                    objItem.OuterPackQuantity = item.OuterPackQuantity
                    objItem.OuterPackUOM = item.OuterPackUOM
                    objItem.InPackQuantity = item.InPackQuantity
                    objItem.InPackUOM = item.InPackUOM
                    objItem.InnerPackQuantity = item.InnerPackQuantity
                    objItem.InnerPackUOM = item.InnerPackUOM
                    objItem.InmostPackQuantity = item.InmostPackQuantity
                    objItem.InmostPackUOM = item.InmostPackUOM
                    objItem.CurrentLotNumber = item.CurrentLotNumber
                    objItem.PreviousLotNumber = item.PreviousLotNumber
                    objItem.Marking = item.Marking
                    '-- SLI Document Nos. --
                    objItem.InMAWBOUCROBLNumber = item.InMAWBOUCROBLNumber
                    objItem.OutMAWBOUCROBLNumber = item.OutMAWBOUCROBLNumber
                    objItem.InHAWBHUCRHBLNumber = item.InHAWBHUCRHBLNumber
                    objItem.OutHAWBHUCRHBLNumber = item.OutHAWBHUCRHBLNumber
                    objItem.ItemInvoiceNumber = item.ItemInvoiceNumber
                    '-- VSV --
                    objItem.EngineCapacityValue = item.EngineCapacityValue
                    objItem.EngineCapacityCode = item.EngineCapacityCode
                    objItem.VehicleType = item.VehicleType
                    objItem.VehicleRegistrationNumber = item.VehicleRegistrationNumber
                    objItem.OriginalRegistrationDate = item.OriginalRegistrationDate
                    '-- Tax Item --
                    objItem.PreferentialCode = item.PreferentialCode
                    '-- GST --
                    objItem.GoodsServicesTaxPercent = item.GoodsServicesTaxPercent
                    objItem.GoodsServicesTaxAmount = item.GoodsServicesTaxAmount
                    '-- Excise Duty --
                    objItem.ExciseDutyRateValue = item.ExciseDutyRateValue
                    objItem.ExciseDutyRateUOM = item.ExciseDutyRateUOM
                    objItem.ExciseDutyRateAmount = item.ExciseDutyRateAmount
                    '-- Customs Duty --
                    objItem.CustomsDutyRateValue = item.CustomsDutyRateValue
                    objItem.CustomsDutyRateUOM = item.CustomsDutyRateUOM
                    objItem.CustomsDutyRateAmount = item.CustomsDutyRateAmount
                    '-- Other Tax --
                    objItem.OtherTaxRateValue = item.OtherTaxRateValue
                    objItem.OtherTaxRateUOM = item.OtherTaxRateUOM
                    objItem.OtherTaxAmount = item.OtherTaxAmount
                    '-- Refund --
                    objItem.GoodsServicesTaxRefundAmount = item.GoodsServicesTaxRefundAmount
                    objItem.ExciseDutyRefundAmount = item.ExciseDutyRefundAmount
                    objItem.CustomsDutyRefundAmount = item.CustomsDutyRefundAmount
                    objItem.OtherTaxRefundAmount = item.OtherTaxRefundAmount
                    ' The description, marks, CASC product and certificate members are
                    ' assigned from the matching item, not rebuilt. Whatever those members
                    ' hold is reached through both the result and the listed item.
                    objItem.ItemDescriptions = item.ItemDescriptions
                    objItem.ItemMarksAndNumbers = item.ItemMarksAndNumbers
                    objItem.ItemCASCProducts = item.ItemCASCProducts
                    objItem.ItemCertificate = item.ItemCertificate
                    objItem.CompleteIndicator = item.CompleteIndicator
                    objItem.TaskID = item.TaskID
                    objItem.TimeStamp = item.TimeStamp
                    Exit For
                End If
            Next

            ' When there is no match, this is the blank Item created at the top, not Nothing.
            Return objItem

        Catch ex As System.Exception
            Throw ex
        End Try

    End Function

End Class
