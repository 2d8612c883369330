Imports System.Data.SQLite
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports Business.Rules.Base
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Windows.Forms

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

    ''' <summary>
    ''' Writes one item row and then its descriptions, marks and numbers, product entries and
    ''' certificate, all inside the given transaction. On error it rolls that transaction back and
    ''' rethrows, so the transaction must be open and usable on entry.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Save(ByVal tr As SQLiteTransaction, ByVal sItem As structItem) Implements IItem.Save

        Dim Command As New SQLiteCommand
        ' The item's values are first copied onto this object's members. The insert below binds
        ' those members, not sItem directly.
        With sItem
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            SequenceNumber = .SequenceNumber
            HSCode = .HSCode
            ShortCode = .ShortCode
            HSType = .HSType
            DutyRateType = .DutyRateType
            DutiableIndicator = .DutiableIndicator
            ControlledIndicator = .ControlledIndicator
            ItemQuantity = .ItemQuantity
            ItemUOM = .ItemUOM
            TotalDutiableQuantity = .TotalDutiableQuantity
            TotalDutiableUOM = .TotalDutiableUOM
            DutiableQuantity = .DutiableQuantity
            DutiableUOM = .DutiableUOM
            AlcoholPercentQuantity = .AlcoholPercentQuantity
            AlcoholPercentUOM = .AlcoholPercentUOM
            CountryOrigin = .CountryOrigin
            CIFFOBAmount = .CIFFOBAmount
            LastSellingPriceAmount = .LastSellingPriceAmount
            UnitPriceAmount = .UnitPriceAmount
            UnitPriceCurrencyCode = .UnitPriceCurrencyCode
            UnitPriceExchangeRate = .UnitPriceExchangeRate
            OptionalItemChargeAmount = .OptionalItemChargeAmount
            OptionalItemChargeCurrencyCode = .OptionalItemChargeCurrencyCode
            OptionalItemChargeExchangeRate = .OptionalItemChargeExchangeRate
            BrandName = .BrandName
            ModelDescription = .ModelDescription
            DangerousGoodsIndicator = .DangerousGoodsIndicator
            OuterPackQuantity = .OuterPackQuantity
            OuterPackUOM = .OuterPackUOM
            InPackQuantity = .InPackQuantity
            InPackUOM = .InPackUOM
            InnerPackQuantity = .InnerPackQuantity
            InnerPackUOM = .InnerPackUOM
            InmostPackQuantity = .InmostPackQuantity
            InmostPackUOM = .InmostPackUOM
            CurrentLotNumber = .CurrentLotNumber
            PreviousLotNumber = .PreviousLotNumber
            Marking = .Marking
            InMAWBOUCROBLNumber = .InMAWBOUCROBLNumber
            OutMAWBOUCROBLNumber = .OutMAWBOUCROBLNumber
            InHAWBHUCRHBLNumber = .InHAWBHUCRHBLNumber
            OutHAWBHUCRHBLNumber = .OutHAWBHUCRHBLNumber
            ItemInvoiceNumber = .ItemInvoiceNumber
            EngineCapacityValue = .EngineCapacityValue
            EngineCapacityCode = .EngineCapacityCode
            VehicleType = .VehicleType
            VehicleRegistrationNumber = .VehicleRegistrationNumber
            OriginalRegistrationDate = .OriginalRegistrationDate
            PreferentialCode = .PreferentialCode
            GoodsServicesTaxPercent = .GoodsServicesTaxPercent
            GoodsServicesTaxAmount = .GoodsServicesTaxAmount
            ExciseDutyRateValue = .ExciseDutyRateValue
            ExciseDutyRateUOM = .ExciseDutyRateUOM
            ExciseDutyRateAmount = .ExciseDutyRateAmount
            CustomsDutyRateValue = .CustomsDutyRateValue
            CustomsDutyRateUOM = .CustomsDutyRateUOM
            CustomsDutyRateAmount = .CustomsDutyRateAmount
            mdblOtherTaxRateValue = .OtherTaxRateValue
            mstrOtherTaxRateUOM = .OtherTaxRateUOM
            mdblOtherTaxAmount = .OtherTaxAmount
            GoodsServicesTaxRefundAmount = .GoodsServicesTaxRefundAmount
            ExciseDutyRefundAmount = .ExciseDutyRefundAmount
            CustomsDutyRefundAmount = .CustomsDutyRefundAmount
            OtherTaxRefundAmount = .OtherTaxRefundAmount
            ItemDescriptions = .ItemDescriptions
            ItemMarksAndNumbers = .ItemMarksAndNumbers
            ItemCASCProducts = .ItemCASCProducts
            ItemCertificate = .ItemCertificate
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
            ItemCertficateCDSIndicator = .ItemCertficateCDSIndicator
        End With

        Try
            With Command
                ' The insert and every child save below run on the caller's transaction. The item
                ' row and its child rows therefore commit or roll back together. Committing is
                ' left to the caller.
                .Connection = tr.Connection
                .Transaction = tr
                ' The column list and the VALUES list pair up by position, so a column added,
                ' removed or moved must change both lists in the same place. The parameter names
                ' bound below must match these placeholders exactly; the order of the AddWithValue
                ' calls does not matter.
                .CommandText = "INSERT INTO TTEC_TED_ITEM ( " & _
                    "Job_Number, " & _
                    "CR_Number, " & _
                    "User_ID, " & _
                    "Sequence_Number, " & _
                    "HS_Code, " & _
                    "Short_Code, " & _
                    "HS_Type, " & _
                    "Duty_Rate_Type, " & _
                    "Dutiable_Indicator, " & _
                    "Controlled_Indicator, " & _
                    "Item_Quantity, " & _
                    "Item_UOM, " & _
                    "Total_Dutiable_Quantity, " & _
                    "Total_Dutiable_UOM, " & _
                    "Dutiable_Quantity, " & _
                    "Dutiable_UOM, " & _
                    "Alcohol_Percent_Quantity, " & _
                    "Alcohol_Percent_UOM, " & _
                    "Country_Origin, " & _
                    "CIF_FOB_Amount, " & _
                    "Last_Selling_Price_Amount, " & _
                    "Unit_Price_Amount, " & _
                    "Unit_Price_Currency_Code, " & _
                    "Unit_Price_Exchange_Rate, " & _
                    "Optional_Item_Charge_Amount, " & _
                    "Optional_Item_Charge_Currency_Code, " & _
                    "Optional_Item_Charge_Exchange_Rate, " & _
                    "Brand_Name, " & _
                    "Model_Description, " & _
                    "Dangerous_Goods_Indicator, " & _
                    "Outer_Pack_Quantity, " & _
                    "Outer_Pack_UOM, " & _
                    "In_Pack_Quantity, " & _
                    "In_Pack_UOM, " & _
                    "Inner_Pack_Quantity, " & _
                    "Inner_Pack_UOM, " & _
                    "Inmost_Pack_Quantity, " & _
                    "Inmost_Pack_UOM, " & _
                    "Current_Lot_Number, " & _
                    "Previous_Lot_Number, " & _
                    "Marking, " & _
                    "InMAWBOUCROBL_Number, " & _
                    "OutMAWBOUCROBL_Number, " & _
                    "InHAWBHUCRHBL_Number, " & _
                    "OutHAWBHUCRHBL_Number, " & _
                    "Item_Invoice_Number, " & _
                    "Engine_Capacity_Value, " & _
                    "Engine_Capacity_Code, " & _
                    "Vehicle_Type, " & _
                    "Vehicle_Registration_Number, " & _
                    "Original_Registration_Date, " & _
                    "Preferential_Code, " & _
                    "Goods_Services_Tax_Percent, " & _
                    "Goods_Services_Tax_Amount, " & _
                    "Excise_Duty_Rate_Value, " & _
                    "Excise_Duty_Rate_UOM, " & _
                    "Excise_Duty_Rate_Amount, " & _
                    "Customs_Duty_Rate_Value, " & _
                    "Customs_Duty_Rate_UOM, " & _
                    "Customs_Duty_Rate_Amount, " & _
                    "Other_Tax_Rate_Value, " & _
                    "Other_Tax_Rate_UOM, " & _
                    "Other_Tax_Amount, " & _
                    "Goods_Services_Tax_Refund_Amount, " & _
                    "Excise_Duty_Refund_Amount, " & _
                    "Customs_Duty_Refund_Amount, " & _
                    "Other_Tax_Refund_Amount, " & _
                    "Complete_Indicator, " & _
                    "Task_ID, " & _
                    "Time_Stamp," & _
                    "Item_CertficateCDS_Indicator" & _
                    ") VALUES ( " & _
                    "@Job_Number, " & _
                    "@CR_Number, " & _
                    "@User_ID, " & _
                    "@Sequence_Number, " & _
                    "@HS_Code, " & _
                    "@Short_Code, " & _
                    "@HS_Type, " & _
                    "@Duty_Rate_Type, " & _
                    "@Dutiable_Indicator, " & _
                    "@Controlled_Indicator, " & _
                    "@Item_Quantity, " & _
                    "@Item_UOM, " & _
                    "@Total_Dutiable_Quantity, " & _
                    "@Total_Dutiable_UOM, " & _
                    "@Dutiable_Quantity, " & _
                    "@Dutiable_UOM, " & _
                    "@Alcohol_Percent_Quantity, " & _
                    "@Alcohol_Percent_UOM, " & _
                    "@Country_Origin, " & _
                    "@CIF_FOB_Amount, " & _
                    "@Last_Selling_Price_Amount, " & _
                    "@Unit_Price_Amount, " & _
                    "@Unit_Price_Currency_Code, " & _
                    "@Unit_Price_Exchange_Rate, " & _
                    "@Optional_Item_Charge_Amount, " & _
                    "@Optional_Item_Charge_Currency_Code, " & _
                    "@Optional_Item_Charge_Exchange_Rate, " & _
                    "@Brand_Name, " & _
                    "@Model_Description, " & _
                    "@Dangerous_Goods_Indicator, " & _
                    "@Outer_Pack_Quantity, " & _
                    "@Outer_Pack_UOM, " & _
                    "@In_Pack_Quantity, " & _
                    "@In_Pack_UOM, " & _
                    "@Inner_Pack_Quantity, " & _
                    "@Inner_Pack_UOM, " & _
                    "@Inmost_Pack_Quantity, " & _
                    "@Inmost_Pack_UOM, " & _
                    "@Current_Lot_Number, " & _
                    "@Previous_Lot_Number, " & _
                    "@Marking, " & _
                    "@InMAWBOUCROBL_Number, " & _
                    "@OutMAWBOUCROBL_Number, " & _
                    "@InHAWBHUCRHBL_Number, " & _
                    "@OutHAWBHUCRHBL_Number, " & _
                    "@Item_Invoice_Number, " & _
                    "@Engine_Capacity_Value, " & _
                    "@Engine_Capacity_Code, " & _
                    "@Vehicle_Type, " & _
                    "@Vehicle_Registration_Number, " & _
                    "@Original_Registration_Date, " & _
                    "@Preferential_Code, " & _
                    "@Goods_Services_Tax_Percent, " & _
                    "@Goods_Services_Tax_Amount, " & _
                    "@Excise_Duty_Rate_Value, " & _
                    "@Excise_Duty_Rate_UOM, " & _
                    "@Excise_Duty_Rate_Amount, " & _
                    "@Customs_Duty_Rate_Value, " & _
                    "@Customs_Duty_Rate_UOM, " & _
                    "@Customs_Duty_Rate_Amount, " & _
                    "@Other_Tax_Rate_Value, " & _
                    "@Other_Tax_Rate_UOM, " & _
                    "@Other_Tax_Amount, " & _
                    "@Goods_Services_Tax_Refund_Amount, " & _
                    "@Excise_Duty_Refund_Amount, " & _
                    "@Customs_Duty_Refund_Amount, " & _
                    "@Other_Tax_Refund_Amount, " & _
                    "@Complete_Indicator, " & _
                    "@Task_ID, " & _
                    "@Time_Stamp," & _
                    "@Item_CertficateCDS_Indicator)"

                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@HS_Code", HSCode)
                .Parameters.AddWithValue("@Short_Code", ShortCode)
                .Parameters.AddWithValue("@HS_Type", HSType)
                .Parameters.AddWithValue("@Duty_Rate_Type", DutyRateType)

                ' Boolean flags are stored as integer 1 or 0, and readers are expected to compare
                ' against those values.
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
                ' MinDate is the "no date" value. It is stored as NULL rather than as a real date,
                ' so readers must treat NULL as "not registered".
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
                If CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The stored time stamp is the local clock at the moment of saving. The TimeStamp
                ' copied from the item above is not bound to any column.
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                'certCDS (Item)
                If ItemCertficateCDSIndicator = True Then
                    .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
                End If
                .ExecuteNonQuery()
            End With

            ' Used as an array index, starting at 0.
            Dim lngCount As Integer
            '// Save Item Descriptions
            For lngCount = 0 To ItemDescriptions.Length - 1
                ' A description is saved only when job number, CR number and user ID are all
                ' present and non-empty. Rows failing any check are skipped without error, and
                ' their sequence numbers are still left unassigned.
                If Not ItemDescriptions(lngCount).JobNumber Is Nothing Then
                    If Not ItemDescriptions(lngCount).CRNumber Is Nothing Then
                        If Not ItemDescriptions(lngCount).UserID Is Nothing Then
                            If Len(ItemDescriptions(lngCount).JobNumber) <> 0 Then
                                If Len(ItemDescriptions(lngCount).CRNumber) <> 0 Then
                                    If Len(ItemDescriptions(lngCount).UserID) <> 0 Then
                                        Dim p As IItemDescription = New ItemDescriptionDC
                                        ' A sequence number of 0 means the row has none yet. It is
                                        ' given its 1-based position in the array, so the element
                                        ' at index 2 becomes 3, or the next higher number that no
                                        ' other row holds. It is also tied to this item
                                        ' through ItemNumber = SequenceNumber. Rows that already
                                        ' carry a sequence number keep both their own sequence and
                                        ' their own ItemNumber.
                                        If ItemDescriptions(lngCount).SequenceNumber = 0 Then
                                            ' The position-based number is raised until no other
                                            ' row in the array holds it.
                                            ItemDescriptions(lngCount).SequenceNumber = FreeSequenceNumber(ItemDescriptions, lngCount + 1, Function(d) d.SequenceNumber)
                                            ItemDescriptions(lngCount).ItemNumber = SequenceNumber
                                        End If
                                        p.Save(tr, ItemDescriptions(lngCount))
                                        p = Nothing
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next lngCount

            '//Save Item Marks and Numbers
            For lngCount = 0 To ItemMarksAndNumbers.Length - 1
                Dim p As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                ' Same skip rule as for descriptions. Rows without job, CR or user are dropped
                ' silently.
                If Not ItemMarksAndNumbers(lngCount).JobNumber Is Nothing Then
                    If Not ItemMarksAndNumbers(lngCount).CRNumber Is Nothing Then
                        If Not ItemMarksAndNumbers(lngCount).UserID Is Nothing Then
                            If Len(ItemMarksAndNumbers(lngCount).JobNumber) <> 0 Then
                                If Len(ItemMarksAndNumbers(lngCount).CRNumber) <> 0 Then
                                    If Len(ItemMarksAndNumbers(lngCount).UserID) <> 0 Then
                                        If ItemMarksAndNumbers(lngCount).SequenceNumber = 0 Then
                                            ItemMarksAndNumbers(lngCount).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, lngCount + 1, Function(m) m.SequenceNumber)
                                            ItemMarksAndNumbers(lngCount).ItemNumber = SequenceNumber
                                        End If
                                        p.Save(tr, ItemMarksAndNumbers(lngCount))
                                        p = Nothing
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next lngCount

            '//Save Item CASC Product
            For lngCount = 0 To ItemCASCProducts.Length - 1
                Dim p As IItemCASCProduct = New ItemCASCProductDC
                ' Same skip rule as for descriptions. Rows without job, CR or user are dropped
                ' silently.
                If Not ItemCASCProducts(lngCount).JobNumber Is Nothing Then
                    If Not ItemCASCProducts(lngCount).CRNumber Is Nothing Then
                        If Not ItemCASCProducts(lngCount).UserID Is Nothing Then
                            If Len(ItemCASCProducts(lngCount).JobNumber) <> 0 Then
                                If Len(ItemCASCProducts(lngCount).CRNumber) <> 0 Then
                                    If Len(ItemCASCProducts(lngCount).UserID) <> 0 Then
                                        If ItemCASCProducts(lngCount).SequenceNumber = 0 Then
                                            ItemCASCProducts(lngCount).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, lngCount + 1, Function(c) c.SequenceNumber)
                                            ItemCASCProducts(lngCount).ItemNumber = SequenceNumber
                                        End If
                                        p.Save(tr, ItemCASCProducts(lngCount))
                                        p = Nothing
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next lngCount

            '//Save Item Certificate
            With ItemCertificate
                Dim p As IItemCertificate = New ItemCertificateDC
                ' The certificate must carry a non-empty job number, CR number and user ID before
                ' it is saved.
                If Not .JobNumber Is Nothing Then
                    If Not .CRNumber Is Nothing Then
                        If Not .UserID Is Nothing Then
                            If Len(.JobNumber) <> 0 Then
                                If Len(.CRNumber) <> 0 Then
                                    If Len(.UserID) <> 0 Then
                                        ' The certificate is saved only when its ItemNumber is
                                        ' already nonzero. Unlike the description, marks and
                                        ' product rows, it is never given this item's
                                        ' SequenceNumber here, so the caller must set it.
                                        If .ItemNumber <> 0 Then
                                            p.Save(tr, ItemCertificate)
                                            p = Nothing
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With

            lngCount = 0
            Command.Dispose()
            Command = Nothing


        Catch Ex As System.Data.SQLite.SQLiteException
            ' The message box blocks until it is dismissed. Until then the transaction stays open
            ' and the database stays locked for other writers.
            MessageBox.Show("Item - " & Ex.Message, "Save Item")
            ' The extra prompt-free log entry is written only for users in the Administrators
            ' role. ErrorDatabase gets every SQLite error whatever the role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(Ex)
            End If
            ErrorDatabase.LogException(Ex)
            ' Any failure, including one in a child save, rolls back the whole transaction,
            ' including work the caller did on it before this call. The caller must not commit or
            ' roll back again after catching this.
            tr.Rollback()
            ' This clears only the local ByVal copy. The caller's variable still points to the
            ' rolled-back transaction.
            tr = Nothing
            ' This rethrows the same exception object, but its stack trace now starts at this
            ' line.
            Throw Ex
        Catch ex1 As System.Exception
            ' Errors that are not from SQLite are neither shown nor logged here, only rolled back
            ' and rethrown. A Nothing child array ends up here, because reading its Length throws.
            tr.Rollback()
            tr = Nothing
            Throw ex1
        Finally
            If Command IsNot Nothing Then
                Command.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns intNumber, or the next higher number that no row of arrRows holds as its
    ''' sequence number, so that a row numbered here never takes another row's number.
    ''' </summary>
    Private Shared Function FreeSequenceNumber(Of T)(ByVal arrRows As T(), ByVal intNumber As Integer, ByVal GetSequenceNumber As Func(Of T, Integer)) As Integer
        Do While Array.Exists(arrRows, Function(r) GetSequenceNumber(r) = intNumber)
            intNumber += 1
        Loop
        Return intNumber
    End Function

End Class
