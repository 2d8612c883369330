Imports System
Imports System.Windows.Forms
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Partial Public Class ItemDC
    Inherits MarshalByRefObject

#Region " Public Methods "


    ''' <summary>
    ''' Saves one permit item and replaces its descriptions, marks and numbers, CASC products and
    ''' certificate, all in one transaction on the database type named in configuration. The four
    ''' ByRef arguments select the item row but are never assigned here, so callers get them back
    ''' unchanged. On a failure inside the transaction the work is rolled back and the exception is
    ''' rethrown to the caller.
    ''' </summary>
    Public Sub Update(ByVal sItem As structItem, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItem.Update
        ' Read once per call. The value must exactly match one of the Case labels below, "MySQL",
        ' "SQLEXPRESS" or "SQLite", for any database work to happen.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        '// set values
        Me.JobNumber = sItem.JobNumber
        ' Every field of this instance is overwritten from sItem before any database work begins.
        ' The instance therefore holds the new values even when the save below fails and is rolled
        ' back.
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

        ' Each branch runs the same steps in the same order. It updates the item row, deletes the
        ' four child sets, re-saves descriptions, marks and numbers and CASC products, and saves
        ' the certificate last. It commits only after all of that succeeds.
        Select Case strDatabaseType
            Case "MySQL"
                '// Update into permit system database
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim dbConnection As New MySqlConnection(strConnectionString)
                Dim dbTransaction As MySqlTransaction = Nothing
                Dim dbCommand As New MySqlCommand

                ' Everything from opening the connection to Commit sits in one Try. A failure in
                ' the item update or in any child save therefore reaches a handler that rolls back
                ' the whole set.
                Try
                    '// open connection
                    dbConnection.Open()

                    '// begin transaction
                    dbTransaction = dbConnection.BeginTransaction()

                    With dbCommand
                        '// set command object properties
                        .Connection = dbConnection
                        ' The timeout is in seconds and applies to this UPDATE only. The child DCs
                        ' below are handed dbTransaction and run their own commands.
                        .CommandTimeout = 120
                        '// set sql command
                        .CommandText = "UPDATE " & _
                                        "TTEC_TED_ITEM " & _
                                        "SET " & _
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
                                    "WHERE " & _
                                        "(Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"

                        '// Add parameters to command
                        .Parameters.Add("?HS_Code", Me.HSCode)
                        .Parameters.Add("?Short_Code", Me.ShortCode)
                        .Parameters.Add("?HS_Type", Me.HSType)
                        .Parameters.Add("?Duty_Rate_Type", Me.DutyRateType)
                        ' The flag columns get 1 or 0 rather than a Boolean value, and all three
                        ' branches follow this form. It applies to the dutiable, controlled and
                        ' complete flags, plus the certificate CDS flag on the other two stores.
                        If Me.DutiableIndicator Then
                            .Parameters.Add("?Dutiable_Indicator", 1)
                        Else
                            .Parameters.Add("?Dutiable_Indicator", 0)
                        End If
                        If Me.ControlledIndicator Then
                            .Parameters.Add("?Controlled_Indicator", 1)
                        Else
                            .Parameters.Add("?Controlled_Indicator", 0)
                        End If
                        .Parameters.Add("?Item_Quantity", Me.ItemQuantity)
                        .Parameters.Add("?Item_UOM", Me.ItemUOM)
                        .Parameters.Add("?Total_Dutiable_Quantity", Me.TotalDutiableQuantity)
                        .Parameters.Add("?Total_Dutiable_UOM", Me.TotalDutiableUOM)
                        .Parameters.Add("?Dutiable_Quantity", Me.DutiableQuantity)
                        .Parameters.Add("?Dutiable_UOM", Me.DutiableUOM)
                        .Parameters.Add("?Alcohol_Percent_Quantity", Me.AlcoholPercentQuantity)
                        .Parameters.Add("?Alcohol_Percent_UOM", Me.AlcoholPercentUOM)
                        .Parameters.Add("?Country_Origin", Me.CountryOrigin)
                        .Parameters.Add("?CIF_FOB_Amount", Me.CIFFOBAmount)
                        .Parameters.Add("?Last_Selling_Price_Amount", Me.LastSellingPriceAmount)
                        .Parameters.Add("?Unit_Price_Amount", Me.UnitPriceAmount)
                        .Parameters.Add("?Unit_Price_Currency_Code", Me.UnitPriceCurrencyCode)
                        .Parameters.Add("?Unit_Price_Exchange_Rate", Me.UnitPriceExchangeRate)
                        .Parameters.Add("?Optional_Item_Charge_Amount", Me.OptionalItemChargeAmount)
                        .Parameters.Add("?Optional_Item_Charge_Currency_Code", Me.OptionalItemChargeCurrencyCode)
                        .Parameters.Add("?Optional_Item_Charge_Exchange_Rate", Me.OptionalItemChargeExchangeRate)
                        .Parameters.Add("?Brand_Name", Me.BrandName)
                        .Parameters.Add("?Model_Description", Me.ModelDescription)
                        .Parameters.Add("?Dangerous_Goods_Indicator", Me.DangerousGoodsIndicator)
                        .Parameters.Add("?Outer_Pack_Quantity", Me.OuterPackQuantity)
                        .Parameters.Add("?Outer_Pack_UOM", Me.OuterPackUOM)
                        .Parameters.Add("?In_Pack_Quantity", Me.InPackQuantity)
                        .Parameters.Add("?In_Pack_UOM", Me.InPackUOM)
                        .Parameters.Add("?Inner_Pack_Quantity", Me.InnerPackQuantity)
                        .Parameters.Add("?Inner_Pack_UOM", Me.InnerPackUOM)
                        .Parameters.Add("?Inmost_Pack_Quantity", Me.InmostPackQuantity)
                        .Parameters.Add("?Inmost_Pack_UOM", Me.InmostPackUOM)
                        .Parameters.Add("?Current_Lot_Number", Me.CurrentLotNumber)
                        .Parameters.Add("?Previous_Lot_Number", Me.PreviousLotNumber)
                        .Parameters.Add("?Marking", Me.Marking)
                        .Parameters.Add("?InMAWBOUCROBL_Number", Me.InMAWBOUCROBLNumber)
                        .Parameters.Add("?OutMAWBOUCROBL_Number", Me.OutMAWBOUCROBLNumber)
                        .Parameters.Add("?InHAWBHUCRHBL_Number", Me.InHAWBHUCRHBLNumber)
                        .Parameters.Add("?OutHAWBHUCRHBL_Number", Me.OutHAWBHUCRHBLNumber)
                        .Parameters.Add("?Item_Invoice_Number", Me.ItemInvoiceNumber)
                        .Parameters.Add("?Engine_Capacity_Value", Me.EngineCapacityValue)
                        .Parameters.Add("?Engine_Capacity_Code", Me.EngineCapacityCode)
                        .Parameters.Add("?Vehicle_Type", Me.VehicleType)
                        .Parameters.Add("?Vehicle_Registration_Number", Me.VehicleRegistrationNumber)
                        ' An OriginalRegistrationDate equal to CalnoRixConstant.MinDate is written as
                        ' a database NULL. Any other date is stored as given. The same test guards
                        ' this column in all three branches.
                        If Me.OriginalRegistrationDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Original_Registration_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Original_Registration_Date", Me.OriginalRegistrationDate)
                        End If

                        .Parameters.Add("?Preferential_Code", Me.PreferentialCode)
                        .Parameters.Add("?Goods_Services_Tax_Percent", Me.GoodsServicesTaxPercent)
                        .Parameters.Add("?Goods_Services_Tax_Amount", Me.GoodsServicesTaxAmount)
                        .Parameters.Add("?Excise_Duty_Rate_Value", Me.ExciseDutyRateValue)
                        .Parameters.Add("?Excise_Duty_Rate_UOM", Me.ExciseDutyRateUOM)
                        .Parameters.Add("?Excise_Duty_Rate_Amount", Me.ExciseDutyRateAmount)
                        .Parameters.Add("?Customs_Duty_Rate_Value", Me.CustomsDutyRateValue)
                        .Parameters.Add("?Customs_Duty_Rate_UOM", Me.CustomsDutyRateUOM)
                        .Parameters.Add("?Customs_Duty_Rate_Amount", Me.CustomsDutyRateAmount)
                        .Parameters.Add("?Other_Tax_Rate_Value", Me.OtherTaxRateValue)
                        .Parameters.Add("?Other_Tax_Rate_UOM", Me.OtherTaxRateUOM)
                        .Parameters.Add("?Other_Tax_Amount", Me.OtherTaxAmount)
                        .Parameters.Add("?Goods_Services_Tax_Refund_Amount", Me.GoodsServicesTaxRefundAmount)
                        .Parameters.Add("?Excise_Duty_Refund_Amount", Me.ExciseDutyRefundAmount)
                        .Parameters.Add("?Customs_Duty_Refund_Amount", Me.CustomsDutyRefundAmount)
                        .Parameters.Add("?Other_Tax_Refund_Amount", Me.OtherTaxRefundAmount)
                        If Me.CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' The stored Time_Stamp is the local clock at the moment of saving. The
                        ' sItem.TimeStamp value copied into Me.TimeStamp above is not written to
                        ' the row.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The WHERE keys come from the ByRef arguments, not from the key fields
                        ' copied from sItem into Me, so the row updated is the one the arguments
                        ' name. The row count from ExecuteNonQuery is not read. If no row matches,
                        ' nothing signals it, and the child rows below are still deleted and
                        ' re-saved.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        '// execute command
                        .ExecuteNonQuery()
                    End With

                    '******************************************************
                    '// ITEM DESCRIPTION
                    Dim objItemDescriptionDC As New ItemDescriptionDC

                    ' ITEM DESCRIPTION
                    objItemDescriptionDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                    objItemDescriptionDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "CDS")
                    ' All four child sets are deleted before any child is saved, and all of them
                    ' run on dbTransaction. A failure in any later save therefore also undoes
                    ' these deletes on rollback. Each delete receives the job, CR and user
                    ' numbers and intSequenceNumber, so only this goods line's children go; the
                    ' certificate's descriptions ("CDS") are saved again with the certificate.
                    objItemDescriptionDC = Nothing

                    ' ITEM MARKS AND NUMBERS
                    Dim objItemMarksAndNumbersDC As New ItemMarksAndNumbersDC
                    objItemMarksAndNumbersDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemDescriptionDC = Nothing

                    ' CASC PRODUCT
                    Dim objItemCASCProductDC As New ItemCASCProductDC
                    objItemCASCProductDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCASCProductDC = Nothing

                    ' CERTIFICATE
                    Dim objItemCertificateDC As New ItemCertificateDC
                    objItemCertificateDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCertificateDC = Nothing

                    ' Descriptions are re-saved from Me.ItemDescriptions in array order. An empty
                    ' array runs no iteration, so the item is left with no description rows after
                    ' the delete above. If the array is Nothing, reading Length throws, and the
                    ' generic handler rolls everything back.
                    For intCount As Integer = 0 To ItemDescriptions.Length - 1
                        objItemDescriptionDC = New ItemDescriptionDC

                        '// some sanity checking
                        If ItemDescriptions(intCount).JobNumber Is Nothing _
                            Or ItemDescriptions(intCount).CRNumber Is Nothing _
                            Or ItemDescriptions(intCount).UserID Is Nothing Then

                            ' An entry with any of its three keys set to Nothing is skipped
                            ' silently and is not saved. Its array index is still used up, which
                            ' shifts the numbers generated below.
                            Continue For

                        ElseIf ItemDescriptions(intCount).JobNumber = "" _
                            Or ItemDescriptions(intCount).CRNumber = "" _
                            Or ItemDescriptions(intCount).UserID = "" Then

                            ' An entry with an empty key is skipped the same way. Only entries
                            ' with all three keys present reach Save.
                            Continue For

                            '// get item sequence number
                        ElseIf ItemDescriptions(intCount).SequenceNumber = 0 Then
                            ' Only entries whose SequenceNumber is 0 get a number, and it is their
                            ' array position plus one, not a count of the entries saved so far.
                            ' Skipped entries therefore leave gaps. For example, with three
                            ' entries where the first has an empty UserID, the second and third
                            ' get 2 and 3, and no 1 is written. Entries that already carry a
                            ' number keep it, and a generated number passes over any number that
                            ' another entry holds.
                            ItemDescriptions(intCount).SequenceNumber = FreeSequenceNumber(ItemDescriptions, intCount + 1, Function(d) d.SequenceNumber)
                            ' ItemNumber ties the child to this item through Me.SequenceNumber,
                            ' which was copied from sItem, not through the intSequenceNumber
                            ' argument used in the WHERE clause. It is set only together with a
                            ' generated SequenceNumber. Entries that arrive already numbered keep
                            ' whatever ItemNumber they carried.
                            ItemDescriptions(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add record to database
                        objItemDescriptionDC.Save(dbTransaction, ItemDescriptions(intCount))

                        objItemDescriptionDC = Nothing
                    Next

                    ' Marks and numbers follow the same skip and numbering rules as the
                    ' descriptions. Their position-based numbers are counted within this array
                    ' alone.
                    For intCount As Integer = 0 To ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbersDC = New ItemMarksAndNumbersDC
                        '// some sanity checking
                        If ItemMarksAndNumbers(intCount).JobNumber Is Nothing _
                            Or ItemMarksAndNumbers(intCount).CRNumber Is Nothing _
                            Or ItemMarksAndNumbers(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemMarksAndNumbers(intCount).JobNumber = "" _
                            Or ItemMarksAndNumbers(intCount).CRNumber = "" _
                            Or ItemMarksAndNumbers(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemMarksAndNumbers(intCount).SequenceNumber = 0 Then
                            ItemMarksAndNumbers(intCount).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, intCount + 1, Function(m) m.SequenceNumber)
                            ItemMarksAndNumbers(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add record to database
                        objItemMarksAndNumbersDC.Save(dbTransaction, ItemMarksAndNumbers(intCount))

                        objItemMarksAndNumbersDC = Nothing
                    Next

                    ' CASC products follow the same skip and numbering rules, counted within their
                    ' own array. An empty array leaves the item with no CASC product rows.
                    For intCount As Integer = 0 To ItemCASCProducts.Length - 1
                        objItemCASCProductDC = New ItemCASCProductDC

                        '// some sanity checking
                        If ItemCASCProducts(intCount).JobNumber Is Nothing _
                            Or ItemCASCProducts(intCount).CRNumber Is Nothing _
                            Or ItemCASCProducts(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemCASCProducts(intCount).JobNumber = "" _
                            Or ItemCASCProducts(intCount).CRNumber = "" _
                            Or ItemCASCProducts(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemCASCProducts(intCount).SequenceNumber = 0 Then
                            ItemCASCProducts(intCount).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, intCount + 1, Function(c) c.SequenceNumber)
                            ItemCASCProducts(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add item record to database
                        objItemCASCProductDC.Save(dbTransaction, ItemCASCProducts(intCount))

                        objItemCASCProductDC = Nothing
                    Next

                    '******************************************************
                    objItemCertificateDC = New ItemCertificateDC
                    ' The certificate is passed to Save as it is, without the key checks applied
                    ' to the arrays above. It goes after its old record was deleted and before
                    ' Commit. Commit comes only after this last save, so the item and all of its
                    ' children change together or not at all.
                    objItemCertificateDC.Save(dbTransaction, ItemCertificate)
                    objItemCertificateDC = Nothing

                    '// commit transaction
                    dbTransaction.Commit()
                    dbTransaction = Nothing
                    dbCommand = Nothing
                    dbConnection.Close()

                Catch SQLEx As MySqlException
                    ' CalnoRixExceptionEvent.LogNoPrompt is called only when the current Windows user
                    ' is in the built-in Administrators role. ErrorDatabase.LogException is called
                    ' for every database exception, whatever the role.
                    If My.User.IsInRole( _
                      ApplicationServices. _
                      BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLEx)
                    End If
                    ErrorDatabase.LogException(SQLEx)

                    ' Rollback undoes the item update together with every child delete and save
                    ' done so far. The exception is then rethrown, so the caller sees the failure.
                    ' This branch shows no dialog of its own.
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbCommand = Nothing
                    dbConnection.Close()
                    Throw SQLEx

                Catch ex As Exception
                    ' Failures that are not database exceptions, including ones raised inside the
                    ' child DCs, are rolled back and rethrown with no logging and no message.
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbCommand = Nothing
                    dbConnection.Close()
                    Throw ex
                End Try
            ' Same steps as the MySQL branch, with @-named parameters for SqlClient. This
            ' statement also writes Item_CertficateCDS_Indicator.
            Case "SQLEXPRESS"
                '// Update into permit system database
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim dbConnection As New SqlConnection(strConnectionString)
                Dim dbTransaction As SqlTransaction = Nothing
                Dim dbCommand As New SqlCommand

                Try
                    '// open connection
                    dbConnection.Open()

                    '// begin transaction
                    dbTransaction = dbConnection.BeginTransaction()

                    With dbCommand
                        '// set command object properties
                        .Connection = dbConnection
                        .Transaction = dbTransaction
                        ' Seconds, and it applies to this UPDATE only, as in the MySQL branch.
                        .CommandTimeout = 120
                        '// set sql command
                        .CommandText = "UPDATE " & _
                                        "TTEC_TED_ITEM " & _
                                        "SET " & _
                                        "HS_Code = @HS_Code, " & _
                                        "Short_Code = @Short_Code, " & _
                                        "HS_Type = @HS_Type, " & _
                                        "Duty_Rate_Type = @Duty_Rate_Type, " & _
                                        "Dutiable_Indicator = @Dutiable_Indicator, " & _
                                        "Controlled_Indicator = @Controlled_Indicator, " & _
                                        "Item_Quantity = @Item_Quantity, " & _
                                        "Item_UOM = @Item_UOM, " & _
                                        "Total_Dutiable_Quantity = @Total_Dutiable_Quantity, " & _
                                        "Total_Dutiable_UOM = @Total_Dutiable_UOM, " & _
                                        "Dutiable_Quantity = @Dutiable_Quantity, " & _
                                        "Dutiable_UOM = @Dutiable_UOM, " & _
                                        "Alcohol_Percent_Quantity = @Alcohol_Percent_Quantity, " & _
                                        "Alcohol_Percent_UOM = @Alcohol_Percent_UOM, " & _
                                        "Country_Origin = @Country_Origin, " & _
                                        "CIF_FOB_Amount = @CIF_FOB_Amount, " & _
                                        "Last_Selling_Price_Amount = @Last_Selling_Price_Amount, " & _
                                        "Unit_Price_Amount = @Unit_Price_Amount, " & _
                                        "Unit_Price_Currency_Code = @Unit_Price_Currency_Code, " & _
                                        "Unit_Price_Exchange_Rate = @Unit_Price_Exchange_Rate, " & _
                                        "Optional_Item_Charge_Amount = @Optional_Item_Charge_Amount, " & _
                                        "Optional_Item_Charge_Currency_Code = @Optional_Item_Charge_Currency_Code, " & _
                                        "Optional_Item_Charge_Exchange_Rate = @Optional_Item_Charge_Exchange_Rate, " & _
                                        "Brand_Name = @Brand_Name, " & _
                                        "Model_Description = @Model_Description, " & _
                                        "Dangerous_Goods_Indicator = @Dangerous_Goods_Indicator, " & _
                                        "Outer_Pack_Quantity = @Outer_Pack_Quantity, " & _
                                        "Outer_Pack_UOM = @Outer_Pack_UOM, " & _
                                        "In_Pack_Quantity = @In_Pack_Quantity, " & _
                                        "In_Pack_UOM = @In_Pack_UOM, " & _
                                        "Inner_Pack_Quantity = @Inner_Pack_Quantity, " & _
                                        "Inner_Pack_UOM = @Inner_Pack_UOM, " & _
                                        "Inmost_Pack_Quantity = @Inmost_Pack_Quantity, " & _
                                        "Inmost_Pack_UOM = @Inmost_Pack_UOM, " & _
                                        "Current_Lot_Number = @Current_Lot_Number, " & _
                                        "Previous_Lot_Number = @Previous_Lot_Number, " & _
                                        "Marking = @Marking, " & _
                                        "InMAWBOUCROBL_Number = @InMAWBOUCROBL_Number, " & _
                                        "OutMAWBOUCROBL_Number = @OutMAWBOUCROBL_Number, " & _
                                        "InHAWBHUCRHBL_Number = @InHAWBHUCRHBL_Number, " & _
                                        "OutHAWBHUCRHBL_Number = @OutHAWBHUCRHBL_Number, " & _
                                        "Item_Invoice_Number = @Item_Invoice_Number, " & _
                                        "Engine_Capacity_Value = @Engine_Capacity_Value, " & _
                                        "Engine_Capacity_Code = @Engine_Capacity_Code, " & _
                                        "Vehicle_Type = @Vehicle_Type, " & _
                                        "Vehicle_Registration_Number = @Vehicle_Registration_Number, " & _
                                        "Original_Registration_Date = @Original_Registration_Date, " & _
                                        "Preferential_Code = @Preferential_Code, " & _
                                        "Goods_Services_Tax_Percent = @Goods_Services_Tax_Percent, " & _
                                        "Goods_Services_Tax_Amount = @Goods_Services_Tax_Amount, " & _
                                        "Excise_Duty_Rate_Value = @Excise_Duty_Rate_Value, " & _
                                        "Excise_Duty_Rate_UOM = @Excise_Duty_Rate_UOM, " & _
                                        "Excise_Duty_Rate_Amount = @Excise_Duty_Rate_Amount, " & _
                                        "Customs_Duty_Rate_Value = @Customs_Duty_Rate_Value, " & _
                                        "Customs_Duty_Rate_UOM = @Customs_Duty_Rate_UOM, " & _
                                        "Customs_Duty_Rate_Amount = @Customs_Duty_Rate_Amount, " & _
                                        "Other_Tax_Rate_Value = @Other_Tax_Rate_Value, " & _
                                        "Other_Tax_Rate_UOM = @Other_Tax_Rate_UOM, " & _
                                        "Other_Tax_Amount = @Other_Tax_Amount, " & _
                                        "Goods_Services_Tax_Refund_Amount = @Goods_Services_Tax_Refund_Amount, " & _
                                        "Excise_Duty_Refund_Amount = @Excise_Duty_Refund_Amount, " & _
                                        "Customs_Duty_Refund_Amount = @Customs_Duty_Refund_Amount, " & _
                                        "Other_Tax_Refund_Amount = @Other_Tax_Refund_Amount, " & _
                                        "Complete_Indicator = @Complete_Indicator, " & _
                                        "Task_ID = @Task_ID, " & _
                                        "Time_Stamp = @Time_Stamp, " & _
                                        "Item_CertficateCDS_Indicator = @Item_CertficateCDS_Indicator " & _
                                    "WHERE " & _
                                        "(Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                        '// Add parameters to command
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        ' With AddWithValue, SqlClient takes each parameter's type from the .NET
                        ' type of its value. A value of Nothing, such as an unset string field,
                        ' leaves the parameter unsupplied, and SQL Server then rejects the whole
                        ' statement. String fields therefore have to be set, even if only to an
                        ' empty string, before this branch runs.
                        .Parameters.AddWithValue("@Short_Code", Me.ShortCode)
                        .Parameters.AddWithValue("@HS_Type", Me.HSType)
                        .Parameters.AddWithValue("@Duty_Rate_Type", Me.DutyRateType)
                        If Me.DutiableIndicator Then
                            .Parameters.AddWithValue("@Dutiable_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Dutiable_Indicator", 0)
                        End If
                        If Me.ControlledIndicator Then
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
                        ' MinDate is written as NULL here too. DBNull.Value is passed rather than
                        ' Nothing, because SqlClient treats a Nothing value as a missing
                        ' parameter.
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
                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' The local clock at save time again, not the TimeStamp taken from sItem.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        ' This parameter is added after the WHERE keys. SqlClient binds by name,
                        ' so the order of Add calls does not have to follow the order in the
                        ' statement text.
                        If Me.ItemCertficateCDSIndicator Then
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
                        End If
                        '// execute command
                        .ExecuteNonQuery()
                    End With

                    '******************************************************
                    '// ITEM DESCRIPTION
                    Dim objItemDescriptionDC As New ItemDescriptionDC

                    ' ITEM DESCRIPTION
                    objItemDescriptionDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                    objItemDescriptionDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "CDS")
                    ' The deletes again come before every save and share dbTransaction, so a later
                    ' failure restores the old child rows on rollback.
                    objItemDescriptionDC = Nothing

                    ' ITEM MARKS AND NUMBERS
                    Dim objItemMarksAndNumbersDC As New ItemMarksAndNumbersDC
                    objItemMarksAndNumbersDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemDescriptionDC = Nothing

                    ' CASC PRODUCT
                    Dim objItemCASCProductDC As New ItemCASCProductDC
                    objItemCASCProductDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCASCProductDC = Nothing

                    ' CERTIFICATE
                    Dim objItemCertificateDC As New ItemCertificateDC
                    objItemCertificateDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCertificateDC = Nothing

                    ' Same skip and numbering rules as in the MySQL branch. Numbers come from
                    ' array position plus one, and ItemNumber comes from Me.SequenceNumber.
                    For intCount As Integer = 0 To ItemDescriptions.Length - 1
                        objItemDescriptionDC = New ItemDescriptionDC

                        '// some sanity checking
                        If ItemDescriptions(intCount).JobNumber Is Nothing _
                            Or ItemDescriptions(intCount).CRNumber Is Nothing _
                            Or ItemDescriptions(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemDescriptions(intCount).JobNumber = "" _
                            Or ItemDescriptions(intCount).CRNumber = "" _
                            Or ItemDescriptions(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemDescriptions(intCount).SequenceNumber = 0 Then
                            ItemDescriptions(intCount).SequenceNumber = FreeSequenceNumber(ItemDescriptions, intCount + 1, Function(d) d.SequenceNumber)
                            ItemDescriptions(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add record to database
                        objItemDescriptionDC.Save(dbTransaction, ItemDescriptions(intCount))

                        objItemDescriptionDC = Nothing
                    Next

                    ' Marks and numbers, with the same rules as the descriptions above.
                    For intCount As Integer = 0 To ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbersDC = New ItemMarksAndNumbersDC
                        '// some sanity checking
                        If ItemMarksAndNumbers(intCount).JobNumber Is Nothing _
                            Or ItemMarksAndNumbers(intCount).CRNumber Is Nothing _
                            Or ItemMarksAndNumbers(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemMarksAndNumbers(intCount).JobNumber = "" _
                            Or ItemMarksAndNumbers(intCount).CRNumber = "" _
                            Or ItemMarksAndNumbers(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemMarksAndNumbers(intCount).SequenceNumber = 0 Then
                            ItemMarksAndNumbers(intCount).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, intCount + 1, Function(m) m.SequenceNumber)
                            ItemMarksAndNumbers(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add record to database
                        objItemMarksAndNumbersDC.Save(dbTransaction, ItemMarksAndNumbers(intCount))

                        objItemMarksAndNumbersDC = Nothing
                    Next

                    ' CASC products, with the same rules as the descriptions above.
                    For intCount As Integer = 0 To ItemCASCProducts.Length - 1
                        objItemCASCProductDC = New ItemCASCProductDC

                        '// some sanity checking
                        If ItemCASCProducts(intCount).JobNumber Is Nothing _
                            Or ItemCASCProducts(intCount).CRNumber Is Nothing _
                            Or ItemCASCProducts(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemCASCProducts(intCount).JobNumber = "" _
                            Or ItemCASCProducts(intCount).CRNumber = "" _
                            Or ItemCASCProducts(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemCASCProducts(intCount).SequenceNumber = 0 Then
                            ItemCASCProducts(intCount).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, intCount + 1, Function(c) c.SequenceNumber)
                            ItemCASCProducts(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add item record to database
                        objItemCASCProductDC.Save(dbTransaction, ItemCASCProducts(intCount))

                        objItemCASCProductDC = Nothing
                    Next

                    '******************************************************
                    objItemCertificateDC = New ItemCertificateDC
                    ' Saved without key checks, as the last step before Commit.
                    objItemCertificateDC.Save(dbTransaction, ItemCertificate)
                    objItemCertificateDC = Nothing

                    '// commit transaction
                    dbTransaction.Commit()
                    dbTransaction = Nothing
                    dbCommand = Nothing
                    dbConnection.Close()

                Catch SQLEx As SqlException
                    ' Rolls back the item update and every child change made so far, before the
                    ' dialog below, so no lock is held while it waits.
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    ' Cleared first, so that text from an earlier failure on this instance can
                    ' never be shown for this one.
                    Me.mstrErrorMessage = ""
                    ' The text is looked up by the SQL Server error number under the SQLEXPRESS
                    ' messages.
                    Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLEx.Number.ToString)
                    ' An empty or blank lookup falls back to the general text. Both dialogs are
                    ' modal and come after Rollback.
                    If Len(Me.mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Update Item")
                    Else
                        MessageBox.Show("Item - " & Me.mstrErrorMessage, "Update Item")
                    End If

                    '// log exception
                    If My.User.IsInRole( _
                      ApplicationServices. _
                      BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLEx)
                    End If
                    ErrorDatabase.LogException(SQLEx)

                    dbCommand = Nothing
                    dbConnection.Close()
                    Throw SQLEx

                Catch ex As Exception
                    ' Non-database failures are rolled back and rethrown without a message or
                    ' logging.
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbCommand = Nothing
                    dbConnection.Close()
                    Throw ex
                End Try
            ' Same statement and parameters as the SQL Server branch. System.Data.SQLite also
            ' binds @-named parameters by name.
            Case "SQLite"
                '// Update into permit system database
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim dbConnection As New System.Data.SQLite.SQLiteConnection(strConnectionString)
                Dim dbTransaction As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim dbCommand As New System.Data.SQLite.SQLiteCommand

                Try
                    '// open connection
                    dbConnection.Open()

                    '// begin transaction
                    dbTransaction = dbConnection.BeginTransaction()

                    With dbCommand
                        '// set command object properties
                        .Connection = dbConnection
                        .CommandTimeout = 120
                        '// set sql command
                        .CommandText = "UPDATE " & _
                                        "TTEC_TED_ITEM " & _
                                        "SET " & _
                                        "HS_Code = @HS_Code, " & _
                                        "Short_Code = @Short_Code, " & _
                                        "HS_Type = @HS_Type, " & _
                                        "Duty_Rate_Type = @Duty_Rate_Type, " & _
                                        "Dutiable_Indicator = @Dutiable_Indicator, " & _
                                        "Controlled_Indicator = @Controlled_Indicator, " & _
                                        "Item_Quantity = @Item_Quantity, " & _
                                        "Item_UOM = @Item_UOM, " & _
                                        "Total_Dutiable_Quantity = @Total_Dutiable_Quantity, " & _
                                        "Total_Dutiable_UOM = @Total_Dutiable_UOM, " & _
                                        "Dutiable_Quantity = @Dutiable_Quantity, " & _
                                        "Dutiable_UOM = @Dutiable_UOM, " & _
                                        "Alcohol_Percent_Quantity = @Alcohol_Percent_Quantity, " & _
                                        "Alcohol_Percent_UOM = @Alcohol_Percent_UOM, " & _
                                        "Country_Origin = @Country_Origin, " & _
                                        "CIF_FOB_Amount = @CIF_FOB_Amount, " & _
                                        "Last_Selling_Price_Amount = @Last_Selling_Price_Amount, " & _
                                        "Unit_Price_Amount = @Unit_Price_Amount, " & _
                                        "Unit_Price_Currency_Code = @Unit_Price_Currency_Code, " & _
                                        "Unit_Price_Exchange_Rate = @Unit_Price_Exchange_Rate, " & _
                                        "Optional_Item_Charge_Amount = @Optional_Item_Charge_Amount, " & _
                                        "Optional_Item_Charge_Currency_Code = @Optional_Item_Charge_Currency_Code, " & _
                                        "Optional_Item_Charge_Exchange_Rate = @Optional_Item_Charge_Exchange_Rate, " & _
                                        "Brand_Name = @Brand_Name, " & _
                                        "Model_Description = @Model_Description, " & _
                                        "Dangerous_Goods_Indicator = @Dangerous_Goods_Indicator, " & _
                                        "Outer_Pack_Quantity = @Outer_Pack_Quantity, " & _
                                        "Outer_Pack_UOM = @Outer_Pack_UOM, " & _
                                        "In_Pack_Quantity = @In_Pack_Quantity, " & _
                                        "In_Pack_UOM = @In_Pack_UOM, " & _
                                        "Inner_Pack_Quantity = @Inner_Pack_Quantity, " & _
                                        "Inner_Pack_UOM = @Inner_Pack_UOM, " & _
                                        "Inmost_Pack_Quantity = @Inmost_Pack_Quantity, " & _
                                        "Inmost_Pack_UOM = @Inmost_Pack_UOM, " & _
                                        "Current_Lot_Number = @Current_Lot_Number, " & _
                                        "Previous_Lot_Number = @Previous_Lot_Number, " & _
                                        "Marking = @Marking, " & _
                                        "InMAWBOUCROBL_Number = @InMAWBOUCROBL_Number, " & _
                                        "OutMAWBOUCROBL_Number = @OutMAWBOUCROBL_Number, " & _
                                        "InHAWBHUCRHBL_Number = @InHAWBHUCRHBL_Number, " & _
                                        "OutHAWBHUCRHBL_Number = @OutHAWBHUCRHBL_Number, " & _
                                        "Item_Invoice_Number = @Item_Invoice_Number, " & _
                                        "Engine_Capacity_Value = @Engine_Capacity_Value, " & _
                                        "Engine_Capacity_Code = @Engine_Capacity_Code, " & _
                                        "Vehicle_Type = @Vehicle_Type, " & _
                                        "Vehicle_Registration_Number = @Vehicle_Registration_Number, " & _
                                        "Original_Registration_Date = @Original_Registration_Date, " & _
                                        "Preferential_Code = @Preferential_Code, " & _
                                        "Goods_Services_Tax_Percent = @Goods_Services_Tax_Percent, " & _
                                        "Goods_Services_Tax_Amount = @Goods_Services_Tax_Amount, " & _
                                        "Excise_Duty_Rate_Value = @Excise_Duty_Rate_Value, " & _
                                        "Excise_Duty_Rate_UOM = @Excise_Duty_Rate_UOM, " & _
                                        "Excise_Duty_Rate_Amount = @Excise_Duty_Rate_Amount, " & _
                                        "Customs_Duty_Rate_Value = @Customs_Duty_Rate_Value, " & _
                                        "Customs_Duty_Rate_UOM = @Customs_Duty_Rate_UOM, " & _
                                        "Customs_Duty_Rate_Amount = @Customs_Duty_Rate_Amount, " & _
                                        "Other_Tax_Rate_Value = @Other_Tax_Rate_Value, " & _
                                        "Other_Tax_Rate_UOM = @Other_Tax_Rate_UOM, " & _
                                        "Other_Tax_Amount = @Other_Tax_Amount, " & _
                                        "Goods_Services_Tax_Refund_Amount = @Goods_Services_Tax_Refund_Amount, " & _
                                        "Excise_Duty_Refund_Amount = @Excise_Duty_Refund_Amount, " & _
                                        "Customs_Duty_Refund_Amount = @Customs_Duty_Refund_Amount, " & _
                                        "Other_Tax_Refund_Amount = @Other_Tax_Refund_Amount, " & _
                                        "Complete_Indicator = @Complete_Indicator, " & _
                                        "Task_ID = @Task_ID, " & _
                                        "Time_Stamp = @Time_Stamp, " & _
                                        "Item_CertficateCDS_Indicator = @Item_CertficateCDS_Indicator " & _
                                    "WHERE " & _
                                        "(Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                        '// Add parameters to command
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Short_Code", Me.ShortCode)
                        .Parameters.AddWithValue("@HS_Type", Me.HSType)
                        .Parameters.AddWithValue("@Duty_Rate_Type", Me.DutyRateType)
                        If Me.DutiableIndicator Then
                            .Parameters.AddWithValue("@Dutiable_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Dutiable_Indicator", 0)
                        End If
                        If Me.ControlledIndicator Then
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
                        ' MinDate becomes NULL here as well. Any other date is passed through as
                        ' given.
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
                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' The local clock at save time, as in the other branches.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        If Me.ItemCertficateCDSIndicator Then
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
                        End If
                        '// execute command
                        .ExecuteNonQuery()
                    End With

                    '******************************************************
                    '// ITEM DESCRIPTION
                    Dim objItemDescriptionDC As New ItemDescriptionDC

                    ' ITEM DESCRIPTION
                    objItemDescriptionDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                    objItemDescriptionDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "CDS")
                    objItemDescriptionDC = Nothing

                    ' ITEM MARKS AND NUMBERS
                    Dim objItemMarksAndNumbersDC As New ItemMarksAndNumbersDC
                    objItemMarksAndNumbersDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    ' As in the other branches, all four child sets are gone before any child is
                    ' saved, and only rollback restores them.
                    objItemDescriptionDC = Nothing

                    ' CASC PRODUCT
                    Dim objItemCASCProductDC As New ItemCASCProductDC
                    objItemCASCProductDC.DeleteRecords(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCASCProductDC = Nothing

                    ' CERTIFICATE
                    Dim objItemCertificateDC As New ItemCertificateDC
                    objItemCertificateDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    objItemCertificateDC = Nothing

                    ' Same skip and numbering rules as in the other branches.
                    For intCount As Integer = 0 To ItemDescriptions.Length - 1
                        objItemDescriptionDC = New ItemDescriptionDC

                        '// some sanity checking
                        If ItemDescriptions(intCount).JobNumber Is Nothing _
                            Or ItemDescriptions(intCount).CRNumber Is Nothing _
                            Or ItemDescriptions(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemDescriptions(intCount).JobNumber = "" _
                            Or ItemDescriptions(intCount).CRNumber = "" _
                            Or ItemDescriptions(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemDescriptions(intCount).SequenceNumber = 0 Then
                            ItemDescriptions(intCount).SequenceNumber = FreeSequenceNumber(ItemDescriptions, intCount + 1, Function(d) d.SequenceNumber)
                            ItemDescriptions(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add record to database
                        objItemDescriptionDC.Save(dbTransaction, ItemDescriptions(intCount))

                        objItemDescriptionDC = Nothing
                    Next

                    For intCount As Integer = 0 To ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbersDC = New ItemMarksAndNumbersDC
                        '// some sanity checking
                        If ItemMarksAndNumbers(intCount).JobNumber Is Nothing _
                            Or ItemMarksAndNumbers(intCount).CRNumber Is Nothing _
                            Or ItemMarksAndNumbers(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemMarksAndNumbers(intCount).JobNumber = "" _
                            Or ItemMarksAndNumbers(intCount).CRNumber = "" _
                            Or ItemMarksAndNumbers(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemMarksAndNumbers(intCount).SequenceNumber = 0 Then
                            ItemMarksAndNumbers(intCount).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, intCount + 1, Function(m) m.SequenceNumber)
                            ItemMarksAndNumbers(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add record to database
                        objItemMarksAndNumbersDC.Save(dbTransaction, ItemMarksAndNumbers(intCount))

                        objItemMarksAndNumbersDC = Nothing
                    Next

                    For intCount As Integer = 0 To ItemCASCProducts.Length - 1
                        objItemCASCProductDC = New ItemCASCProductDC

                        '// some sanity checking
                        If ItemCASCProducts(intCount).JobNumber Is Nothing _
                            Or ItemCASCProducts(intCount).CRNumber Is Nothing _
                            Or ItemCASCProducts(intCount).UserID Is Nothing Then

                            Continue For

                        ElseIf ItemCASCProducts(intCount).JobNumber = "" _
                            Or ItemCASCProducts(intCount).CRNumber = "" _
                            Or ItemCASCProducts(intCount).UserID = "" Then

                            Continue For

                            '// get item sequence number
                        ElseIf ItemCASCProducts(intCount).SequenceNumber = 0 Then
                            ItemCASCProducts(intCount).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, intCount + 1, Function(c) c.SequenceNumber)
                            ItemCASCProducts(intCount).ItemNumber = Me.SequenceNumber
                        End If

                        '// add item record to database
                        objItemCASCProductDC.Save(dbTransaction, ItemCASCProducts(intCount))

                        objItemCASCProductDC = Nothing
                    Next

                    '******************************************************
                    objItemCertificateDC = New ItemCertificateDC
                    ' The certificate is saved last and without key checks, and Commit follows
                    ' only if it succeeds.
                    objItemCertificateDC.Save(dbTransaction, ItemCertificate)
                    objItemCertificateDC = Nothing

                    '// commit transaction
                    dbTransaction.Commit()
                    dbTransaction = Nothing
                    dbCommand = Nothing
                    dbConnection.Close()

                Catch SQLiteEx As System.Data.SQLite.SQLiteException
                    ' Undoes the item update and all child changes before the dialog, so the
                    ' database is not left locked while it waits.
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    ' The raw SQLite message is shown, with no number lookup as in the SQL Server
                    ' branch. This dialog is also modal and comes after Rollback.
                    MessageBox.Show("Item - " & SQLiteEx.Message, "Update Item")

                    '// log exception
                    If My.User.IsInRole( _
                      ApplicationServices. _
                      BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteEx)
                    End If
                    ' ErrorDatabase receives every SQLite exception. The CalnoRixExceptionEvent call
                    ' above runs only for administrators.
                    ErrorDatabase.LogException(SQLiteEx)

                    dbCommand = Nothing
                    dbConnection.Close()
                    Throw SQLiteEx

                Catch ex As Exception
                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()
                    dbCommand = Nothing
                    dbConnection.Close()
                    Throw ex
                End Try
            ' Any other configured value writes nothing and raises no exception. The method
            ' returns normally after the message, so the caller cannot tell from the call alone
            ' that the item was not saved.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

End Class
