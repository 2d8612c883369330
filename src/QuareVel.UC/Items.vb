' Reads the items of one declaration, keyed by job number, CR number and user ID, from the DC data
' classes. Each row becomes an Item, and that item's descriptions, marks and numbers, CASC
' products with their additionals, and certificate are filled before it joins the list. Control
' runs from the constructor or Refresh into the private Load. Load makes one item query, then for
' every item row one query per child kind, plus one more for each CASC product. The list is the
' only shared state. The Is and Total methods read it, GetItem returns detached copies, and
' AllocatedInvoiceAmount changes CIFFOBAmount in place, so a later TotalCIFFOB sees the changed
' amounts.
Imports System.ComponentModel

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports QuareVel.DC
Imports CalnoRix.Utilities

#Region "List of Items class"
''' <summary>
''' A list of the items on one declaration, with any-match checks and totals across them. The Is
''' methods skip Nothing entries, and an empty list gives False for each of them.
''' </summary>
Public Class Items
    Inherits System.Collections.Generic.List(Of Item)

    ''' <summary>
    ''' Leaves the list empty with no database access. Such a list is filled through Refresh, which
    ''' is the only public route into Load, or by the caller adding items directly.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' With blnLoad False the list starts empty and the three arguments are ignored.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        ' The flag defaults to True, so a call with only the three keys loads at once. Any
        ' exception from Load leaves the constructor, so the caller never receives a half-built
        ' list from it.
        If blnLoad Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    ''' <summary>
    ''' Appends to the current contents and never clears them; Refresh does the clearing. If any
    ''' conversion throws, the items added for earlier rows stay in the list, and the row that
    ''' failed is never added.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' The Catch rethrows the same exception object, so a data-layer error or a column
        ' conversion error reaches the caller with its original type.
        Try
            ' Only the interface type is used from here on. LoadRecords is given the three keys
            ' exactly as the caller passed them, with no trimming on this side.
            Dim I As Interfaces.IItem = New DC.ItemDC
            Dim ItemDS As DataSet = I.LoadRecords(strJobNumber, strCRNumber, strUserID)
            ' Clearing the interface variable only drops this reference. The dataset returned by
            ' the call is held separately in ItemDS and is still read below.
            I = Nothing

            ' Only the first table is read. A result with no rows adds nothing and raises no
            ' error.
            For Each ItemRow As DataRow In ItemDS.Tables(0).Rows
                ' Convert.ToString turns a DBNull key column into an empty string rather than
                ' throwing, and Trim removes surrounding spaces. These trimmed locals, not the raw
                ' row values, are what every child query below receives.
                Dim ItemJobNumber As String = Convert.ToString(ItemRow("Job_Number")).Trim
                Dim ItemCRNumber As String = Convert.ToString(ItemRow("CR_Number")).Trim
                Dim ItemUserID As String = Convert.ToString(ItemRow("User_ID")).Trim
                ' The round trip through Int32 gives a plain integer string, for example 4
                ' gives "4". CInt turns it back for each child lookup below.
                Dim ItemSequenceNumber As String = Convert.ToInt32(ItemRow("Sequence_Number")).ToString.Trim

                ' The key parts are joined with no separator. For example, job "J1", CR "C2",
                ' user "U3" and sequence 4 give "J1C2U34". GetItem and FindCore rebuild the
                ' same concatenation to match.
                Dim anItem As New Item(ItemJobNumber & ItemCRNumber & ItemUserID & ItemSequenceNumber)

                ' Everything up to the matching End With sets fields on anItem. The nested With
                ' blocks for children switch the target temporarily and return to anItem when they
                ' close.
                With anItem
                    ' Every property set and child add for the item happens between this line
                    ' and Loading = False at the end of the With block. New assignments belong
                    ' inside that bracket.
                    .Loading = True
                    ' Key is built from the same trimmed parts and Int32 text as the constructor
                    ' argument, so both hold the same text, for example "J1C2U34" for job "J1", CR
                    ' "C2", user "U3" and sequence 4.
                    .Key = Convert.ToString(ItemRow("Job_Number")).Trim & Convert.ToString(ItemRow("CR_Number")).Trim & Convert.ToString(ItemRow("User_ID")).Trim & Convert.ToInt32(ItemRow("Sequence_Number")).ToString

                    ' The key parts are stored trimmed. GetItem and FindCore compare against these
                    ' stored values, so a lookup key must be built from trimmed text.
                    .JobNumber = Convert.ToString(ItemRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(ItemRow("CR_Number")).Trim
                    .UserID = Convert.ToString(ItemRow("User_ID")).Trim
                    ' Unlike the string form used for the key, this is kept as an Int32.
                    ' AllocatedInvoiceAmount compares it directly with the integer it is given.
                    .SequenceNumber = Convert.ToInt32(ItemRow("Sequence_Number"))

                    .HSCode = Convert.ToString(ItemRow("HS_Code")).Trim
                    .ShortCode = Convert.ToString(ItemRow("Short_Code")).Trim
                    .HSType = Convert.ToString(ItemRow("HS_Type")).Trim
                    .DutyRateType = Convert.ToString(ItemRow("Duty_Rate_Type")).Trim
                    ' Nullable flag columns fall back to CalnoRixConstant.False. Only a non-null
                    ' value goes through Convert.ToBoolean, so an empty indicator never raises a
                    ' cast error.
                    If IsDBNull(ItemRow("Dutiable_Indicator")) Then
                        .DutiableIndicator = CalnoRixConstant.False
                    Else
                        .DutiableIndicator = Convert.ToBoolean(ItemRow("Dutiable_Indicator"))
                    End If
                    If IsDBNull(ItemRow("Controlled_Indicator")) Then
                        .ControlledIndicator = CalnoRixConstant.False
                    Else
                        .ControlledIndicator = Convert.ToBoolean(ItemRow("Controlled_Indicator"))
                    End If
                    .ItemQuantity = Convert.ToDouble(ItemRow("Item_Quantity"))
                    .ItemUOM = Convert.ToString(ItemRow("Item_UOM")).Trim
                    .TotalDutiableQuantity = Convert.ToDouble(ItemRow("Total_Dutiable_Quantity"))
                    .TotalDutiableUOM = Convert.ToString(ItemRow("Total_Dutiable_UOM")).Trim
                    .DutiableQuantity = Convert.ToDouble(ItemRow("Dutiable_Quantity"))
                    .DutiableUOM = Convert.ToString(ItemRow("Dutiable_UOM")).Trim
                    .AlcoholPercentQuantity = Convert.ToDouble(ItemRow("Alcohol_Percent_Quantity"))
                    .AlcoholPercentUOM = Convert.ToString(ItemRow("Alcohol_Percent_UOM")).Trim
                    .CountryOrigin = Convert.ToString(ItemRow("Country_Origin")).Trim
                    .CIFFOBAmount = Convert.ToDouble(ItemRow("CIF_FOB_Amount"))
                    .LastSellingPriceAmount = Convert.ToDouble(ItemRow("Last_Selling_Price_Amount"))
                    .UnitPriceAmount = Convert.ToDouble(ItemRow("Unit_Price_Amount"))
                    .UnitPriceCurrencyCode = Convert.ToString(ItemRow("Unit_Price_Currency_Code")).Trim
                    .UnitPriceExchangeRate = Convert.ToDouble(ItemRow("Unit_Price_Exchange_Rate"))
                    .OptionalItemChargeAmount = Convert.ToDouble(ItemRow("Optional_Item_Charge_Amount"))
                    .OptionalItemChargeCurrencyCode = Convert.ToString(ItemRow("Optional_Item_Charge_Currency_Code")).Trim
                    .OptionalItemChargeExchangeRate = Convert.ToDouble(ItemRow("Optional_Item_Charge_Exchange_Rate"))
                    .BrandName = Convert.ToString(ItemRow("Brand_Name")).Trim
                    .ModelDescription = Convert.ToString(ItemRow("Model_Description")).Trim
                    ' This value is not trimmed, unlike the strings around it. IsDangerousGoods
                    ' depends on that stored form.
                    .DangerousGoodsIndicator = Convert.ToString(ItemRow("Dangerous_Goods_Indicator"))
                    ' The pack quantities are Int32. If the column holds a fractional number,
                    ' Convert.ToInt32 rounds half to even, so 2.5 gives 2 and 3.5 gives 4.
                    .OuterPackQuantity = Convert.ToInt32(ItemRow("Outer_Pack_Quantity"))
                    .OuterPackUOM = Convert.ToString(ItemRow("Outer_Pack_UOM")).Trim
                    .InPackQuantity = Convert.ToInt32(ItemRow("In_Pack_Quantity"))
                    .InPackUOM = Convert.ToString(ItemRow("In_Pack_UOM")).Trim
                    .InnerPackQuantity = Convert.ToInt32(ItemRow("Inner_Pack_Quantity"))
                    .InnerPackUOM = Convert.ToString(ItemRow("Inner_Pack_UOM")).Trim
                    .InmostPackQuantity = Convert.ToInt32(ItemRow("Inmost_Pack_Quantity"))
                    .InmostPackUOM = Convert.ToString(ItemRow("Inmost_Pack_UOM")).Trim
                    .CurrentLotNumber = Convert.ToString(ItemRow("Current_Lot_Number")).Trim
                    .PreviousLotNumber = Convert.ToString(ItemRow("Previous_Lot_Number")).Trim
                    .Marking = Convert.ToString(ItemRow("Marking")).Trim
                    ' The four MAWB and HAWB style reference numbers are trimmed here.
                    ' IsHAWBHUCRHBL later tests only the two HAWB ones for non-blank text.
                    .InMAWBOUCROBLNumber = Convert.ToString(ItemRow("InMAWBOUCROBL_Number")).Trim
                    .OutMAWBOUCROBLNumber = Convert.ToString(ItemRow("OutMAWBOUCROBL_Number")).Trim
                    .InHAWBHUCRHBLNumber = Convert.ToString(ItemRow("InHAWBHUCRHBL_Number")).Trim
                    .OutHAWBHUCRHBLNumber = Convert.ToString(ItemRow("OutHAWBHUCRHBL_Number")).Trim
                    ' Stored trimmed. AllocatedInvoiceAmount matches this value with plain
                    ' equality against the caller's invoice number.
                    .ItemInvoiceNumber = Convert.ToString(ItemRow("Item_Invoice_Number")).Trim
                    ' Stored as Int32, so the same half-to-even rounding applies as for the pack
                    ' quantities.
                    .EngineCapacityValue = Convert.ToInt32(ItemRow("Engine_Capacity_Value"))
                    .EngineCapacityCode = Convert.ToString(ItemRow("Engine_Capacity_Code")).Trim
                    .VehicleType = Convert.ToString(ItemRow("Vehicle_Type")).Trim
                    .VehicleRegistrationNumber = Convert.ToString(ItemRow("Vehicle_Registration_Number")).Trim
                    ' CalnoRixConstant.MinDate stands for a missing date, in place of a null.
                    If IsDBNull(ItemRow("Original_Registration_Date")) Then
                        .OriginalRegistrationDate = CalnoRixConstant.MinDate
                    Else
                        ' A present date is taken as stored, with no time-zone or date-only
                        ' adjustment.
                        .OriginalRegistrationDate = Convert.ToDateTime(ItemRow("Original_Registration_Date"))
                    End If
                    ' Trimmed here, so IsWithPRF sees a code made only of spaces as blank.
                    .PreferentialCode = Convert.ToString(ItemRow("Preferential_Code")).Trim
                    ' The percentage is kept as an Int32 while the amount beside it is a Double. A
                    ' stored 7.5 becomes 8, because Convert.ToInt32 rounds half to even.
                    .GoodsServicesTaxPercent = Convert.ToInt32(ItemRow("Goods_Services_Tax_Percent"))
                    .GoodsServicesTaxAmount = Convert.ToDouble(ItemRow("Goods_Services_Tax_Amount"))
                    .ExciseDutyRateValue = Convert.ToDouble(ItemRow("Excise_Duty_Rate_Value"))
                    .ExciseDutyRateUOM = Convert.ToString(ItemRow("Excise_Duty_Rate_UOM")).Trim
                    ' TotalExciseDutyAmount sums this field, not ExciseDutyRateValue.
                    .ExciseDutyRateAmount = Convert.ToDouble(ItemRow("Excise_Duty_Rate_Amount"))
                    .CustomsDutyRateValue = Convert.ToDouble(ItemRow("Customs_Duty_Rate_Value"))
                    .CustomsDutyRateUOM = Convert.ToString(ItemRow("Customs_Duty_Rate_UOM")).Trim
                    ' TotalCustomsDutyAmount sums this field.
                    .CustomsDutyRateAmount = Convert.ToDouble(ItemRow("Customs_Duty_Rate_Amount"))
                    .OtherTaxRateValue = Convert.ToDouble(ItemRow("Other_Tax_Rate_Value"))
                    .OtherTaxRateUOM = Convert.ToString(ItemRow("Other_Tax_Rate_UOM")).Trim
                    .OtherTaxAmount = Convert.ToDouble(ItemRow("Other_Tax_Amount"))
                    ' The four refund amounts each feed their own Total method at the end of the
                    ' class.
                    .GoodsServicesTaxRefundAmount = Convert.ToDouble(ItemRow("Goods_Services_Tax_Refund_Amount"))
                    .ExciseDutyRefundAmount = Convert.ToDouble(ItemRow("Excise_Duty_Refund_Amount"))
                    .CustomsDutyRefundAmount = Convert.ToDouble(ItemRow("Customs_Duty_Refund_Amount"))
                    .OtherTaxRefundAmount = Convert.ToDouble(ItemRow("Other_Tax_Refund_Amount"))

                    ' The child queries take the trimmed job, CR and user locals and the item
                    ' sequence turned back into an integer, so they match the item's own key
                    ' parts, not the raw row text.
                    Dim II As Interfaces.IItemDescription = New DC.ItemDescriptionDC
                    ' Only descriptions of type "ITM" are loaded for the item.
                    Dim ItemDescriptionDS As DataSet = II.LoadRecords(ItemJobNumber, ItemCRNumber, ItemUserID, CInt(ItemSequenceNumber), "ITM")
                    II = Nothing

                    Dim ItemDescriptionRow As DataRow
                    ' A description dataset with no rows adds nothing. The item then keeps
                    ' whatever ItemGDSDescriptions and ItemDescriptions it was created with.
                    For Each ItemDescriptionRow In ItemDescriptionDS.Tables(0).Rows

                        ' The constructor text takes job, CR and user, the row's Sequence_Number
                        ' as Int32 text, then Item_Number and Sequence_Number again as raw text.
                        ' Item 4, sequence 1 gives "J1C2U3141", while Key below stops after the
                        ' first sequence and gives "J1C2U31".
                        Dim aneItemDescription As New ItemDescription(Convert.ToString(ItemDescriptionRow("Job_Number")).Trim & Convert.ToString(ItemDescriptionRow("CR_Number")).Trim & Convert.ToString(ItemDescriptionRow("User_ID")).Trim & Convert.ToInt32(ItemDescriptionRow("Sequence_Number")).ToString & Convert.ToString(ItemDescriptionRow("Item_Number")) & Convert.ToString(ItemDescriptionRow("Sequence_Number")).ToString)
                        With aneItemDescription
                            ' Loading stays True for the description until every field below is
                            ' set, matching the bracket used on the item.
                            .Loading = True
                            .Key = Convert.ToString(ItemDescriptionRow("Job_Number")).Trim & Convert.ToString(ItemDescriptionRow("CR_Number")).Trim & Convert.ToString(ItemDescriptionRow("User_ID")).Trim & Convert.ToInt32(ItemDescriptionRow("Sequence_Number")).ToString

                            .JobNumber = Convert.ToString(ItemDescriptionRow("Job_Number")).Trim
                            .CRNumber = Convert.ToString(ItemDescriptionRow("CR_Number")).Trim
                            .UserID = Convert.ToString(ItemDescriptionRow("User_ID")).Trim
                            ' ItemNumber comes from the description row, not from the item's
                            ' sequence local, although the query was filtered by that sequence.
                            .ItemNumber = Convert.ToInt32(ItemDescriptionRow("Item_Number"))
                            .DescriptionType = Convert.ToString(ItemDescriptionRow("Description_Type")).Trim
                            .SequenceNumber = Convert.ToInt32(ItemDescriptionRow("Sequence_Number"))
                            .Description1 = Convert.ToString(ItemDescriptionRow("Description_1")).Trim
                            .Description2 = Convert.ToString(ItemDescriptionRow("Description_2")).Trim
                            .Description3 = Convert.ToString(ItemDescriptionRow("Description_3")).Trim
                            .Description4 = Convert.ToString(ItemDescriptionRow("Description_4")).Trim
                            .Description5 = Convert.ToString(ItemDescriptionRow("Description_5")).Trim
                            .Description6 = Convert.ToString(ItemDescriptionRow("Description_6")).Trim
                            .Description7 = Convert.ToString(ItemDescriptionRow("Description_7")).Trim
                            .Description8 = Convert.ToString(ItemDescriptionRow("Description_8")).Trim
                            .Description9 = Convert.ToString(ItemDescriptionRow("Description_9")).Trim
                            .Description10 = Convert.ToString(ItemDescriptionRow("Description_10")).Trim
                            .Description11 = Convert.ToString(ItemDescriptionRow("Description_11")).Trim
                            ' The same null fallback as on the item applies to each child's
                            ' Complete_Indicator and Time_Stamp.
                            If IsDBNull(ItemDescriptionRow("Complete_Indicator")) Then
                                .CompleteIndicator = CalnoRixConstant.False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(ItemDescriptionRow("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(ItemDescriptionRow("Task_ID")).Trim
                            If IsDBNull(ItemDescriptionRow("Time_Stamp")) Then
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(ItemDescriptionRow("Time_Stamp"))
                            End If
                            ' The description is complete at this point and is then handed to the
                            ' item.
                            .Loading = False
                        End With

                        With anItem
                            ' This is overwritten for every description row. After the loop it
                            ' holds Description1 to Description5 of the last row only, and
                            ' Description6 to Description11 never go into it.
                            .ItemGDSDescriptions = aneItemDescription.Description1 & aneItemDescription.Description2 & aneItemDescription.Description3 & aneItemDescription.Description4 & aneItemDescription.Description5
                            ' This relies on Item exposing a ready ItemDescriptions collection.
                            ' Descriptions are appended in the order the dataset returns them.
                            .ItemDescriptions.Add(aneItemDescription)
                        End With

                        ' Only the local reference is cleared. The description object stays
                        ' reachable through the item's collection.
                        aneItemDescription = Nothing

                    Next
                    ' Both locals are cleared after the loop. The next child query starts from new
                    ' variables, so no description data carries over to it.
                    ItemDescriptionRow = Nothing
                    ItemDescriptionDS = Nothing

                    ' Unlike the description query, no type filter is passed, so every
                    ' marks-and-numbers row for the item sequence is loaded.
                    Dim IIi As Interfaces.IItemMarksAndNumbers = New DC.ItemMarksAndNumbersDC
                    Dim ItemMarksAndNumbersDS As DataSet = IIi.LoadRecords(ItemJobNumber, ItemCRNumber, ItemUserID, CInt(ItemSequenceNumber))
                    IIi = Nothing

                    Dim ItemMarksAndNumbersRow As DataRow
                    For Each ItemMarksAndNumbersRow In ItemMarksAndNumbersDS.Tables(0).Rows

                        ' Here the constructor text and Key use the same parts: job, CR, user,
                        ' Item_Number and Sequence_Number. Item 4, sequence 2 gives "J1C2U342".
                        ' Key converts the two numbers through Int32 first, and the constructor
                        ' text uses them raw.
                        Dim aneItemMarksAndNumbers As New ItemMarksAndNumbers(Convert.ToString(ItemMarksAndNumbersRow("Job_Number")).Trim & Convert.ToString(ItemMarksAndNumbersRow("CR_Number")).Trim & Convert.ToString(ItemMarksAndNumbersRow("User_ID")).Trim & Convert.ToString(ItemMarksAndNumbersRow("Item_Number")) & Convert.ToString(ItemMarksAndNumbersRow("Sequence_Number")).ToString)
                        With aneItemMarksAndNumbers
                            .Loading = True
                            .Key = Convert.ToString(ItemMarksAndNumbersRow("Job_Number")).Trim & Convert.ToString(ItemMarksAndNumbersRow("CR_Number")).Trim & Convert.ToString(ItemMarksAndNumbersRow("User_ID")).Trim & Convert.ToInt32(ItemMarksAndNumbersRow("Item_Number")).ToString & Convert.ToInt32(ItemMarksAndNumbersRow("Sequence_Number")).ToString

                            .JobNumber = Convert.ToString(ItemMarksAndNumbersRow("Job_Number")).Trim
                            .CRNumber = Convert.ToString(ItemMarksAndNumbersRow("CR_Number")).Trim
                            .UserID = Convert.ToString(ItemMarksAndNumbersRow("User_ID")).Trim
                            .ItemNumber = Convert.ToInt32(ItemMarksAndNumbersRow("Item_Number"))
                            .SequenceNumber = Convert.ToInt32(ItemMarksAndNumbersRow("Sequence_Number"))
                            ' Trimmed marks text. The item's own Marking field, set from the item
                            ' row, is separate and is not overwritten here.
                            .MarksAndNumbers = Convert.ToString(ItemMarksAndNumbersRow("Marks_And_Numbers")).Trim
                            If IsDBNull(ItemMarksAndNumbersRow("Complete_Indicator")) Then
                                .CompleteIndicator = CalnoRixConstant.False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(ItemMarksAndNumbersRow("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(ItemMarksAndNumbersRow("Task_ID")).Trim
                            If IsDBNull(ItemMarksAndNumbersRow("Time_Stamp")) Then
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(ItemMarksAndNumbersRow("Time_Stamp"))
                            End If
                            .Loading = False
                        End With

                        ' The mark is added after its Loading flag is cleared, the same order as
                        ' for descriptions.
                        anItem.ItemMarksAndNumbers.Add(aneItemMarksAndNumbers)

                        aneItemMarksAndNumbers = Nothing

                    Next
                    ItemMarksAndNumbersRow = Nothing
                    ItemMarksAndNumbersDS = Nothing

                    ' One CASC product query runs per item. Each product row returned then starts
                    ' its own additional query inside the loop below.
                    Dim IIc As Interfaces.IItemCASCProduct = New DC.ItemCASCProductDC
                    Dim ItemCASCProductDS As DataSet = IIc.LoadRecords(ItemJobNumber, ItemCRNumber, ItemUserID, CInt(ItemSequenceNumber))
                    IIc = Nothing

                    Dim ItemCASCProductRow As DataRow
                    For Each ItemCASCProductRow In ItemCASCProductDS.Tables(0).Rows

                        ' This is the same layout as the description constructor text.
                        ' Sequence_Number appears twice, and Key below again stops after the first
                        ' sequence.
                        Dim aneItemCASCProduct As New ItemCASCProduct(Convert.ToString(ItemCASCProductRow("Job_Number")).Trim & Convert.ToString(ItemCASCProductRow("CR_Number")).Trim & Convert.ToString(ItemCASCProductRow("User_ID")).Trim & Convert.ToInt32(ItemCASCProductRow("Sequence_Number")).ToString & Convert.ToString(ItemCASCProductRow("Item_Number")) & Convert.ToString(ItemCASCProductRow("Sequence_Number")).ToString)
                        With aneItemCASCProduct
                            .Loading = True
                            .Key = Convert.ToString(ItemCASCProductRow("Job_Number")).Trim & Convert.ToString(ItemCASCProductRow("CR_Number")).Trim & Convert.ToString(ItemCASCProductRow("User_ID")).Trim & Convert.ToInt32(ItemCASCProductRow("Sequence_Number")).ToString

                            .JobNumber = Convert.ToString(ItemCASCProductRow("Job_Number")).Trim
                            .CRNumber = Convert.ToString(ItemCASCProductRow("CR_Number")).Trim
                            .UserID = Convert.ToString(ItemCASCProductRow("User_ID")).Trim
                            .ItemNumber = Convert.ToInt32(ItemCASCProductRow("Item_Number"))
                            .SequenceNumber = Convert.ToInt32(ItemCASCProductRow("Sequence_Number"))
                            .CASCProductCode = Convert.ToString(ItemCASCProductRow("CASC_Product_Code")).Trim
                            ' Stored as a Double with no DBNull check. A null quantity throws and
                            ' ends Load for this item, and no later product or the item itself is
                            ' added.
                            .CASCProductQuantity = Convert.ToDouble(ItemCASCProductRow("CASC_Product_Quantity"))
                            .CASCProductUOM = Convert.ToString(ItemCASCProductRow("CASC_Product_UOM")).Trim
                            If IsDBNull(ItemCASCProductRow("Complete_Indicator")) Then
                                .CompleteIndicator = CalnoRixConstant.False
                            Else
                                .CompleteIndicator = Convert.ToBoolean(ItemCASCProductRow("Complete_Indicator"))
                            End If
                            .TaskID = Convert.ToString(ItemCASCProductRow("Task_ID")).Trim
                            If IsDBNull(ItemCASCProductRow("Time_Stamp")) Then
                                .TimeStamp = CalnoRixConstant.MinDate
                            Else
                                .TimeStamp = Convert.ToDateTime(ItemCASCProductRow("Time_Stamp"))
                            End If

                            ' A new additional data object is created for each product row and
                            ' dropped right after its one query.
                            Dim IIca As Interfaces.IItemCASCProductAdditional = New DC.ItemCASCProductAdditionalDC
                            ' This lookup needs the product's SequenceNumber and
                            ' CASCProductCode, so it must stay after those two are set above.
                            ' It runs once for every CASC product row, on top of the one query
                            ' each item already makes for descriptions, marks, CASC products
                            ' and certificate.
                            Dim ItemCASCProductAdditionalDS As DataSet = IIca.LoadRecords(ItemJobNumber, ItemCRNumber, ItemUserID, CInt(ItemSequenceNumber), .SequenceNumber, .CASCProductCode)
                            IIca = Nothing

                            ' A product with no additional rows is still added to the item, with
                            ' whatever ItemCASCProductAdditionals collection it was created with.
                            For Each ItemCASCProductAdditionalRow As DataRow In ItemCASCProductAdditionalDS.Tables(0).Rows

                                ' The constructor text joins job, CR, user, Item_Number,
                                ' Sequence_Number, the untrimmed CASC_Product_Code and
                                ' Additional_Sequence_Number. Item 4, sequence 2, code "P1" and
                                ' additional 3 give "J1C2U342P13".
                                Dim aneItemCASCProductAdditional As New ItemCASCProductAdditional(Convert.ToString(ItemCASCProductAdditionalRow("Job_Number")).Trim & Convert.ToString(ItemCASCProductAdditionalRow("CR_Number")).Trim & Convert.ToString(ItemCASCProductAdditionalRow("User_ID")).Trim & Convert.ToInt32(ItemCASCProductAdditionalRow("Item_Number")).ToString & Convert.ToString(ItemCASCProductAdditionalRow("Sequence_Number")) & Convert.ToString(ItemCASCProductAdditionalRow("CASC_Product_Code")) & Convert.ToString(ItemCASCProductAdditionalRow("Additional_Sequence_Number")))
                                With aneItemCASCProductAdditional
                                    .Loading = True
                                    ' This key takes Item_Number, Sequence_Number and
                                    ' CASC_Product_Code from the parent product row, and only
                                    ' Additional_Sequence_Number from the additional row.
                                    .Key = Convert.ToString(ItemCASCProductAdditionalRow("Job_Number")).Trim & Convert.ToString(ItemCASCProductAdditionalRow("CR_Number")).Trim & Convert.ToString(ItemCASCProductAdditionalRow("User_ID")).Trim & Convert.ToInt32(ItemCASCProductRow("Item_Number")).ToString & Convert.ToInt32(ItemCASCProductRow("Sequence_Number")).ToString & Convert.ToString(ItemCASCProductRow("CASC_Product_Code")).Trim & Convert.ToString(ItemCASCProductAdditionalRow("Additional_Sequence_Number"))

                                    .JobNumber = Convert.ToString(ItemCASCProductAdditionalRow("Job_Number")).Trim
                                    .CRNumber = Convert.ToString(ItemCASCProductAdditionalRow("CR_Number")).Trim
                                    .UserID = Convert.ToString(ItemCASCProductAdditionalRow("User_ID")).Trim
                                    .ItemNumber = Convert.ToInt32(ItemCASCProductAdditionalRow("Item_Number"))
                                    .SequenceNumber = Convert.ToInt32(ItemCASCProductAdditionalRow("Sequence_Number"))
                                    ' The code is trimmed here but not in the constructor text
                                    ' above, so padded codes make those two strings differ.
                                    .CASCProductCode = Convert.ToString(ItemCASCProductAdditionalRow("CASC_Product_Code")).Trim
                                    ' Additional_Sequence_Number goes through Convert.ToInt32
                                    ' here, so a null throws. Key and the constructor text use
                                    ' Convert.ToString, which turns a null into an empty string.
                                    .AdditionalSequenceNumber = Convert.ToInt32(ItemCASCProductAdditionalRow("Additional_Sequence_Number"))
                                    .CASCCodeOne = Convert.ToString(ItemCASCProductAdditionalRow("CASC_Code_One")).Trim
                                    .CASCCodeTwo = Convert.ToString(ItemCASCProductAdditionalRow("CASC_Code_Two")).Trim
                                    .CASCCodeThree = Convert.ToString(ItemCASCProductAdditionalRow("CASC_Code_Three")).Trim
                                    .EndUseDescription1 = Convert.ToString(ItemCASCProductAdditionalRow("End_Use_Description_1")).Trim
                                    .EndUseDescription2 = Convert.ToString(ItemCASCProductAdditionalRow("End_Use_Description_2")).Trim
                                    .EndUseDescription3 = Convert.ToString(ItemCASCProductAdditionalRow("End_Use_Description_3")).Trim

                                    If IsDBNull(ItemCASCProductAdditionalRow("Complete_Indicator")) Then
                                        .CompleteIndicator = CalnoRixConstant.False
                                    Else
                                        .CompleteIndicator = Convert.ToBoolean(ItemCASCProductAdditionalRow("Complete_Indicator"))
                                    End If
                                    .TaskID = Convert.ToString(ItemCASCProductAdditionalRow("Task_ID")).Trim
                                    If IsDBNull(ItemCASCProductAdditionalRow("Time_Stamp")) Then
                                        .TimeStamp = CalnoRixConstant.MinDate
                                    Else
                                        .TimeStamp = Convert.ToDateTime(ItemCASCProductAdditionalRow("Time_Stamp"))
                                    End If
                                    ' The additional's bracket closes before it is added, and the
                                    ' enclosing product's bracket stays open.
                                    .Loading = False
                                End With

                                ' This is still inside With aneItemCASCProduct, so the
                                ' additional goes to the product's collection, not the item's.
                                ' The product's Loading flag stays True until all its
                                ' additionals are added.
                                .ItemCASCProductAdditionals.Add(aneItemCASCProductAdditional)

                                ' Clearing the local leaves the additional in the product's
                                ' collection.
                                aneItemCASCProductAdditional = Nothing

                            Next

                            ' The product's bracket closes only here, after its fields and all of
                            ' its additionals are in place.
                            .Loading = False
                        End With

                        ' The product reaches the item only once complete. If an additional fails
                        ' to convert, the product and the item are both left out.
                        anItem.ItemCASCProducts.Add(aneItemCASCProduct)

                        aneItemCASCProduct = Nothing

                    Next
                    ItemCASCProductRow = Nothing
                    ItemCASCProductDS = Nothing

                    ' The certificate comes back through Load as a structItemCertificate value,
                    ' not a DataSet, so there is no row loop. At most one certificate is applied
                    ' per item.
                    Dim IIcert As Interfaces.IItemCertificate = New DC.ItemCertificateDC
                    Dim oItemCertificate As structItemCertificate = IIcert.Load(ItemJobNumber, ItemCRNumber, ItemUserID, CInt(ItemSequenceNumber))
                    IIcert = Nothing

                    ' The certificate is copied only when job, CR and user are all non-blank.
                    ' Otherwise the item keeps the ItemCertificate it already had.
                    If Len(Trim(oItemCertificate.JobNumber)) <> 0 And Len(Trim(oItemCertificate.CRNumber)) <> 0 And Len(Trim(oItemCertificate.UserID)) <> 0 Then
                        ' The fields are copied one by one into the item's existing
                        ' ItemCertificate. The item's certificate object is reused, not replaced
                        ' by the value returned from the data layer.
                        .ItemCertificate.JobNumber = oItemCertificate.JobNumber
                        .ItemCertificate.CRNumber = oItemCertificate.CRNumber
                        .ItemCertificate.UserID = oItemCertificate.UserID
                        ' ItemNumber comes from the certificate data, not from the sequence local
                        ' used in the query.
                        .ItemCertificate.ItemNumber = oItemCertificate.ItemNumber
                        .ItemCertificate.ItemCertificateQuantity = oItemCertificate.ItemCertificateQuantity
                        .ItemCertificate.ItemCertificateUOM = oItemCertificate.ItemCertificateUOM
                        .ItemCertificate.ItemValue = oItemCertificate.ItemValue
                        .ItemCertificate.CIFFOBAmount = oItemCertificate.CIFFOBAmount
                        .ItemCertificate.ManufacturingCostDate = oItemCertificate.ManufacturingCostDate
                        .ItemCertificate.TextileCategoryCode = oItemCertificate.TextileCategoryCode
                        .ItemCertificate.TextileQuotaQuantity = oItemCertificate.TextileQuotaQuantity
                        .ItemCertificate.TextileQuotaUOM = oItemCertificate.TextileQuotaUOM
                        .ItemCertificate.ItemInvoiceNumber = oItemCertificate.ItemInvoiceNumber
                        .ItemCertificate.ItemInvoiceDate = oItemCertificate.ItemInvoiceDate
                        .ItemCertificate.OriginCriterion1 = oItemCertificate.OriginCriterion1
                        .ItemCertificate.OriginCriterion2 = oItemCertificate.OriginCriterion2
                        .ItemCertificate.OriginCriterion3 = oItemCertificate.OriginCriterion3
                        .ItemCertificate.CertificateHSCode = oItemCertificate.CertificateHSCode
                        .ItemCertificate.ContentPercent = oItemCertificate.ContentPercent
                        .ItemCertificate.CompleteIndicator = oItemCertificate.CompleteIndicator
                        .ItemCertificate.TaskID = oItemCertificate.TaskID
                        .ItemCertificate.TimeStamp = oItemCertificate.TimeStamp
                    End If

                    ' The item's own completion flag, task and time stamp are set after its
                    ' children while Loading is still True, so they stay inside the same bracket.
                    If IsDBNull(ItemRow("Complete_Indicator")) Then
                        .CompleteIndicator = CalnoRixConstant.False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(ItemRow("Complete_Indicator"))
                    End If

                    ' Convert.ToString turns a null task into an empty string, so TaskID is never
                    ' Nothing after Load.
                    .TaskID = Convert.ToString(ItemRow("Task_ID")).Trim

                    If IsDBNull(ItemRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(ItemRow("Time_Stamp"))
                    End If

                    ' The column name must match the data layer's spelling exactly, including
                    ' "Certficate".
                    If IsDBNull(ItemRow("Item_CertficateCDS_Indicator")) Then
                        .ItemCertficateCDSIndicator = CalnoRixConstant.False
                    Else
                        .ItemCertficateCDSIndicator = Convert.ToBoolean(ItemRow("Item_CertficateCDS_Indicator"))
                    End If

                    ' This closes the bracket opened at the top of the With block. Nothing after
                    ' it changes the item before Add.
                    .Loading = False
                End With

                ' The item joins the list only after all its child collections and its
                ' certificate are filled.
                Add(anItem)
            Next
            ' Clearing the local dataset reference changes nothing for the items already added,
            ' which hold their own values.
            ItemDS = Nothing

        Catch excp As Exception
            ' A failure anywhere in the loop, including inside a child query, ends up here and
            ' leaves the list holding only the items finished before it.
            Throw excp
        End Try

    End Sub

    ''' <summary>
    ''' If the reload throws, the list keeps only the items loaded before the failure, and the
    ''' earlier contents are already gone.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clear runs before Load because Load only appends. Without it, a second Refresh would
        ' leave two copies of every item.
        Me.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' List(Of Item) declares no member of this name to override. This is an ordinary protected
    ''' property, readable only from this class or a derived one.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' A linear scan with the same case-insensitive concatenated key as GetItem. prop is
    ''' ignored. Returns -1 when no item matches.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' Item(i) inside this class is the list's default indexer, not the Item class, because
        ' member lookup finds the indexer first.
        Try
            Dim i As Integer = 0
            Do While i < Count
                ' The key is lowered and compared again on every pass. A Nothing entry makes
                ' Item(i).JobNumber throw, and a Nothing key makes CStr(key).ToLower throw. The
                ' key "j1c2u34" matches job "J1", CR "C2", user "U3", sequence 4.
                If Item(i).JobNumber.ToLower & Item(i).CRNumber.ToLower & Item(i).UserID.ToLower & Item(i).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1
            Loop

            ' -1 is returned both for an empty list and for no match. Callers must test for it
            ' before using the value as an index.
            Return -1
        Catch excp As Exception
            Throw excp
        End Try
    End Function

    ''' <summary>
    ''' Returns a new Item with the scalar fields copied. Key, the descriptions, the marks, the
    ''' CASC products and the certificate are not copied, so changes to the result never reach
    ''' the list. When nothing matches, the result is a default-constructed Item, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Item

        ' Created before the loop so that a failed search still returns an object, with every
        ' field at the value Item's own constructor gives.
        Dim anItemReturn As New Item

        For Each anItem As Item In Me

            ' Nothing entries are skipped here, unlike in FindCore, so GetItem can search a list
            ' that contains them.
            If Not (anItem Is Nothing) Then

                ' Compares case-insensitively. Job, CR and user are not trimmed on this side,
                ' so a key matches only values stored as they were loaded.
                If anItem.JobNumber.ToLower & anItem.CRNumber.ToLower & anItem.UserID.ToLower & anItem.SequenceNumber.ToString.ToLower = CStr(key).ToLower Then

                    With anItemReturn
                        ' Job, CR and user are trimmed on the copy. After Load they are already
                        ' trimmed, so this only matters for items added by other code.
                        .JobNumber = anItem.JobNumber.Trim
                        .CRNumber = anItem.CRNumber.Trim
                        .UserID = anItem.UserID.Trim
                        .SequenceNumber = anItem.SequenceNumber

                        ' From here on, values are copied unchanged. A CIFFOBAmount already
                        ' replaced by AllocatedInvoiceAmount is copied in its replaced form.
                        .HSCode = anItem.HSCode
                        .ShortCode = anItem.ShortCode
                        .HSType = anItem.HSType
                        .DutyRateType = anItem.DutyRateType
                        .DutiableIndicator = anItem.DutiableIndicator
                        .ControlledIndicator = anItem.ControlledIndicator
                        .ItemQuantity = anItem.ItemQuantity
                        .ItemUOM = anItem.ItemUOM
                        .TotalDutiableQuantity = anItem.TotalDutiableQuantity
                        .TotalDutiableUOM = anItem.TotalDutiableUOM
                        .DutiableQuantity = anItem.DutiableQuantity
                        .DutiableUOM = anItem.DutiableUOM
                        .AlcoholPercentQuantity = anItem.AlcoholPercentQuantity
                        .AlcoholPercentUOM = anItem.AlcoholPercentUOM
                        .CountryOrigin = anItem.CountryOrigin
                        .CIFFOBAmount = anItem.CIFFOBAmount
                        .LastSellingPriceAmount = anItem.LastSellingPriceAmount
                        .UnitPriceAmount = anItem.UnitPriceAmount
                        .UnitPriceCurrencyCode = anItem.UnitPriceCurrencyCode
                        .UnitPriceExchangeRate = anItem.UnitPriceExchangeRate
                        .OptionalItemChargeAmount = anItem.OptionalItemChargeAmount
                        .OptionalItemChargeCurrencyCode = anItem.OptionalItemChargeCurrencyCode
                        .OptionalItemChargeExchangeRate = anItem.OptionalItemChargeExchangeRate
                        .BrandName = anItem.BrandName
                        .ModelDescription = anItem.ModelDescription
                        .DangerousGoodsIndicator = anItem.DangerousGoodsIndicator
                        .OuterPackQuantity = anItem.OuterPackQuantity
                        .OuterPackUOM = anItem.OuterPackUOM
                        .InPackQuantity = anItem.InPackQuantity
                        .InPackUOM = anItem.InPackUOM
                        .InnerPackQuantity = anItem.InnerPackQuantity
                        .InnerPackUOM = anItem.InnerPackUOM
                        .InmostPackQuantity = anItem.InmostPackQuantity
                        .InmostPackUOM = anItem.InmostPackUOM
                        .CurrentLotNumber = anItem.CurrentLotNumber
                        .PreviousLotNumber = anItem.PreviousLotNumber
                        .Marking = anItem.Marking
                        .InMAWBOUCROBLNumber = anItem.InMAWBOUCROBLNumber
                        .OutMAWBOUCROBLNumber = anItem.OutMAWBOUCROBLNumber
                        .InHAWBHUCRHBLNumber = anItem.InHAWBHUCRHBLNumber
                        .OutHAWBHUCRHBLNumber = anItem.OutHAWBHUCRHBLNumber
                        .ItemInvoiceNumber = anItem.ItemInvoiceNumber
                        .EngineCapacityValue = anItem.EngineCapacityValue
                        .EngineCapacityCode = anItem.EngineCapacityCode
                        .VehicleType = anItem.VehicleType
                        .VehicleRegistrationNumber = anItem.VehicleRegistrationNumber
                        .OriginalRegistrationDate = anItem.OriginalRegistrationDate
                        .PreferentialCode = anItem.PreferentialCode
                        .GoodsServicesTaxPercent = anItem.GoodsServicesTaxPercent
                        .GoodsServicesTaxAmount = anItem.GoodsServicesTaxAmount
                        .ExciseDutyRateValue = anItem.ExciseDutyRateValue
                        .ExciseDutyRateUOM = anItem.ExciseDutyRateUOM
                        .ExciseDutyRateAmount = anItem.ExciseDutyRateAmount
                        .CustomsDutyRateValue = anItem.CustomsDutyRateValue
                        .CustomsDutyRateUOM = anItem.CustomsDutyRateUOM
                        .CustomsDutyRateAmount = anItem.CustomsDutyRateAmount
                        .OtherTaxRateValue = anItem.OtherTaxRateValue
                        .OtherTaxRateUOM = anItem.OtherTaxRateUOM
                        .OtherTaxAmount = anItem.OtherTaxAmount
                        .GoodsServicesTaxRefundAmount = anItem.GoodsServicesTaxRefundAmount
                        .ExciseDutyRefundAmount = anItem.ExciseDutyRefundAmount
                        .CustomsDutyRefundAmount = anItem.CustomsDutyRefundAmount
                        .OtherTaxRefundAmount = anItem.OtherTaxRefundAmount

                        ' The completion flag, task and time stamp are copied, so the copy reports
                        ' the same completion state as the stored item.
                        .CompleteIndicator = anItem.CompleteIndicator
                        .TaskID = anItem.TaskID
                        .TimeStamp = anItem.TimeStamp

                        .ItemCertficateCDSIndicator = anItem.ItemCertficateCDSIndicator
                    End With

                    ' The first match ends the search. A later item with the same key is never
                    ' returned.
                    Exit For
                End If
            End If
        Next

        Return anItemReturn

    End Function
    ''' <summary>
    ''' True when at least one non-Nothing item is dutiable. It stops at the first match.
    ''' </summary>
    Public Function IsDutiable() As Boolean

        ' False is the result for an empty list and for a list of only Nothing entries.
        Dim blnDutiable As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                If anItem.DutiableIndicator Then
                    blnDutiable = True
                    Exit For
                End If
            End If
        Next

        Return blnDutiable

    End Function

    ''' <summary>
    ''' True when at least one non-Nothing item has ControlledIndicator set. It stops at the first
    ''' match and gives False for an empty list.
    ''' </summary>
    Public Function IsControlled() As Boolean

        Dim blnControlled As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                If anItem.ControlledIndicator Then
                    blnControlled = True
                    Exit For
                End If
            End If
        Next

        Return blnControlled

    End Function
    ''' <summary>
    ''' True when any item's DutyRateType equals "A" as stored. Load trims the value.
    ''' </summary>
    Public Function IsAdValorem() As Boolean

        Dim blnAdValorem As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                ' Load trims DutyRateType, so a stored value of "A" with trailing spaces matches
                ' here after Load.
                If anItem.DutyRateType = "A" Then
                    blnAdValorem = True
                    Exit For
                End If
            End If
        Next

        Return blnAdValorem

    End Function

    ''' <summary>
    ''' True when at least one item has origin "SG". IsAllSGCountryOrigin needs every item to
    ''' have it.
    ''' </summary>
    Public Function IsSingaporeOrigin() As Boolean

        Dim blnSingaporeOrigin As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                ' CountryOrigin is trimmed by Load, so padded origin values from the item query
                ' still match "SG".
                If anItem.CountryOrigin = "SG" Then
                    blnSingaporeOrigin = True
                    Exit For
                End If
            End If
        Next

        Return blnSingaporeOrigin

    End Function

    ''' <summary>
    ''' Both conditions must hold on the same item. An "L" item with another duty rate type does
    ''' not count.
    ''' </summary>
    Public Function IsAlcoholicGoods() As Boolean

        Dim blnAlcoholic As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                ' And evaluates both tests for every item. An item counts only when DutyRateType
                ' is "P" and HSType is "L" on that same item.
                If anItem.DutyRateType = "P" And anItem.HSType = "L" Then
                    blnAlcoholic = True
                    Exit For
                End If
            End If
        Next

        Return blnAlcoholic

    End Function
    ''' <summary>
    ''' True when any non-Nothing item has HSType "C", "L" or "T". It stops at the first such item,
    ''' and an empty list gives False.
    ''' </summary>
    Public Function IsLiquorTobacco() As Boolean

        Dim blnLiquorTobacco As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                If anItem.HSType = "C" Or anItem.HSType = "L" Or anItem.HSType = "T" Then
                    blnLiquorTobacco = True
                    Exit For
                End If
            End If
        Next

        Return blnLiquorTobacco

    End Function
    ''' <summary>
    ''' Matches the same HSType codes as IsLiquorTobacco, plus "V".
    ''' </summary>
    Public Function IsCLTV() As Boolean

        Dim blnCLTV As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                ' Items matching IsLiquorTobacco always match here too, so IsCLTV is True whenever
                ' IsLiquorTobacco is.
                If anItem.HSType = "C" Or anItem.HSType = "L" Or anItem.HSType = "T" Or anItem.HSType = "V" Then
                    blnCLTV = True
                    Exit For
                End If
            End If
        Next

        Return blnCLTV

    End Function

    ''' <summary>
    ''' True when any non-Nothing item's DangerousGoodsIndicator equals "Y". An empty list gives
    ''' False.
    ''' </summary>
    Public Function IsDangerousGoods() As Boolean

        Dim blnDangerousGoods As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                ' DangerousGoodsIndicator is loaded without Trim, so only a value exactly
                ' equal to "Y" counts.
                If anItem.DangerousGoodsIndicator = "Y" Then
                    blnDangerousGoods = True
                    Exit For
                End If
            End If
        Next

        Return blnDangerousGoods

    End Function

    ''' <summary>
    ''' True when any non-Nothing item has text in either HAWB reference number. The MAWB pair set
    ''' by Load is not looked at.
    ''' </summary>
    Public Function IsHAWBHUCRHBL() As Boolean

        Dim blnHAWBHUCRHBL As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                ' Calling .Trim on Nothing would throw. Items built by Load never hold Nothing
                ' strings, because Convert.ToString returns an empty string for DBNull.
                If Len(anItem.InHAWBHUCRHBLNumber.Trim) <> 0 Or Len(anItem.OutHAWBHUCRHBLNumber.Trim) <> 0 Then
                    blnHAWBHUCRHBL = True
                    Exit For
                End If
            End If
        Next

        Return blnHAWBHUCRHBL

    End Function

    ''' <summary>
    ''' Returns the other items that carry the given invoice number, leaving out the item with
    ''' intSequenceNumber. Items with a blank invoice number never match, even when
    ''' strInvoiceNumber is blank. The list holds the same Item objects as this collection.
    ''' </summary>
    Public Function AllocatedInvoiceAmount(ByVal strInvoiceNumber As String, ByVal intSequenceNumber As Integer) As List(Of Item)

        ' A new list is returned on every call. Adding to it or removing from it leaves this
        ' collection unchanged.
        Dim MyLst As New List(Of Item)
        Dim ItemFound As Boolean = False

        For Each anItem As Item In Me
            If Not (anItem Is Nothing) Then
                ' The blank test on the stored value runs before the equality test, so a blank
                ' strInvoiceNumber can never match a blank item.
                If Len(anItem.ItemInvoiceNumber.Trim) <> 0 Then
                    ' strInvoiceNumber is compared without trimming, while stored numbers were
                    ' trimmed at Load. With items 1 and 2 on "INV1" and item 3 on "INV2", the call
                    ' ("INV1", 1) returns only item 2.
                    If anItem.ItemInvoiceNumber = strInvoiceNumber And (anItem.SequenceNumber <> intSequenceNumber) Then
                        ' A zero CIFFOBAmount is replaced by LastSellingPriceAmount on the
                        ' item held in this list, not on a copy, because Item is a reference
                        ' type. For example, an item with CIFFOB 0 and LSP 250 reports CIFFOB
                        ' 250 from then on, and TotalCIFFOB counts it.
                        If anItem.CIFFOBAmount = 0 Then
                            anItem.CIFFOBAmount = anItem.LastSellingPriceAmount
                        End If
                        ' The same Item object is added, so any change the caller makes through
                        ' the returned list also reaches this collection.
                        MyLst.Add(anItem)
                    End If
                End If
            End If
        Next

        Return MyLst

    End Function

    ''' <summary>
    ''' None of the Total methods skip Nothing entries, unlike the Is methods, so a Nothing
    ''' entry makes them throw NullReferenceException. An empty list gives 0. Sums are plain
    ''' Double additions with no rounding, so 0.1 + 0.2 gives 0.30000000000000004.
    ''' </summary>
    Public Function TotalCIFFOB() As Double

        ' A Double starts at 0, so the total of an empty list is 0.
        Dim dblCIFFOB As Double
        For Each anItem As Item In Me
            ' Amounts replaced by AllocatedInvoiceAmount are summed in their replaced form. The
            ' result depends on whether that method ran first.
            dblCIFFOB += anItem.CIFFOBAmount
        Next

        Return dblCIFFOB

    End Function

    ''' <summary>
    ''' Sums LastSellingPriceAmount over every entry, in list order.
    ''' </summary>
    Public Function TotalLSP() As Double

        Dim dblLSP As Double

        For Each anItem As Item In Me
            dblLSP += anItem.LastSellingPriceAmount
        Next

        Return dblLSP

    End Function

    ''' <summary>
    ''' Sums GoodsServicesTaxAmount. GoodsServicesTaxPercent is not used.
    ''' </summary>
    Public Function TotalGSTAmount() As Double

        Dim dblGSTAmount As Double

        For Each anItem As Item In Me
            dblGSTAmount += anItem.GoodsServicesTaxAmount
        Next

        Return dblGSTAmount

    End Function

    ''' <summary>
    ''' Sums ExciseDutyRateAmount, the same field GetItem copies. ExciseDutyRateValue is not used.
    ''' </summary>
    Public Function TotalExciseDutyAmount() As Double

        Dim dblExciseDutyAmount As Double

        For Each anItem As Item In Me
            dblExciseDutyAmount += anItem.ExciseDutyRateAmount
        Next

        Return dblExciseDutyAmount


    End Function

    ''' <summary>
    ''' Sums CustomsDutyRateAmount. CustomsDutyRateValue is not used.
    ''' </summary>
    Public Function TotalCustomsDutyAmount() As Double
        Dim dblCustomsDutyAmount As Double

        For Each anItem As Item In Me
            dblCustomsDutyAmount += anItem.CustomsDutyRateAmount
        Next

        Return dblCustomsDutyAmount

    End Function

    ''' <summary>
    ''' Sums GoodsServicesTaxRefundAmount, kept apart from TotalGSTAmount.
    ''' </summary>
    Public Function TotalGSTRefundAmount() As Double
        Dim dblGSTRefundAmount As Double

        For Each anItem As Item In Me
            dblGSTRefundAmount += anItem.GoodsServicesTaxRefundAmount
        Next

        Return dblGSTRefundAmount

    End Function

    ''' <summary>
    ''' Sums ExciseDutyRefundAmount, kept apart from TotalExciseDutyAmount.
    ''' </summary>
    Public Function TotalExciseDutyRefundAmount() As Double

        Dim dblExciseDutyRefundAmount As Double

        For Each anItem As Item In Me
            dblExciseDutyRefundAmount += anItem.ExciseDutyRefundAmount
        Next

        Return dblExciseDutyRefundAmount

    End Function

    ''' <summary>
    ''' Sums CustomsDutyRefundAmount, kept apart from TotalCustomsDutyAmount.
    ''' </summary>
    Public Function TotalCustomsDutyRefundAmount() As Double

        Dim dblCustomsDutyRefundAmount As Double

        For Each anItem As Item In Me
            dblCustomsDutyRefundAmount += anItem.CustomsDutyRefundAmount
        Next

        Return dblCustomsDutyRefundAmount

    End Function

    ''' <summary>
    ''' Sums OtherTaxAmount. OtherTaxRateValue is not used.
    ''' </summary>
    Public Function TotalOtherTaxAmount() As Double

        Dim dblOtherTaxAmount As Double

        For Each anItem As Item In Me
            dblOtherTaxAmount += anItem.OtherTaxAmount
        Next

        Return dblOtherTaxAmount

    End Function

    ''' <summary>
    ''' Sums OtherTaxRefundAmount, the last of the refund totals.
    ''' </summary>
    Public Function TotalOtherTaxRefundAmount() As Double

        Dim dblOtherTaxRefundAmount As Double

        For Each anItem As Item In Me
            dblOtherTaxRefundAmount += anItem.OtherTaxRefundAmount
        Next

        Return dblOtherTaxRefundAmount

    End Function

    ''' <summary>
    ''' True only when every non-Nothing item has origin "SG", and it stops at the first other
    ''' origin. For example, SG, SG, MY gives False. An empty list, or one holding only Nothing
    ''' entries, also gives False.
    ''' </summary>
    Public Function IsAllSGCountryOrigin() As Boolean

        Dim blnIsAllSGCountryOrigin As Boolean = False

        For Each anItem As Item In Me

            If Not (anItem Is Nothing) Then
                If anItem.CountryOrigin = "SG" Then
                    ' Each "SG" item sets the flag to True again. Only an item with another origin
                    ' can end the loop with False.
                    blnIsAllSGCountryOrigin = True
                Else
                    blnIsAllSGCountryOrigin = False
                    Exit For
                End If
            End If
        Next

        Return blnIsAllSGCountryOrigin

    End Function

    ''' <summary>
    ''' True when any non-Nothing item has a non-blank PreferentialCode.
    ''' </summary>
    Public Function IsWithPRF() As Boolean

        ' Starts False, so an empty list or a list of only Nothing entries gives False.
        Dim blnIsWithPRF As Boolean = False

        For Each anItem As Item In Me
            If Not (anItem Is Nothing) Then
                ' Trim on a Nothing PreferentialCode would throw. Load sets it from
                ' Convert.ToString, so loaded items always hold a string.
                If Len(anItem.PreferentialCode.Trim) <> 0 Then
                    blnIsWithPRF = True

                    Exit For
                Else
                    blnIsWithPRF = False
                End If
            End If
        Next

        Return blnIsWithPRF

    End Function

    ''' <summary>
    ''' True only when no non-Nothing item has CompleteIndicator equal to
    ''' CalnoRixConstant.False. An empty list gives False.
    ''' </summary>
    Public Function RequiredMandatory() As Boolean

        Dim blnRequiredMandatory As Boolean = False

        For Each anItem As Item In Me
            If Not (anItem Is Nothing) Then
                ' One incomplete item gives False at once. Items complete, complete, incomplete
                ' give False, and three complete items give True.
                If anItem.CompleteIndicator = CalnoRixConstant.False Then
                    blnRequiredMandatory = False
                    Exit For
                Else
                    blnRequiredMandatory = True
                End If
            End If
        Next

        Return blnRequiredMandatory

    End Function

    ''' <summary>
    ''' Counts only items whose HSCode is non-blank, so the result can be lower than Count. For
    ''' example, five items with one blank HSCode give 4.
    ''' </summary>
    Public Function TotalItemCount() As Integer
        ' The count starts at 0, so an empty list gives 0.
        Dim intItemCount As Integer = 0

        For Each anItem As Item In Me
            If Not (anItem Is Nothing) Then
                ' Load never leaves HSCode as Nothing, but items added by other code may, and such
                ' an item is counted as blank instead of throwing.
                If Not (anItem.HSCode Is Nothing) Then
                    If Len(Trim(anItem.HSCode)) <> 0 Then
                        intItemCount += 1
                    End If
                End If
            End If
        Next

        Return intItemCount
    End Function

End Class
#End Region
