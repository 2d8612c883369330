Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Enums
Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

#Region " Public Methods "

    ''' <summary>
    ''' Writes one item row and its child rows (descriptions, marks and numbers, CASC products and
    ''' the certificate) to whichever database getDatabaseType names. Every child save gets the same
    ''' transaction, so the whole item is committed or none of it is. Exceptions are rethrown after
    ''' the rollback.
    ''' </summary>
    Public Sub Save(ByVal sItem As structItem) Implements IItem.Save
        ' The returned text selects the branch below. Only "MySQL", "SQLEXPRESS" and "SQLite" are
        ' handled; anything else falls through to Case Else.
        Dim strDatabase As String = CalnoRixRegReader.getDatabaseType

        ' Every field of sItem is copied into the instance members first. The insert parameters
        ' and the child loops read these members, not sItem, so a new field has to be copied here
        ' as well as bound in each statement.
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
        ' Copied for completeness only; every insert writes Date.Now to Time_Stamp instead.
        TimeStamp = sItem.TimeStamp
        ItemCertficateCDSIndicator = sItem.ItemCertficateCDSIndicator

        Select Case strDatabase
            Case "MySQL"
                Dim oConn As MySqlConnection
                Dim oTrans As MySqlTransaction

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase, "")
                oConn = New MySqlConnection(strConnString)
                oTrans = Nothing
                Dim oCmd As New MySqlCommand
                Dim iCounter As Integer

                Try
                    oConn.Open()
                    ' The transaction uses the provider's default isolation level, since no level
                    ' is passed.
                    oTrans = oConn.BeginTransaction
                    With oCmd
                        .Connection = oTrans.Connection
                        .Transaction = oTrans
                        ' This MySQL statement has no Item_CertficateCDS_Indicator column, so on
                        ' this path that member is copied above but never written. Parameters
                        ' are matched to the ?name placeholders by name, so each placeholder in
                        ' the statement needs a matching Add below before ExecuteNonQuery can
                        ' bind it.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM ( Job_Number, CR_Number, User_ID, Sequence_Number, HS_Code, Short_Code, HS_Type, Duty_Rate_Type, Dutiable_Indicator, Controlled_Indicator, Item_Quantity, Item_UOM, Total_Dutiable_Quantity, Total_Dutiable_UOM, Dutiable_Quantity, Dutiable_UOM, Alcohol_Percent_Quantity, Alcohol_Percent_UOM, Country_Origin, CIF_FOB_Amount, Last_Selling_Price_Amount, Unit_Price_Amount, Unit_Price_Currency_Code, Unit_Price_Exchange_Rate, Optional_Item_Charge_Amount, Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, Brand_Name, Model_Description, Dangerous_Goods_Indicator, Outer_Pack_Quantity, Outer_Pack_UOM, In_Pack_Quantity, In_Pack_UOM, Inner_Pack_Quantity, Inner_Pack_UOM, Inmost_Pack_Quantity, Inmost_Pack_UOM, Current_Lot_Number, Previous_Lot_Number, Marking, InMAWBOUCROBL_Number, OutMAWBOUCROBL_Number, InHAWBHUCRHBL_Number, OutHAWBHUCRHBL_Number, Item_Invoice_Number, Engine_Capacity_Value, Engine_Capacity_Code, Vehicle_Type, Vehicle_Registration_Number, Original_Registration_Date, Preferential_Code, Goods_Services_Tax_Percent, Goods_Services_Tax_Amount, Excise_Duty_Rate_Value, Excise_Duty_Rate_UOM, Excise_Duty_Rate_Amount, Customs_Duty_Rate_Value, Customs_Duty_Rate_UOM, Customs_Duty_Rate_Amount, Other_Tax_Rate_Value, Other_Tax_Rate_UOM, Other_Tax_Amount, Goods_Services_Tax_Refund_Amount, Excise_Duty_Refund_Amount, Customs_Duty_Refund_Amount, Other_Tax_Refund_Amount, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?HS_Code, ?Short_Code, ?HS_Type, ?Duty_Rate_Type, ?Dutiable_Indicator, ?Controlled_Indicator, ?Item_Quantity, ?Item_UOM, ?Total_Dutiable_Quantity, ?Total_Dutiable_UOM, ?Dutiable_Quantity, ?Dutiable_UOM, ?Alcohol_Percent_Quantity, ?Alcohol_Percent_UOM, ?Country_Origin, ?CIF_FOB_Amount, ?Last_Selling_Price_Amount, ?Unit_Price_Amount, ?Unit_Price_Currency_Code, ?Unit_Price_Exchange_Rate, ?Optional_Item_Charge_Amount, ?Optional_Item_Charge_Currency_Code, ?Optional_Item_Charge_Exchange_Rate, ?Brand_Name, ?Model_Description, ?Dangerous_Goods_Indicator, ?Outer_Pack_Quantity, ?Outer_Pack_UOM, ?In_Pack_Quantity, ?In_Pack_UOM, ?Inner_Pack_Quantity, ?Inner_Pack_UOM, ?Inmost_Pack_Quantity, ?Inmost_Pack_UOM, ?Current_Lot_Number, ?Previous_Lot_Number, ?Marking, ?InMAWBOUCROBL_Number, ?OutMAWBOUCROBL_Number, ?InHAWBHUCRHBL_Number, ?OutHAWBHUCRHBL_Number, ?Item_Invoice_Number, ?Engine_Capacity_Value, ?Engine_Capacity_Code, ?Vehicle_Type, ?Vehicle_Registration_Number, ?Original_Registration_Date, ?Preferential_Code, ?Goods_Services_Tax_Percent, ?Goods_Services_Tax_Amount, ?Excise_Duty_Rate_Value, ?Excise_Duty_Rate_UOM, ?Excise_Duty_Rate_Amount, ?Customs_Duty_Rate_Value, ?Customs_Duty_Rate_UOM, ?Customs_Duty_Rate_Amount, ?Other_Tax_Rate_Value, ?Other_Tax_Rate_UOM, ?Other_Tax_Amount, ?Goods_Services_Tax_Refund_Amount, ?Excise_Duty_Refund_Amount, ?Customs_Duty_Refund_Amount, ?Other_Tax_Refund_Amount, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?HS_Code", HSCode)
                        .Parameters.Add("?Short_Code", ShortCode)
                        .Parameters.Add("?HS_Type", HSType)
                        .Parameters.Add("?Duty_Rate_Type", DutyRateType)
                        ' Boolean indicators are sent as the integers 1 and 0 rather than as
                        ' Boolean, so the column gets the same numeric value on every provider.
                        If DutiableIndicator = True Then
                            .Parameters.Add("?Dutiable_Indicator", 1)
                        Else
                            .Parameters.Add("?Dutiable_Indicator", 0)
                        End If
                        If ControlledIndicator = True Then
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
                        ' DangerousGoodsIndicator is bound as it stands, without the 1/0 mapping
                        ' used for the other indicators.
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
                        ' CalnoRixConstant.MinDate stands for "no registration date" and is stored
                        ' as NULL rather than as that date. Only an exact match becomes NULL;
                        ' every other value is written as given.
                        If OriginalRegistrationDate = CalnoRixConstant.MinDate Then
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
                        If CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp always gets the local clock at the moment of insert. The
                        ' TimeStamp copied from sItem is not used by any of the three statements.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        ' The item row is inserted before any child row, and the children below
                        ' are written after it inside the same transaction.
                        .ExecuteNonQuery()
                    End With

                    ' With an empty array the loop body never runs and no rows are written. If the
                    ' array itself is Nothing, .Length throws, and the general Catch rolls back
                    ' the item row already inserted.
                    For iCounter = 0 To ItemDescriptions.Length - 1
                        Dim oDesc As IItemDescription = New ItemDescriptionDC
                        ' Or does not short-circuit here, but every operand is an Is Nothing test,
                        ' so evaluating all three does no harm. An element goes on to the next
                        ' test when at least one of JobNumber, CRNumber and UserID is not Nothing.
                        If Not ItemDescriptions(iCounter).JobNumber Is Nothing Or Not ItemDescriptions(iCounter).CRNumber Is Nothing Or Not ItemDescriptions(iCounter).UserID Is Nothing Then
                            ' In Visual Basic a string that is Nothing compares equal to "", so
                            ' this skips an element whose three keys are all Nothing or empty.
                            ' Taken with the line above, an element is saved as soon as any one
                            ' key holds text.
                            If ItemDescriptions(iCounter).JobNumber = "" And ItemDescriptions(iCounter).CRNumber = "" And ItemDescriptions(iCounter).UserID = "" Then
                                'do nothing
                            Else
                                ' Only elements still at SequenceNumber 0 are numbered. They take
                                ' their 1-based position in the array (or the next higher number that no
                                ' other element holds), and the parent's
                                ' SequenceNumber becomes their ItemNumber. Example: with the
                                ' parent at SequenceNumber 4, a zero element at index 2 becomes
                                ' SequenceNumber 3, ItemNumber 4. A skipped element still uses up
                                ' its position, so the numbers can have gaps. An element that
                                ' already carries a SequenceNumber keeps its own ItemNumber
                                ' untouched.
                                If ItemDescriptions(iCounter).SequenceNumber = 0 Then
                                    ItemDescriptions(iCounter).SequenceNumber = FreeSequenceNumber(ItemDescriptions, iCounter + 1, Function(d) d.SequenceNumber)
                                    ItemDescriptions(iCounter).ItemNumber = SequenceNumber
                                End If
                                ' The child save receives oTrans, so its insert joins this
                                ' transaction. A failure in any child rolls back the item row and
                                ' every child saved before it.
                                oDesc.Save(oTrans, ItemDescriptions(iCounter))
                                oDesc = Nothing
                            End If
                        End If
                    Next

                    ' Same key filter and numbering rule as the description loop above.
                    For iCounter = 0 To ItemMarksAndNumbers.Length - 1
                        Dim oMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                        If Not ItemMarksAndNumbers(iCounter).JobNumber Is Nothing Or Not ItemMarksAndNumbers(iCounter).CRNumber Is Nothing Or Not ItemMarksAndNumbers(iCounter).UserID Is Nothing Then
                            If ItemMarksAndNumbers(iCounter).JobNumber = "" And ItemMarksAndNumbers(iCounter).CRNumber = "" And ItemMarksAndNumbers(iCounter).UserID = "" Then
                                'do nothing
                            Else
                                If ItemMarksAndNumbers(iCounter).SequenceNumber = 0 Then
                                    ItemMarksAndNumbers(iCounter).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, iCounter + 1, Function(m) m.SequenceNumber)
                                    ItemMarksAndNumbers(iCounter).ItemNumber = SequenceNumber
                                End If
                                oMark.Save(oTrans, ItemMarksAndNumbers(iCounter))
                                oMark = Nothing
                            End If
                        End If
                    Next

                    ' Same key filter and numbering rule as the description loop above.
                    For iCounter = 0 To ItemCASCProducts.Length - 1
                        Dim oProd As IItemCASCProduct = New ItemCASCProductDC
                        If Not ItemCASCProducts(iCounter).JobNumber Is Nothing Or Not ItemCASCProducts(iCounter).CRNumber Is Nothing Or Not ItemCASCProducts(iCounter).UserID Is Nothing Then
                            If ItemCASCProducts(iCounter).JobNumber = "" And ItemCASCProducts(iCounter).CRNumber = "" And ItemCASCProducts(iCounter).UserID = "" Then
                                'do nothing
                            Else
                                If ItemCASCProducts(iCounter).SequenceNumber = 0 Then
                                    ItemCASCProducts(iCounter).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, iCounter + 1, Function(c) c.SequenceNumber)
                                    ItemCASCProducts(iCounter).ItemNumber = SequenceNumber
                                End If
                                oProd.Save(oTrans, ItemCASCProducts(iCounter))
                                oProd = Nothing
                            End If
                        End If
                    Next

                    Dim oItemCert As IItemCertificate = New ItemCertificateDC
                    ' The certificate is saved on every call. None of the key filtering applied to
                    ' the arrays above is applied to it.
                    oItemCert.Save(oTrans, ItemCertificate)
                    oItemCert = Nothing

                    ' Commit is reached only after the item row, every accepted child row and the
                    ' certificate have been written. Any exception before this point lands in a
                    ' Catch that rolls all of it back and rethrows.
                    oTrans.Commit()
                    oTrans = Nothing
                    iCounter = 0

                    oCmd = Nothing

                    oConn.Close()
                Catch SqlExcp As MySqlException
                    ' if we are administrator, log the exception
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        ' log exception 
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)
                    End If
                    ' log exception
                    ErrorDatabase.LogException(SqlExcp)
                    ' Rollback 
                    If oTrans IsNot Nothing Then oTrans.Rollback()
                    oTrans = Nothing
                    oConn.Close()

                    ' pass sql exception 
                    Throw SqlExcp
                Catch excp As Exception
                    ' Rollback 
                    If oTrans IsNot Nothing Then oTrans.Rollback()
                    oTrans = Nothing
                    oConn.Close()

                    ' pass exception
                    Throw excp
                End Try

            ' SQL Server Express path. It runs the same steps as MySQL but uses @-prefixed
            ' parameters and a wider column list.
            Case "SQLEXPRESS"
                Dim oConn As System.Data.SqlClient.SqlConnection
                Dim oTrans As System.Data.SqlClient.SqlTransaction
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase, "")
                oConn = New System.Data.SqlClient.SqlConnection(strConnString)
                oTrans = Nothing
                Dim oCmd As New SqlClient.SqlCommand
                Dim iCounter As Integer

                Try
                    oConn.Open()
                    oTrans = oConn.BeginTransaction

                    With oCmd
                        .Connection = oTrans.Connection
                        ' SqlClient refuses to run a command on a connection with an open local
                        ' transaction unless Transaction is set to that transaction.
                        .Transaction = oTrans
                        ' Unlike the MySQL statement, this one also writes
                        ' Item_CertficateCDS_Indicator. It matches the SQLite
                        ' statement column for column, so a column change has to be made in all
                        ' three statements.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM ( Job_Number, CR_Number, User_ID, Sequence_Number, HS_Code, Short_Code, HS_Type, Duty_Rate_Type, Dutiable_Indicator, Controlled_Indicator, Item_Quantity, Item_UOM, Total_Dutiable_Quantity, Total_Dutiable_UOM, Dutiable_Quantity, Dutiable_UOM, Alcohol_Percent_Quantity, Alcohol_Percent_UOM, Country_Origin, CIF_FOB_Amount, Last_Selling_Price_Amount, Unit_Price_Amount, Unit_Price_Currency_Code, Unit_Price_Exchange_Rate, Optional_Item_Charge_Amount, Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, Brand_Name, Model_Description, Dangerous_Goods_Indicator, Outer_Pack_Quantity, Outer_Pack_UOM, In_Pack_Quantity, In_Pack_UOM, Inner_Pack_Quantity, Inner_Pack_UOM, Inmost_Pack_Quantity, Inmost_Pack_UOM, Current_Lot_Number, Previous_Lot_Number, Marking, InMAWBOUCROBL_Number, OutMAWBOUCROBL_Number, InHAWBHUCRHBL_Number, OutHAWBHUCRHBL_Number, Item_Invoice_Number, Engine_Capacity_Value, Engine_Capacity_Code, Vehicle_Type, Vehicle_Registration_Number, Original_Registration_Date, Preferential_Code, Goods_Services_Tax_Percent, Goods_Services_Tax_Amount, Excise_Duty_Rate_Value, Excise_Duty_Rate_UOM, Excise_Duty_Rate_Amount, Customs_Duty_Rate_Value, Customs_Duty_Rate_UOM, Customs_Duty_Rate_Amount, Other_Tax_Rate_Value, Other_Tax_Rate_UOM, Other_Tax_Amount, Goods_Services_Tax_Refund_Amount, Excise_Duty_Refund_Amount, Customs_Duty_Refund_Amount, Other_Tax_Refund_Amount, Complete_Indicator, Task_ID, Time_Stamp,Item_CertficateCDS_Indicator) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @HS_Code, @Short_Code, @HS_Type, @Duty_Rate_Type, @Dutiable_Indicator, @Controlled_Indicator, @Item_Quantity, @Item_UOM, @Total_Dutiable_Quantity, @Total_Dutiable_UOM, @Dutiable_Quantity, @Dutiable_UOM, @Alcohol_Percent_Quantity, @Alcohol_Percent_UOM, @Country_Origin, @CIF_FOB_Amount, @Last_Selling_Price_Amount, @Unit_Price_Amount, @Unit_Price_Currency_Code, @Unit_Price_Exchange_Rate, @Optional_Item_Charge_Amount, @Optional_Item_Charge_Currency_Code, @Optional_Item_Charge_Exchange_Rate, @Brand_Name, @Model_Description, @Dangerous_Goods_Indicator, @Outer_Pack_Quantity, @Outer_Pack_UOM, @In_Pack_Quantity, @In_Pack_UOM, @Inner_Pack_Quantity, @Inner_Pack_UOM, @Inmost_Pack_Quantity, @Inmost_Pack_UOM, @Current_Lot_Number, @Previous_Lot_Number, @Marking, @InMAWBOUCROBL_Number, @OutMAWBOUCROBL_Number, @InHAWBHUCRHBL_Number, @OutHAWBHUCRHBL_Number, @Item_Invoice_Number, @Engine_Capacity_Value, @Engine_Capacity_Code, @Vehicle_Type, @Vehicle_Registration_Number, @Original_Registration_Date, @Preferential_Code, @Goods_Services_Tax_Percent, @Goods_Services_Tax_Amount, @Excise_Duty_Rate_Value, @Excise_Duty_Rate_UOM, @Excise_Duty_Rate_Amount, @Customs_Duty_Rate_Value, @Customs_Duty_Rate_UOM, @Customs_Duty_Rate_Amount, @Other_Tax_Rate_Value, @Other_Tax_Rate_UOM, @Other_Tax_Amount, @Goods_Services_Tax_Refund_Amount, @Excise_Duty_Refund_Amount, @Customs_Duty_Refund_Amount, @Other_Tax_Refund_Amount, @Complete_Indicator, @Task_ID, @Time_Stamp,@Item_CertficateCDS_Indicator)" ' 9/4/08 newly added (,@Item_CertficateCDS_Indicator) 
                        ' AddWithValue infers each parameter's SQL type from the runtime type of
                        ' the value. Changing the .NET type of a member therefore changes what is
                        ' sent to the column.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@HS_Code", HSCode)
                        .Parameters.AddWithValue("@Short_Code", ShortCode)
                        .Parameters.AddWithValue("@HS_Type", HSType)
                        .Parameters.AddWithValue("@Duty_Rate_Type", DutyRateType)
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
                        If OriginalRegistrationDate = CalnoRixConstant.MinDate Then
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
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The CDS indicator uses the same 1/0 mapping. It is written only on the
                        ' SQL Server Express and SQLite paths.
                        If ItemCertficateCDSIndicator = True Then
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
                        End If
                        .ExecuteNonQuery()

                    End With

                    ' Same rule as the MySQL path: an element is saved when any one of its three
                    ' keys holds text.
                    For iCounter = 0 To ItemDescriptions.Length - 1
                        Dim oDesc As IItemDescription = New ItemDescriptionDC
                        If Not ItemDescriptions(iCounter).JobNumber Is Nothing Or Not ItemDescriptions(iCounter).CRNumber Is Nothing Or Not ItemDescriptions(iCounter).UserID Is Nothing Then
                            If ItemDescriptions(iCounter).JobNumber = "" And ItemDescriptions(iCounter).CRNumber = "" And ItemDescriptions(iCounter).UserID = "" Then
                            Else
                                If ItemDescriptions(iCounter).SequenceNumber = 0 Then
                                    ItemDescriptions(iCounter).SequenceNumber = FreeSequenceNumber(ItemDescriptions, iCounter + 1, Function(d) d.SequenceNumber)
                                    ItemDescriptions(iCounter).ItemNumber = SequenceNumber
                                End If
                                oDesc.Save(oTrans, ItemDescriptions(iCounter))
                                oDesc = Nothing
                            End If
                        End If
                    Next
                    For iCounter = 0 To ItemMarksAndNumbers.Length - 1
                        Dim oMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                        If Not ItemMarksAndNumbers(iCounter).JobNumber Is Nothing Or Not ItemMarksAndNumbers(iCounter).CRNumber Is Nothing Or Not ItemMarksAndNumbers(iCounter).UserID Is Nothing Then
                            If ItemMarksAndNumbers(iCounter).JobNumber = "" And ItemMarksAndNumbers(iCounter).CRNumber = "" And ItemMarksAndNumbers(iCounter).UserID = "" Then
                            Else
                                If ItemMarksAndNumbers(iCounter).SequenceNumber = 0 Then
                                    ItemMarksAndNumbers(iCounter).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, iCounter + 1, Function(m) m.SequenceNumber)
                                    ItemMarksAndNumbers(iCounter).ItemNumber = SequenceNumber
                                End If
                                oMark.Save(oTrans, ItemMarksAndNumbers(iCounter))
                                oMark = Nothing
                            End If
                        End If
                    Next

                    ' Same key filter and numbering rule as the description loop above.
                    For iCounter = 0 To ItemCASCProducts.Length - 1
                        Dim oProd As IItemCASCProduct = New ItemCASCProductDC
                        If Not ItemCASCProducts(iCounter).JobNumber Is Nothing Or Not ItemCASCProducts(iCounter).CRNumber Is Nothing Or Not ItemCASCProducts(iCounter).UserID Is Nothing Then
                            If ItemCASCProducts(iCounter).JobNumber = "" And ItemCASCProducts(iCounter).CRNumber = "" And ItemCASCProducts(iCounter).UserID = "" Then
                                'do nothing
                            Else
                                If ItemCASCProducts(iCounter).SequenceNumber = 0 Then
                                    ItemCASCProducts(iCounter).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, iCounter + 1, Function(c) c.SequenceNumber)
                                    ItemCASCProducts(iCounter).ItemNumber = SequenceNumber
                                End If
                                oProd.Save(oTrans, ItemCASCProducts(iCounter))
                                oProd = Nothing
                            End If
                        End If
                    Next
                    ' The certificate is saved without the key filtering used for the arrays.
                    Dim oItemCert As IItemCertificate = New ItemCertificateDC
                    oItemCert.Save(oTrans, ItemCertificate)
                    oItemCert = Nothing

                    ' Commit runs only after every insert above succeeded. Otherwise the Catch
                    ' blocks roll back.
                    oTrans.Commit()
                    oTrans = Nothing
                    iCounter = 0

                    oCmd = Nothing


                    oConn.Close()
                Catch SqlExcp As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The user-facing text is looked up by the SQL Server error number. A blank
                    ' result falls back to the generic message. The message box is modal and comes
                    ' before logging and rollback, so the transaction stays open until the user
                    ' closes it.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Save Item")
                    Else
                        MessageBox.Show("Item - " & mstrErrorMessage, "Save Item")
                    End If

                    ' if we are administrator, log the exception
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        ' log exception 
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcp)
                    End If
                    ' log exception
                    ErrorDatabase.LogException(SqlExcp)
                    ' Rollback 
                    If oTrans IsNot Nothing Then oTrans.Rollback()
                    oTrans = Nothing
                    oConn.Close()

                    ' pass sql exception 
                    Throw SqlExcp
                Catch excp As Exception
                    ' Rollback 
                    If oTrans IsNot Nothing Then oTrans.Rollback()
                    oTrans = Nothing
                    oConn.Close()

                    ' pass exception
                    Throw excp
                End Try
            ' SQLite path. It uses the same statement as SQL Server Express, but the child filter
            ' below requires all three keys.
            Case "SQLite"
                ' SQLite
                Dim oConn As System.Data.SQLite.SQLiteConnection
                Dim oTrans As System.Data.SQLite.SQLiteTransaction
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabase, "")
                oConn = New System.Data.SQLite.SQLiteConnection(strConnString)
                oTrans = Nothing
                Dim oCmd As New System.Data.SQLite.SQLiteCommand
                Dim iCounter As Integer

                Try
                    oConn.Open()
                    oTrans = oConn.BeginTransaction

                    With oCmd
                        .Connection = oTrans.Connection
                        .Transaction = oTrans
                        ' Kept identical to the SQL Server Express statement. System.Data.SQLite
                        ' accepts the same @name placeholders.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM ( Job_Number, CR_Number, User_ID, Sequence_Number, HS_Code, Short_Code, HS_Type, Duty_Rate_Type, Dutiable_Indicator, Controlled_Indicator, Item_Quantity, Item_UOM, Total_Dutiable_Quantity, Total_Dutiable_UOM, Dutiable_Quantity, Dutiable_UOM, Alcohol_Percent_Quantity, Alcohol_Percent_UOM, Country_Origin, CIF_FOB_Amount, Last_Selling_Price_Amount, Unit_Price_Amount, Unit_Price_Currency_Code, Unit_Price_Exchange_Rate, Optional_Item_Charge_Amount, Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, Brand_Name, Model_Description, Dangerous_Goods_Indicator, Outer_Pack_Quantity, Outer_Pack_UOM, In_Pack_Quantity, In_Pack_UOM, Inner_Pack_Quantity, Inner_Pack_UOM, Inmost_Pack_Quantity, Inmost_Pack_UOM, Current_Lot_Number, Previous_Lot_Number, Marking, InMAWBOUCROBL_Number, OutMAWBOUCROBL_Number, InHAWBHUCRHBL_Number, OutHAWBHUCRHBL_Number, Item_Invoice_Number, Engine_Capacity_Value, Engine_Capacity_Code, Vehicle_Type, Vehicle_Registration_Number, Original_Registration_Date, Preferential_Code, Goods_Services_Tax_Percent, Goods_Services_Tax_Amount, Excise_Duty_Rate_Value, Excise_Duty_Rate_UOM, Excise_Duty_Rate_Amount, Customs_Duty_Rate_Value, Customs_Duty_Rate_UOM, Customs_Duty_Rate_Amount, Other_Tax_Rate_Value, Other_Tax_Rate_UOM, Other_Tax_Amount, Goods_Services_Tax_Refund_Amount, Excise_Duty_Refund_Amount, Customs_Duty_Refund_Amount, Other_Tax_Refund_Amount, Complete_Indicator, Task_ID, Time_Stamp,Item_CertficateCDS_Indicator) VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @HS_Code, @Short_Code, @HS_Type, @Duty_Rate_Type, @Dutiable_Indicator, @Controlled_Indicator, @Item_Quantity, @Item_UOM, @Total_Dutiable_Quantity, @Total_Dutiable_UOM, @Dutiable_Quantity, @Dutiable_UOM, @Alcohol_Percent_Quantity, @Alcohol_Percent_UOM, @Country_Origin, @CIF_FOB_Amount, @Last_Selling_Price_Amount, @Unit_Price_Amount, @Unit_Price_Currency_Code, @Unit_Price_Exchange_Rate, @Optional_Item_Charge_Amount, @Optional_Item_Charge_Currency_Code, @Optional_Item_Charge_Exchange_Rate, @Brand_Name, @Model_Description, @Dangerous_Goods_Indicator, @Outer_Pack_Quantity, @Outer_Pack_UOM, @In_Pack_Quantity, @In_Pack_UOM, @Inner_Pack_Quantity, @Inner_Pack_UOM, @Inmost_Pack_Quantity, @Inmost_Pack_UOM, @Current_Lot_Number, @Previous_Lot_Number, @Marking, @InMAWBOUCROBL_Number, @OutMAWBOUCROBL_Number, @InHAWBHUCRHBL_Number, @OutHAWBHUCRHBL_Number, @Item_Invoice_Number, @Engine_Capacity_Value, @Engine_Capacity_Code, @Vehicle_Type, @Vehicle_Registration_Number, @Original_Registration_Date, @Preferential_Code, @Goods_Services_Tax_Percent, @Goods_Services_Tax_Amount, @Excise_Duty_Rate_Value, @Excise_Duty_Rate_UOM, @Excise_Duty_Rate_Amount, @Customs_Duty_Rate_Value, @Customs_Duty_Rate_UOM, @Customs_Duty_Rate_Amount, @Other_Tax_Rate_Value, @Other_Tax_Rate_UOM, @Other_Tax_Amount, @Goods_Services_Tax_Refund_Amount, @Excise_Duty_Refund_Amount, @Customs_Duty_Refund_Amount, @Other_Tax_Refund_Amount, @Complete_Indicator, @Task_ID, @Time_Stamp,@Item_CertficateCDS_Indicator)" ' 9/4/08 newly added (,@Item_CertficateCDS_Indicator) 
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@HS_Code", HSCode)
                        .Parameters.AddWithValue("@Short_Code", ShortCode)
                        .Parameters.AddWithValue("@HS_Type", HSType)
                        .Parameters.AddWithValue("@Duty_Rate_Type", DutyRateType)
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
                        If OriginalRegistrationDate = CalnoRixConstant.MinDate Then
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
                        ' The local clock is read again here, so the stored time is the moment of
                        ' this insert.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        If ItemCertficateCDSIndicator = True Then
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
                        End If

                        .ExecuteNonQuery()

                    End With

                    'ItemDescription
                    For iCounter = 0 To ItemDescriptions.Length - 1
                        Dim oDesc As IItemDescription = New ItemDescriptionDC
                        ' On SQLite an element is saved only when all three keys are set. The And
                        ' here requires each of JobNumber, CRNumber and UserID to be non-Nothing,
                        ' and the Or below skips the element if any one of them is empty. The
                        ' MySQL and SQL Server Express paths save an element when a single key
                        ' holds text, so the same input can write different child rows depending
                        ' on the database in use.
                        If Not ItemDescriptions(iCounter).JobNumber Is Nothing And Not ItemDescriptions(iCounter).CRNumber Is Nothing And Not ItemDescriptions(iCounter).UserID Is Nothing Then
                            If ItemDescriptions(iCounter).JobNumber = "" Or ItemDescriptions(iCounter).CRNumber = "" Or ItemDescriptions(iCounter).UserID = "" Then
                            Else
                                If ItemDescriptions(iCounter).SequenceNumber = 0 Then
                                    ItemDescriptions(iCounter).SequenceNumber = FreeSequenceNumber(ItemDescriptions, iCounter + 1, Function(d) d.SequenceNumber)
                                    ItemDescriptions(iCounter).ItemNumber = SequenceNumber
                                End If
                                oDesc.Save(oTrans, ItemDescriptions(iCounter))
                                oDesc = Nothing
                            End If
                        End If
                    Next
                    ' Same all-keys-required rule as the SQLite description loop above.
                    For iCounter = 0 To ItemMarksAndNumbers.Length - 1
                        Dim oMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                        If Not ItemMarksAndNumbers(iCounter).JobNumber Is Nothing And Not ItemMarksAndNumbers(iCounter).CRNumber Is Nothing And Not ItemMarksAndNumbers(iCounter).UserID Is Nothing Then
                            If ItemMarksAndNumbers(iCounter).JobNumber = "" Or ItemMarksAndNumbers(iCounter).CRNumber = "" Or ItemMarksAndNumbers(iCounter).UserID = "" Then
                            Else
                                If ItemMarksAndNumbers(iCounter).SequenceNumber = 0 Then
                                    ItemMarksAndNumbers(iCounter).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, iCounter + 1, Function(m) m.SequenceNumber)
                                    ItemMarksAndNumbers(iCounter).ItemNumber = SequenceNumber
                                End If
                                oMark.Save(oTrans, ItemMarksAndNumbers(iCounter))
                                oMark = Nothing
                            End If
                        End If
                    Next
                    ' Same all-keys-required rule as the SQLite description loop above.
                    For iCounter = 0 To ItemCASCProducts.Length - 1
                        Dim oProd As IItemCASCProduct = New ItemCASCProductDC
                        If Not ItemCASCProducts(iCounter).JobNumber Is Nothing And Not ItemCASCProducts(iCounter).CRNumber Is Nothing And Not ItemCASCProducts(iCounter).UserID Is Nothing Then
                            If ItemCASCProducts(iCounter).JobNumber = "" Or ItemCASCProducts(iCounter).CRNumber = "" Or ItemCASCProducts(iCounter).UserID = "" Then
                            Else
                                If ItemCASCProducts(iCounter).SequenceNumber = 0 Then
                                    ItemCASCProducts(iCounter).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, iCounter + 1, Function(c) c.SequenceNumber)
                                    ItemCASCProducts(iCounter).ItemNumber = SequenceNumber
                                End If
                                oProd.Save(oTrans, ItemCASCProducts(iCounter))
                                oProd = Nothing
                            End If
                        End If
                    Next
                    ' The certificate is saved on every call, without the key filtering used for
                    ' the arrays.
                    Dim oItemCert As IItemCertificate = New ItemCertificateDC
                    oItemCert.Save(oTrans, ItemCertificate)
                    oItemCert = Nothing

                    oTrans.Commit()

                    oTrans = Nothing

                    iCounter = 0

                    oCmd = Nothing

                    oConn.Close()
                Catch SQLiteExcp As System.Data.SQLite.SQLiteException
                    ' The SQLite message is shown as it stands. There is no lookup table here like
                    ' the one used for SQL Server error numbers.
                    MessageBox.Show("Item - " & SQLiteExcp.Message, "Save Item")

                    ' if we are administrator, log the exception
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        ' log exception 
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcp)
                    End If
                    ' log exception
                    ErrorDatabase.LogException(SQLiteExcp)
                    ' Rollback 
                    If oTrans IsNot Nothing Then oTrans.Rollback()
                    oTrans = Nothing
                    oConn.Close()

                    ' pass sqlite exception 
                    Throw SQLiteExcp
                Catch excp As Exception
                    ' Rollback 
                    If oTrans IsNot Nothing Then oTrans.Rollback()
                    oTrans = Nothing
                    oConn.Close()

                    ' pass exception
                    Throw excp
                End Try

            ' An unrecognised database type only shows this message. Nothing is saved, no
            ' exception is raised, and the caller gets no sign that the save did not happen.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select


    End Sub

#End Region
End Class
