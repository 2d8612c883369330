''' <summary>
''' Builds an in-memory, keyed collection of item records for one job number, CR number and user ID.
''' It reads the Item rows through a data component and, for each row, loads that item's
''' description, marks-and-numbers and product records, the additional records under each product,
''' and one certificate, each through its own data component. The class derives from DictionaryBase
''' and wraps its Add, Item and Remove members with typed versions keyed by each object's Key
''' string. Loading runs from the constructor unless blnLoad is False, and Refresh clears the
''' dictionary and runs the same load again. Every object is filled with Loading set True, and
''' Loading is set back to False once its fields and child collections are complete.
''' </summary>
Public Class ItemMgr
    Inherits DictionaryBase

    '************************************************************************
    'Described: System will load all records from the Item table
    '************************************************************************

    Private Shared mobjItemMgr As ItemMgr

    ''' <summary>
    ''' When blnLoad is False the collection starts empty and stays empty until Refresh is called,
    ''' because Load is private. When it is True, any exception raised while reading propagates out
    ''' of New, so the caller receives no instance at all.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        'Optional Code
        'Load records into collection when this collection is created (Eager loading)
        'Only load if Boolean flag is True
        'Purpose: Speed up loading speed
        'If blnLoad = True (which is default) then read from database
        'Else if blnLoad = False don't read (assumption that data already loaded) 
        If blnLoad = True Then Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub
    'Add an object to the collection, parameter "key" represent the collection key value
    Public Sub Add(ByVal obj As Item)
        'The .item property of the base class represents the key/value pair of the collection
        Dictionary.Add(obj.Key, obj)
    End Sub
    'Used (Implicitly) to retrieve an object from the collection, parameter "key" represent the collection key value
    Public ReadOnly Property Item(ByVal Key As Object) As Item
        Get
            'The .item property of the base class represents the key/value pair of the collection
            Item = CType(Dictionary.Item(Key), Item)
        End Get
    End Property
    'Removes the element with the specified key value from this Collection
    Public Sub Remove(ByVal Key As Object)
        'The .item property of the base class represents the key/value pair of the collection
        Dictionary.Remove(Key)
    End Sub

    'Loads records into collection from database
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' The object and row variables are reused for every row. Each child is set to Nothing
        ' after it is handed to its parent's collection, so the next pass always starts from a
        ' fresh instance and never changes one that has already been added.
        Dim objItem As Item
        Dim objItemDescription As ItemDescription

        Dim objItemCASCProduct As ItemCASCProduct
        ' The data components are created right before their single LoadRecords or Load call and
        ' released right after it. A new component is therefore built on every pass of the item
        ' loop.
        Dim objIDC As QuareVel.[Shared].Interfaces.IItemDescription 'Data Component
        Dim objDS As DataSet
        Dim objDR As DataRow
        Dim objDSDescription As DataSet
        Dim objDRDescription As DataRow
        Dim objDSMarks As DataSet
        Dim objDRMarks As DataRow
        Dim objDSCASC As DataSet
        Dim objDRCASC As DataRow
        Dim objDSAdditional As DataSet
        Dim objDRAdditional As DataRow
        Dim objDC As QuareVel.[Shared].Interfaces.IItem 'Data Component
        Dim strJobNo As String
        Dim strCRNo As String
        Dim strItemUserID As String
        ' The sequence number is read as Int32 and then turned into strSeqNo for the key. The
        ' child queries turn it back with CInt(strSeqNo). For example, 12 becomes "12" and then 12
        ' again, because Int32.ToString adds no padding.
        Dim intSeqNo As Int32
        Dim strSeqNo As String

        'Item Marks and Numbers level
        Dim objIMC As QuareVel.[Shared].Interfaces.IItemMarksAndNumbers
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers

        'Item Certificate
        Dim objICC As QuareVel.[Shared].Interfaces.IItemCertificate
        ' This is a structure that the certificate component returns by value. Its fields are
        ' copied one by one into the item's own ItemCertificate object further down.
        Dim objICert As QuareVel.[Shared].Structures.structItemCertificate

        Dim objICP As QuareVel.[Shared].Interfaces.IItemCASCProduct
        Dim objICPA As QuareVel.[Shared].Interfaces.IItemCASCProductAdditional
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional

        ' Work happens row by row inside this Try. A failure on any row leaves the dictionary
        ' holding every item already added for earlier rows.
        Try
            'Instantiate data access object DC
            objDC = New QuareVel.DC.ItemDC
            'Read database contents of "Item" table into a dataset
            objDS = objDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            'End the data access object
            objDC = Nothing

            'Create items in dataset as objects in collection
            For Each objDR In objDS.Tables(0).Rows
                ' The key parts are trimmed before they are concatenated, so padded column values
                ' don't enter the keys. CType on a DBNull value throws InvalidCastException, so
                ' these four columns must never be null.
                strJobNo = CType(objDR("Job_Number"), String).Trim
                strCRNo = CType(objDR("CR_Number"), String).Trim
                strItemUserID = CType(objDR("User_ID"), String).Trim
                intSeqNo = CType(objDR("Sequence_Number"), Int32)
                ' The key is built from the trimmed parts with no separators. For example, job
                ' "J01", CR "C7", user "U1" and sequence 3 give "J01C7U13". Add later throws
                ' ArgumentException if two rows produce the same string, and that ends the whole
                ' load.
                strSeqNo = CType(intSeqNo.ToString, String).Trim

                'Create new item
                objItem = New Item(strJobNo & strCRNo & strItemUserID & strSeqNo)

                ' Every field of the item is set inside this With block while Loading is True, and
                ' this includes the child collections loaded further down. The item joins the
                ' dictionary only after Loading is switched back off.
                With objItem
                    'Do not invoke validation while reading database values
                    .Loading = True
                    'Key Attributes
                    .Key = strJobNo & strCRNo & strItemUserID & strSeqNo
                    ' The key fields are read from the row again rather than taken from the
                    ' trimmed locals. The values are the same, so the properties match the parts
                    ' used in Key.
                    .JobNumber = CType(objDR("Job_Number"), String).Trim
                    .CRNumber = CType(objDR("CR_Number"), String).Trim
                    .UserID = CType(objDR("User_ID"), String).Trim
                    .SequenceNumber = CType(objDR("Sequence_Number"), Int32)
                    ' Only the indicator columns, Original_Registration_Date and Time_Stamp are
                    ' checked for DBNull. Every other column is cast directly, so a null in any of
                    ' them raises InvalidCastException and aborts the load.
                    .HSCode = CType(objDR("HS_Code"), String).Trim
                    .ShortCode = CType(objDR("Short_Code"), String).Trim

                    .HSType = CType(objDR("HS_Type"), String).Trim
                    .DutyRateType = CType(objDR("Duty_Rate_Type"), String).Trim

                    ' A null indicator becomes False instead of failing the Boolean cast. The same
                    ' rule applies to each indicator column below, at the item, description,
                    ' marks, product and additional levels.
                    If IsDBNull(objDR("Dutiable_Indicator")) = True Then
                        .DutiableIndicator = False
                    Else
                        .DutiableIndicator = CType(objDR("Dutiable_Indicator"), Boolean)
                    End If
                    If IsDBNull(objDR("Controlled_Indicator")) = True Then
                        .ControlledIndicator = False
                    Else
                        .ControlledIndicator = CType(objDR("Controlled_Indicator"), Boolean)
                    End If

                    .ItemQuantity = CType(objDR("Item_Quantity"), Double)
                    .ItemUOM = CType(objDR("Item_UOM"), String).Trim
                    .TotalDutiableQuantity = CType(objDR("Total_Dutiable_Quantity"), Double)
                    .TotalDutiableUOM = CType(objDR("Total_Dutiable_UOM"), String).Trim
                    .DutiableQuantity = CType(objDR("Dutiable_Quantity"), Double)
                    .DutiableUOM = CType(objDR("Dutiable_UOM"), String).Trim
                    .AlcoholPercentQuantity = CType(objDR("Alcohol_Percent_Quantity"), Double)
                    .AlcoholPercentUOM = CType(objDR("Alcohol_Percent_UOM"), String).Trim
                    .CountryOrigin = CType(objDR("Country_Origin"), String).Trim

                    .CIFFOBAmount = CType(objDR("CIF_FOB_Amount"), Double)
                    .LastSellingPriceAmount = CType(objDR("Last_Selling_Price_Amount"), Double)
                    .UnitPriceAmount = CType(objDR("Unit_Price_Amount"), Double)
                    .UnitPriceCurrencyCode = CType(objDR("Unit_Price_Currency_Code"), String).Trim
                    .UnitPriceExchangeRate = CType(objDR("Unit_Price_Exchange_Rate"), Double)
                    .OptionalItemChargeAmount = CType(objDR("Optional_Item_Charge_Amount"), Double)
                    .OptionalItemChargeCurrencyCode = CType(objDR("Optional_Item_Charge_Currency_Code"), String).Trim
                    .OptionalItemChargeExchangeRate = CType(objDR("Optional_Item_Charge_Exchange_Rate"), Double)
                    .BrandName = CType(objDR("Brand_Name"), String).Trim
                    .ModelDescription = CType(objDR("Model_Description"), String).Trim
                    ' This is the only string column on the item that is stored without Trim, so
                    ' any padding from the database stays in the value.
                    .DangerousGoodsIndicator = CType(objDR("Dangerous_Goods_Indicator"), String)
                    .OuterPackQuantity = CType(objDR("Outer_Pack_Quantity"), Int32)
                    .OuterPackUOM = CType(objDR("Outer_Pack_UOM"), String).Trim
                    .InPackQuantity = CType(objDR("In_Pack_Quantity"), Int32)
                    .InPackUOM = CType(objDR("In_Pack_UOM"), String).Trim
                    .InnerPackQuantity = CType(objDR("Inner_Pack_Quantity"), Int32)
                    .InnerPackUOM = CType(objDR("Inner_Pack_UOM"), String).Trim
                    .InmostPackQuantity = CType(objDR("Inmost_Pack_Quantity"), Int32)
                    .InmostPackUOM = CType(objDR("Inmost_Pack_UOM"), String).Trim
                    .CurrentLotNumber = CType(objDR("Current_Lot_Number"), String).Trim
                    .PreviousLotNumber = CType(objDR("Previous_Lot_Number"), String).Trim

                    .Marking = CType(objDR("Marking"), String).Trim

                    .InMAWBOUCROBLNumber = CType(objDR("InMAWBOUCROBL_Number"), String).Trim
                    .OutMAWBOUCROBLNumber = CType(objDR("OutMAWBOUCROBL_Number"), String).Trim
                    .InHAWBHUCRHBLNumber = CType(objDR("InHAWBHUCRHBL_Number"), String).Trim
                    .OutHAWBHUCRHBLNumber = CType(objDR("OutHAWBHUCRHBL_Number"), String).Trim

                    .ItemInvoiceNumber = CType(objDR("Item_Invoice_Number"), String).Trim
                    .EngineCapacityValue = CType(objDR("Engine_Capacity_Value"), Int32)
                    .EngineCapacityCode = CType(objDR("Engine_Capacity_Code"), String).Trim
                    .VehicleType = CType(objDR("Vehicle_Type"), String).Trim
                    .VehicleRegistrationNumber = CType(objDR("Vehicle_Registration_Number"), String).Trim
                    ' A missing date is stored as CalnoRixConstant.MinDate, not Nothing. Code that
                    ' reads OriginalRegistrationDate or any TimeStamp must compare against that
                    ' constant to detect a missing value.
                    If IsDBNull(objDR("Original_Registration_Date")) Then
                        .OriginalRegistrationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate 'Mindate
                    Else
                        .OriginalRegistrationDate = CType(objDR("Original_Registration_Date"), DateTime)
                    End If
                    .PreferentialCode = CType(objDR("Preferential_Code"), String).Trim
                    ' If the column holds a fractional number, VB's conversion to Int32 rounds it
                    ' to the nearest whole number, and halves go to the even number. For example,
                    ' 6.5 becomes 6 and 7.5 becomes 8.
                    .GoodsServicesTaxPercent = CType(objDR("Goods_Services_Tax_Percent"), Int32)
                    .GoodsServicesTaxAmount = CType(objDR("Goods_Services_Tax_Amount"), Double)
                    .ExciseDutyRateValue = CType(objDR("Excise_Duty_Rate_Value"), Double)
                    .ExciseDutyRateUOM = CType(objDR("Excise_Duty_Rate_UOM"), String).Trim
                    .ExciseDutyRateAmount = CType(objDR("Excise_Duty_Rate_Amount"), Double)
                    .CustomsDutyRateValue = CType(objDR("Customs_Duty_Rate_Value"), Double)
                    .CustomsDutyRateUOM = CType(objDR("Customs_Duty_Rate_UOM"), String).Trim
                    .CustomsDutyRateAmount = CType(objDR("Customs_Duty_Rate_Amount"), Double)
                    .OtherTaxRateValue = CType(objDR("Other_Tax_Rate_Value"), Double)
                    .OtherTaxRateUOM = CType(objDR("Other_Tax_Rate_UOM"), String).Trim
                    .OtherTaxAmount = CType(objDR("Other_Tax_Amount"), Double)
                    .GoodsServicesTaxRefundAmount = CType(objDR("Goods_Services_Tax_Refund_Amount"), Double)
                    .ExciseDutyRefundAmount = CType(objDR("Excise_Duty_Refund_Amount"), Double)
                    .CustomsDutyRefundAmount = CType(objDR("Customs_Duty_Refund_Amount"), Double)
                    .OtherTaxRefundAmount = CType(objDR("Other_Tax_Refund_Amount"), Double)

                    'Read database contents of "ItemDescription" table into a dataset
                    objIDC = New QuareVel.DC.ItemDescriptionDC
                    ' The item's descriptions are fetched by job, CR, user and the item's sequence
                    ' number, along with the fixed argument "ITM". Each child table is queried
                    ' once per item row, so an item list of N rows issues N description queries.
                    objDSDescription = objIDC.LoadRecords(strJobNo, strCRNo, strItemUserID, CInt(strSeqNo), "ITM")
                    objIDC = Nothing

                    For Each objDRDescription In objDSDescription.Tables(0).Rows
                        ' The constructor string is job, CR, user, sequence, Item_Number and then
                        ' sequence again. For example, "J01", "C7", "U1", sequence 2 and item 3
                        ' give "J01C7U1232". The Key assigned below uses only the first four
                        ' parts, giving "J01C7U12".
                        objItemDescription = New ItemDescription(CType(objDRDescription("Job_Number"), String).Trim & _
                                    CType(objDRDescription("CR_Number"), String).Trim & _
                                    CType(objDRDescription("User_ID"), String).Trim & _
                                    CType(objDRDescription("Sequence_Number"), Int32).ToString & _
                                    CType(objDRDescription("Item_Number"), String) & _
                                    CType(objDRDescription("Sequence_Number"), String).ToString)
                        ' Validation stays off for the description until its last field,
                        ' TimeStamp, is set. The description is added to the item only after that.
                        With objItemDescription
                            'Do not invoke validation while reading database values
                            .Loading = True

                            'Key Attributes
                            .Key = CType(objDRDescription("Job_Number"), String).Trim + _
                                    CType(objDRDescription("CR_Number"), String).Trim + _
                                    CType(objDRDescription("User_ID"), String).Trim + _
                                    CType(objDRDescription("Sequence_Number"), Int32).ToString
                            .JobNumber = CType(objDRDescription("Job_Number"), String).Trim
                            .CRNumber = CType(objDRDescription("CR_Number"), String).Trim
                            .UserID = CType(objDRDescription("User_ID"), String).Trim
                            .ItemNumber = CType(objDRDescription("Item_Number"), Int32)
                            .DescriptionType = CType(objDRDescription("Description_Type"), String).Trim
                            .SequenceNumber = CType(objDRDescription("Sequence_Number"), Int32)
                            .Description1 = CType(objDRDescription("Description_1"), String).Trim
                            .Description2 = CType(objDRDescription("Description_2"), String).Trim
                            .Description3 = CType(objDRDescription("Description_3"), String).Trim
                            .Description4 = CType(objDRDescription("Description_4"), String).Trim
                            .Description5 = CType(objDRDescription("Description_5"), String).Trim
                            .Description6 = CType(objDRDescription("Description_6"), String).Trim
                            .Description7 = CType(objDRDescription("Description_7"), String).Trim
                            .Description8 = CType(objDRDescription("Description_8"), String).Trim
                            .Description9 = CType(objDRDescription("Description_9"), String).Trim
                            .Description10 = CType(objDRDescription("Description_10"), String).Trim
                            .Description11 = CType(objDRDescription("Description_11"), String).Trim
                            ' Complete_Indicator follows the same null rule as the item
                            ' indicators. Time_Stamp falls back to the shared MinDate constant, in
                            ' the same way as the registration date.
                            If IsDBNull(objDRDescription("Complete_Indicator")) = True Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = CType(objDRDescription("Complete_Indicator"), Boolean)
                            End If
                            .TaskID = CType(objDRDescription("Task_ID"), String).Trim
                            If IsDBNull(objDRDescription("Time_Stamp")) Then
                                .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate 'Mindate
                            Else
                                .TimeStamp = CType(objDRDescription("Time_Stamp"), DateTime)
                            End If
                            'Enable validation now that data input is complete
                            .Loading = False
                        End With
                        ' This property is assigned again on every description row, so after the
                        ' loop it holds Description1 to Description5 of the last row, joined with
                        ' no separators. If there are no description rows, it keeps whatever value
                        ' Item already had.
                        objItem.ItemGDSDescriptions = objItemDescription.Description1 + objItemDescription.Description2 + _
                            objItemDescription.Description3 + objItemDescription.Description4 + objItemDescription.Description5

                        ' The finished description is appended to the item's own ItemDescriptions
                        ' collection. The loop variable is then cleared.
                        objItem.ItemDescriptions.Add(objItemDescription)
                        objItemDescription = Nothing
                    Next
                    objDRDescription = Nothing
                    objDSDescription = Nothing

                    'Read database contents of "ItemMarksAndNumbers" table into a dataset
                    objIMC = New QuareVel.DC.ItemMarksAndNumbersDC
                    ' Unlike the description query, the marks query takes no type argument. It
                    ' returns every marks-and-numbers row for the item's job, CR, user and
                    ' sequence.
                    objDSMarks = objIMC.LoadRecords(strJobNo, strCRNo, strItemUserID, CInt(strSeqNo))
                    objIMC = Nothing

                    For Each objDRMarks In objDSMarks.Tables(0).Rows
                        ' The marks constructor string and Key have the same shape: job, CR, user,
                        ' Item_Number and Sequence_Number. For example, "J01", "C7", "U1", item 3
                        ' and sequence 1 give "J01C7U131". The Key goes through Int32 conversions,
                        ' so any padding on the number columns is dropped there.
                        objItemMarksAndNumbers = New ItemMarksAndNumbers(CType(objDRMarks("Job_Number"), String).Trim & _
                                    CType(objDRMarks("CR_Number"), String).Trim & _
                                    CType(objDRMarks("User_ID"), String).Trim & _
                                    CType(objDRMarks("Item_Number"), String) & _
                                    CType(objDRMarks("Sequence_Number"), String).ToString)
                        With objItemMarksAndNumbers
                            'Do not invoke validation while reading database values
                            .Loading = True

                            'Key Attributes
                            .Key = CType(objDRMarks("Job_Number"), String).Trim & _
                                    CType(objDRMarks("CR_Number"), String).Trim & _
                                    CType(objDRMarks("User_ID"), String).Trim & _
                                    CType(objDRMarks("Item_Number"), Int32).ToString & _
                                    CType(objDRMarks("Sequence_Number"), Int32).ToString
                            .JobNumber = CType(objDRMarks("Job_Number"), String).Trim
                            .CRNumber = CType(objDRMarks("CR_Number"), String).Trim
                            .UserID = CType(objDRMarks("User_ID"), String).Trim
                            .ItemNumber = CType(objDRMarks("Item_Number"), Int32)
                            .SequenceNumber = CType(objDRMarks("Sequence_Number"), Int32)
                            .MarksAndNumbers = CType(objDRMarks("Marks_And_Numbers"), String).Trim
                            If IsDBNull(objDRMarks("Complete_Indicator")) = True Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = CType(objDRMarks("Complete_Indicator"), Boolean)
                            End If
                            .TaskID = CType(objDRMarks("Task_ID"), String).Trim
                            If IsDBNull(objDRMarks("Time_Stamp")) Then
                                .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate 'Mindate
                            Else
                                .TimeStamp = CType(objDRMarks("Time_Stamp"), DateTime)
                            End If

                            'Enable validation now that data input is complete
                            .Loading = False

                        End With
                        ' The marks record is added only after its Loading flag is back to False.
                        ' Validation on it is therefore active from the moment it is in the item's
                        ' collection.
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next
                    objDRMarks = Nothing
                    objDSMarks = Nothing

                    'Read database contents of "ItemCASCProduct" table into a dataset
                    objICP = New QuareVel.DC.ItemCASCProductDC
                    ' Product rows are loaded per item in the same way as marks. Each product then
                    ' starts its own nested query for its additional records.
                    objDSCASC = objICP.LoadRecords(strJobNo, strCRNo, strItemUserID, CInt(strSeqNo))
                    objICP = Nothing

                    For Each objDRCASC In objDSCASC.Tables(0).Rows
                        ' The constructor string follows the description pattern: job, CR, user,
                        ' sequence, Item_Number and sequence again. The Key assigned below again
                        ' keeps only job, CR, user and sequence.
                        objItemCASCProduct = New ItemCASCProduct(CType(objDRCASC("Job_Number"), String).Trim & _
                                    CType(objDRCASC("CR_Number"), String).Trim & _
                                    CType(objDRCASC("User_ID"), String).Trim & _
                                    CType(objDRCASC("Sequence_Number"), Int32).ToString & _
                                    CType(objDRCASC("Item_Number"), String) & _
                                    CType(objDRCASC("Sequence_Number"), String).ToString)
                        With objItemCASCProduct
                            'Do not invoke validation while reading database values
                            .Loading = True

                            'Key Attributes
                            .Key = CType(objDRCASC("Job_Number"), String).Trim & CType(objDRCASC("CR_Number"), String).Trim & _
                                        CType(objDRCASC("User_ID"), String).Trim & CType(objDRCASC("Sequence_Number"), Int32).ToString
                            ' These properties must be set before the additional-records query
                            ' below, because that query reads .SequenceNumber and .CASCProductCode
                            ' back from this object.
                            .JobNumber = CType(objDRCASC("Job_Number"), String).Trim
                            .CRNumber = CType(objDRCASC("CR_Number"), String).Trim
                            .UserID = CType(objDRCASC("User_ID"), String).Trim
                            .ItemNumber = CType(objDRCASC("Item_Number"), Int32)
                            .SequenceNumber = CType(objDRCASC("Sequence_Number"), Int32)
                            .CASCProductCode = CType(objDRCASC("CASC_Product_Code"), String).Trim
                            .CASCProductQuantity = CType(objDRCASC("CASC_Product_Quantity"), Double)
                            .CASCProductUOM = CType(objDRCASC("CASC_Product_UOM"), String).Trim
                            If IsDBNull(objDRCASC("Complete_Indicator")) = True Then
                                .CompleteIndicator = False
                            Else
                                .CompleteIndicator = CType(objDRCASC("Complete_Indicator"), Boolean)
                            End If
                            .TaskID = CType(objDRCASC("Task_ID"), String).Trim
                            If IsDBNull(objDRCASC("Time_Stamp")) Then
                                .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate 'Mindate
                            Else
                                .TimeStamp = CType(objDRCASC("Time_Stamp"), DateTime)
                            End If

                            'Read database contents of "ItemCASCProductAdditional" table into a dataset
                            objICPA = New QuareVel.DC.ItemCASCProductAdditionalDC
                            ' The additional records are narrowed to this product by its sequence
                            ' number and trimmed product code as well as the item's key fields.
                            ' Moving this call above the assignments of those two properties would
                            ' query with their earlier values.
                            objDSAdditional = objICPA.LoadRecords(strJobNo, strCRNo, strItemUserID, CInt(strSeqNo), .SequenceNumber, .CASCProductCode)
                            objICPA = Nothing

                            For Each objDRAdditional In objDSAdditional.Tables(0).Rows
                                ' The constructor string uses the product code as read, but the
                                ' Key below trims it. For example, code "AB " with job "J01", CR
                                ' "C7", user "U1", item 3, sequence 1 and additional sequence 2
                                ' gives "J01C7U131AB 2" here and "J01C7U131AB2" as the Key.
                                objItemCASCProductAdditional = New ItemCASCProductAdditional(CType(objDRAdditional("Job_Number"), String).Trim & _
                                            CType(objDRAdditional("CR_Number"), String).Trim & _
                                            CType(objDRAdditional("User_ID"), String).Trim & _
                                            CType(objDRAdditional("Item_Number"), Int32).ToString & _
                                            CType(objDRAdditional("Sequence_Number"), String) & _
                                            CType(objDRAdditional("CASC_Product_Code"), String) & _
                                            CType(objDRAdditional("Additional_Sequence_Number"), String))
                                With objItemCASCProductAdditional
                                    'Do not invoke validation while reading database values
                                    .Loading = True

                                    'Key Attributes
                                    .Key = CType(objDRAdditional("Job_Number"), String).Trim & CType(objDRAdditional("CR_Number"), String).Trim & _
                                                CType(objDRAdditional("User_ID"), String).Trim & CType(objDRAdditional("Item_Number"), Int32).ToString & _
                                                CType(objDRAdditional("Sequence_Number"), Int32).ToString & CType(objDRAdditional("CASC_Product_Code"), String).Trim & _
                                               CType(objDRAdditional("Additional_Sequence_Number"), String)
                                    'JobNumber, CRNumber, UserID = Base2
                                    'ItemNumber, SequenceNumber, CASCProductCode, AdditionalSequenceNumber = Parent1
                                    .JobNumber = CType(objDRAdditional("Job_Number"), String).Trim
                                    .CRNumber = CType(objDRAdditional("CR_Number"), String).Trim
                                    .UserID = CType(objDRAdditional("User_ID"), String).Trim
                                    .ItemNumber = CType(objDRAdditional("Item_Number"), Int32)
                                    .SequenceNumber = CType(objDRAdditional("Sequence_Number"), Int32)
                                    .CASCProductCode = CType(objDRAdditional("CASC_Product_Code"), String).Trim
                                    ' The additional sequence number is cast to Int32 here but
                                    ' joined as a raw string in the Key and constructor. These two
                                    ' forms of the same column must therefore convert without
                                    ' error.
                                    .AdditionalSequenceNumber = CType(objDRAdditional("Additional_Sequence_Number"), Int32)

                                    .CASCCodeOne = CType(objDRAdditional("CASC_Code_One"), String).Trim
                                    .CASCCodeTwo = CType(objDRAdditional("CASC_Code_Two"), String).Trim
                                    .CASCCodeThree = CType(objDRAdditional("CASC_Code_Three"), String).Trim
                                    .EndUseDescription1 = CType(objDRAdditional("End_Use_Description_1"), String).Trim
                                    .EndUseDescription2 = CType(objDRAdditional("End_Use_Description_2"), String).Trim
                                    .EndUseDescription3 = CType(objDRAdditional("End_Use_Description_3"), String).Trim

                                    If IsDBNull(objDRAdditional("Complete_Indicator")) = True Then
                                        .CompleteIndicator = False
                                    Else
                                        .CompleteIndicator = CType(objDRAdditional("Complete_Indicator"), Boolean)
                                    End If
                                    .TaskID = CType(objDRAdditional("Task_ID"), String).Trim
                                    If IsDBNull(objDRAdditional("Time_Stamp")) Then
                                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate 'Mindate
                                    Else
                                        .TimeStamp = CType(objDRAdditional("Time_Stamp"), DateTime)
                                    End If

                                    'Enable validation now that data input is complete
                                    .Loading = False
                                End With
                                ' Each additional record is attached to the product while the
                                ' product itself still has Loading True. The product's Loading is
                                ' cleared only after all its additional records are in place.
                                objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                objItemCASCProductAdditional = Nothing
                            Next

                            'Enable validation now that data input is complete
                            .Loading = False
                        End With
                        ' The product goes into the item's collection only after its additional
                        ' records are attached and its validation has been switched back on.
                        objItem.ItemCASCProducts.Add(objItemCASCProduct)
                        objItemCASCProduct = Nothing
                    Next
                    objDRCASC = Nothing
                    objDSCASC = Nothing

                    'Item Certificate
                    objICC = New QuareVel.DC.ItemCertificateDC
                    ' Unlike the other children, the certificate comes from a single Load call
                    ' that returns one structure rather than a dataset. Each item therefore gets
                    ' exactly one certificate.
                    objICert = objICC.Load(strJobNo, strCRNo, strItemUserID, CInt(strSeqNo))
                    objICC = Nothing

                    ' The code assigns into objItem.ItemCertificate but never creates it, so Item
                    ' must already hold a non-null certificate object. Otherwise this line throws
                    ' NullReferenceException.
                    objItem.ItemCertificate.JobNumber = objICert.JobNumber
                    objItem.ItemCertificate.CRNumber = objICert.CRNumber
                    objItem.ItemCertificate.UserID = objICert.UserID
                    objItem.ItemCertificate.ItemNumber = objICert.ItemNumber
                    objItem.ItemCertificate.ItemCertificateQuantity = objICert.ItemCertificateQuantity
                    objItem.ItemCertificate.ItemCertificateUOM = objICert.ItemCertificateUOM
                    objItem.ItemCertificate.ItemValue = objICert.ItemValue
                    objItem.ItemCertificate.CIFFOBAmount = objICert.CIFFOBAmount
                    objItem.ItemCertificate.ManufacturingCostDate = objICert.ManufacturingCostDate
                    objItem.ItemCertificate.TextileCategoryCode = objICert.TextileCategoryCode
                    objItem.ItemCertificate.TextileQuotaQuantity = objICert.TextileQuotaQuantity
                    objItem.ItemCertificate.TextileQuotaUOM = objICert.TextileQuotaUOM
                    objItem.ItemCertificate.ItemInvoiceNumber = objICert.ItemInvoiceNumber
                    objItem.ItemCertificate.ItemInvoiceDate = objICert.ItemInvoiceDate
                    objItem.ItemCertificate.OriginCriterion1 = objICert.OriginCriterion1
                    objItem.ItemCertificate.OriginCriterion2 = objICert.OriginCriterion2
                    objItem.ItemCertificate.OriginCriterion3 = objICert.OriginCriterion3
                    objItem.ItemCertificate.CertificateHSCode = objICert.CertificateHSCode
                    objItem.ItemCertificate.ContentPercent = objICert.ContentPercent

                    ' The certificate's CompleteIndicator, TaskID and TimeStamp are copied as the
                    ' structure holds them, with no DBNull or MinDate handling at this level.
                    objItem.ItemCertificate.CompleteIndicator = objICert.CompleteIndicator

                    objItem.ItemCertificate.TaskID = objICert.TaskID

                    objItem.ItemCertificate.TimeStamp = objICert.TimeStamp

                    ' The item-level completion flag, task and time stamp are set after all child
                    ' records have loaded. They still fall inside the Loading window, so no
                    ' validation runs on them.
                    If IsDBNull(objDR("Complete_Indicator")) Then
                        objItem.CompleteIndicator = False
                    Else
                        objItem.CompleteIndicator = CType(objDR("Complete_Indicator"), Boolean)
                    End If

                    objItem.TaskID = CType(objDR("Task_ID"), String).Trim

                    If IsDBNull(objDR("Time_Stamp")) Then
                        objItem.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        objItem.TimeStamp = CType(objDR("Time_Stamp"), DateTime)
                    End If

                    ' The column and property names are spelled as shown. Renaming either one
                    ' requires the other side, and the data component's result columns, to match.
                    If IsDBNull(objDR("Item_CertficateCDS_Indicator")) = True Then
                        objItem.ItemCertficateCDSIndicator = False
                    Else
                        objItem.ItemCertficateCDSIndicator = CType(objDR("Item_CertficateCDS_Indicator"), Boolean)
                    End If

                    'Enable validation now that data input is complete
                    objItem.Loading = False

                End With
                'Method for collection to add an item                
                Add(objItem)
            Next
            ' The top-level dataset is released only after every item row and its children have
            ' been added. A failure skips this line and goes straight to the Catch.
            objDS = Nothing
        Catch ex As Exception
            ' The exception is rethrown to the caller unchanged. Items added before the failing
            ' row stay in the dictionary, and nothing is rolled back.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Refresh is the only way to reload a collection created with blnLoad False. It also replaces
    ''' the contents of one already loaded, possibly with different job, CR or user values.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        'Clear collection before reloading
        Dictionary.Clear()
        ' The dictionary is cleared first so that reloaded keys don't collide with old ones in
        ' Add. If Load fails partway, the collection keeps only the rows read before the failure.
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub
End Class
