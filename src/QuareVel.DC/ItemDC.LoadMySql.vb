Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports MySql.Data.MySqlClient
Imports TradEConnectDC.ErrorDatabase
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class ItemDC
    Inherits System.MarshalByRefObject
    Implements IItem

#Region " Methods "
    ''' <summary>
    ''' Loads a single item keyed by job number, CR number, user ID and sequence number,
    ''' together with its descriptions, marks and numbers, product codes and certificate. When
    ''' no item row matches, the returned structItem has no fields set and no child arrays
    ''' allocated.
    ''' </summary>
    <CLSCompliant(False)>
    Public Function Load(ByVal tr As MySqlTransaction,
                         ByVal strJobNumber As String,
                         ByVal strCRNumber As String,
                         ByVal strUserID As String,
                         ByVal intSequenceNumber As Integer) As structItem Implements IItem.Load
        Dim cmd As New MySqlCommand
        Dim da As New MySqlDataAdapter(cmd)
        Dim ds As New DataSet
        Dim M_structItem As New structItem

        Try
            With cmd
                ' The command must run on the caller's connection and be enlisted in the
                ' caller's transaction. That way it sees rows the caller has written but not
                ' yet committed, and Connector/NET does not reject it for using a connection
                ' with an open transaction.
                .Connection = tr.Connection
                .Transaction = tr

                ' Columns are read by name, so their order in the table does not matter, but
                ' every name read below must exist in TTEC_TED_ITEM.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM WHERE " &
                                   "(Job_Number = ?Job_Number " &
                                   "AND CR_Number = ?CR_Number " &
                                   "AND User_ID = ?User_ID " &
                                   "AND Sequence_Number = ?Sequence_Number)"
                ' Connector/NET accepts the "?" prefix for parameter names, matching the
                ' placeholders in the command text.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With
            ' Fill leaves the connection open because it was already open when the transaction
            ' was started.
            da.Fill(ds)
            cmd = Nothing
        Catch sqlex As MySqlException
            ' When the process user is in the Administrator role, the error also goes to
            ' LogNoPrompt. LogException below runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                LogNoPrompt(sqlex)
            End If
            LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        ' Only the first matching row is used, since the four key columns are expected to pick
        ' out one item.
        If ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Only the indicator and date columns are checked for DBNull. Every other
                ' column read with CStr, CInt or CDbl must be non-null, or the conversion
                ' throws InvalidCastException.
                M_structItem.JobNumber = CStr(.Item("Job_Number"))
                M_structItem.CRNumber = CStr(.Item("CR_Number"))
                M_structItem.UserID = CStr(.Item("User_ID"))
                M_structItem.SequenceNumber = CInt(.Item("Sequence_Number"))
                M_structItem.HSCode = CStr(.Item("HS_Code"))
                M_structItem.ShortCode = CStr(.Item("Short_Code"))
                M_structItem.HSType = CStr(.Item("HS_Type"))
                M_structItem.DutyRateType = CStr(.Item("Duty_Rate_Type"))
                ' A NULL indicator is read as False, so an unset flag and an explicit false
                ' look the same to callers.
                If IsDBNull(.Item("Dutiable_Indicator")) = True Then
                    M_structItem.DutiableIndicator = False
                Else
                    M_structItem.DutiableIndicator = CBool(.Item("Dutiable_Indicator"))
                End If
                If IsDBNull(.Item("Controlled_Indicator")) = True Then
                    M_structItem.ControlledIndicator = False
                Else
                    M_structItem.ControlledIndicator = CBool(.Item("Controlled_Indicator"))
                End If
                M_structItem.ItemQuantity = CDbl(.Item("Item_Quantity"))
                M_structItem.ItemUOM = CStr(.Item("Item_UOM"))
                M_structItem.TotalDutiableQuantity = CDbl(.Item("Total_Dutiable_Quantity"))
                M_structItem.TotalDutiableUOM = CStr(.Item("Total_Dutiable_UOM"))
                M_structItem.DutiableQuantity = CDbl(.Item("Dutiable_Quantity"))
                M_structItem.DutiableUOM = CStr(.Item("Dutiable_UOM"))
                M_structItem.AlcoholPercentQuantity = CDbl(.Item("Alcohol_Percent_Quantity"))
                M_structItem.AlcoholPercentUOM = CStr(.Item("Alcohol_Percent_UOM"))
                M_structItem.CountryOrigin = CStr(.Item("Country_Origin"))
                M_structItem.CIFFOBAmount = CDbl(.Item("CIF_FOB_Amount"))
                M_structItem.LastSellingPriceAmount = CDbl(.Item("Last_Selling_Price_Amount"))
                M_structItem.UnitPriceAmount = CDbl(.Item("Unit_Price_Amount"))
                M_structItem.UnitPriceCurrencyCode = CStr(.Item("Unit_Price_Currency_Code"))
                M_structItem.UnitPriceExchangeRate = CDbl(.Item("Unit_Price_Exchange_Rate"))
                M_structItem.OptionalItemChargeAmount = CDbl(.Item("Optional_Item_Charge_Amount"))
                M_structItem.OptionalItemChargeCurrencyCode = CStr(.Item("Optional_Item_Charge_Currency_Code"))
                M_structItem.OptionalItemChargeExchangeRate = CDbl(.Item("Optional_Item_Charge_Exchange_Rate"))
                M_structItem.BrandName = CStr(.Item("Brand_Name"))
                M_structItem.ModelDescription = CStr(.Item("Model_Description"))
                M_structItem.DangerousGoodsIndicator = CStr(.Item("Dangerous_Goods_Indicator"))
                M_structItem.OuterPackQuantity = CInt(.Item("Outer_Pack_Quantity"))
                M_structItem.OuterPackUOM = CStr(.Item("Outer_Pack_UOM"))
                M_structItem.InPackQuantity = CInt(.Item("In_Pack_Quantity"))
                M_structItem.InPackUOM = CStr(.Item("In_Pack_UOM"))
                M_structItem.InnerPackQuantity = CInt(.Item("Inner_Pack_Quantity"))
                M_structItem.InnerPackUOM = CStr(.Item("Inner_Pack_UOM"))
                M_structItem.InmostPackQuantity = CInt(.Item("Inmost_Pack_Quantity"))
                M_structItem.InmostPackUOM = CStr(.Item("Inmost_Pack_UOM"))
                M_structItem.CurrentLotNumber = CStr(.Item("Current_Lot_Number"))
                M_structItem.PreviousLotNumber = CStr(.Item("Previous_Lot_Number"))
                M_structItem.Marking = CStr(.Item("Marking"))
                M_structItem.InMAWBOUCROBLNumber = CStr(.Item("InMAWBOUCROBL_Number"))
                M_structItem.OutMAWBOUCROBLNumber = CStr(.Item("OutMAWBOUCROBL_Number"))
                M_structItem.InHAWBHUCRHBLNumber = CStr(.Item("InHAWBHUCRHBL_Number"))
                M_structItem.OutHAWBHUCRHBLNumber = CStr(.Item("OutHAWBHUCRHBL_Number"))
                M_structItem.ItemInvoiceNumber = CStr(.Item("Item_Invoice_Number"))
                M_structItem.EngineCapacityValue = CInt(.Item("Engine_Capacity_Value"))
                M_structItem.EngineCapacityCode = CStr(.Item("Engine_Capacity_Code"))
                M_structItem.VehicleType = CStr(.Item("Vehicle_Type"))
                M_structItem.VehicleRegistrationNumber = CStr(.Item("Vehicle_Registration_Number"))
                If IsDBNull(.Item("Original_Registration_Date")) = True Then
                    ' A NULL registration date becomes MinDate(), so callers test for that
                    ' value instead of Nothing.
                    M_structItem.OriginalRegistrationDate = MinDate()
                Else
                    M_structItem.OriginalRegistrationDate = CDate(.Item("Original_Registration_Date"))
                End If
                M_structItem.PreferentialCode = CStr(.Item("Preferential_Code"))
                M_structItem.GoodsServicesTaxPercent = CInt(.Item("Goods_Services_Tax_Percent"))
                M_structItem.GoodsServicesTaxAmount = CDbl(.Item("Goods_Services_Tax_Amount"))
                M_structItem.ExciseDutyRateValue = CDbl(.Item("Excise_Duty_Rate_Value"))
                M_structItem.ExciseDutyRateUOM = CStr(.Item("Excise_Duty_Rate_UOM"))
                M_structItem.ExciseDutyRateAmount = CDbl(.Item("Excise_Duty_Rate_Amount"))
                M_structItem.CustomsDutyRateValue = CDbl(.Item("Customs_Duty_Rate_Value"))
                M_structItem.CustomsDutyRateUOM = CStr(.Item("Customs_Duty_Rate_UOM"))
                M_structItem.CustomsDutyRateAmount = CDbl(.Item("Customs_Duty_Rate_Amount"))
                M_structItem.OtherTaxRateValue = CDbl(.Item("Other_Tax_Rate_Value"))
                M_structItem.OtherTaxRateUOM = CStr(.Item("Other_Tax_Rate_UOM"))
                M_structItem.OtherTaxAmount = CDbl(.Item("Other_Tax_Amount"))
                M_structItem.GoodsServicesTaxRefundAmount = CDbl(.Item("Goods_Services_Tax_Refund_Amount"))
                M_structItem.ExciseDutyRefundAmount = CDbl(.Item("Excise_Duty_Refund_Amount"))
                M_structItem.CustomsDutyRefundAmount = CDbl(.Item("Customs_Duty_Refund_Amount"))
                M_structItem.OtherTaxRefundAmount = CDbl(.Item("Other_Tax_Refund_Amount"))


                ' The With block above captured the item DataRow once, so reassigning ds here
                ' does not detach it. The reads of Complete_Indicator, Task_ID and Time_Stamp
                ' further down still come from the item row, not from the child tables loaded
                ' in between.
                ds = Nothing
                Dim M_ItemDescriptionDC As IItemDescription = New ItemDescriptionDC
                ' Only descriptions of type "GDS" are loaded into ItemDescriptions; other
                ' description types for this item are not read here.
                ds = M_ItemDescriptionDC.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                M_ItemDescriptionDC = Nothing

                ' An upper bound of Count - 1 gives one slot per row, e.g. 3 rows give indices
                ' 0 to 2. With no rows the bound is -1, which yields an empty array rather
                ' than Nothing, so callers can read Length without a null check.
                ReDim M_structItem.ItemDescriptions(ds.Tables(0).Rows.Count - 1)
                ' X starts at 0 as an Integer default, and array order follows the order the
                ' rows come back in.
                Dim X As Integer
                For Each objRow As DataRow In ds.Tables(0).Rows
                    M_structItem.ItemDescriptions(X).JobNumber = CStr(objRow.Item("Job_Number"))
                    M_structItem.ItemDescriptions(X).CRNumber = CStr(objRow.Item("CR_Number"))
                    M_structItem.ItemDescriptions(X).UserID = CStr(objRow.Item("User_ID"))
                    M_structItem.ItemDescriptions(X).ItemNumber = CInt(objRow.Item("Item_Number"))
                    M_structItem.ItemDescriptions(X).DescriptionType = CStr(objRow.Item("Description_Type"))
                    M_structItem.ItemDescriptions(X).SequenceNumber = CInt(objRow.Item("Sequence_Number"))
                    M_structItem.ItemDescriptions(X).Description1 = CStr(objRow.Item("Description_1"))
                    M_structItem.ItemDescriptions(X).Description2 = CStr(objRow.Item("Description_2"))
                    M_structItem.ItemDescriptions(X).Description3 = CStr(objRow.Item("Description_3"))
                    M_structItem.ItemDescriptions(X).Description4 = CStr(objRow.Item("Description_4"))
                    M_structItem.ItemDescriptions(X).Description5 = CStr(objRow.Item("Description_5"))
                    If IsDBNull(objRow.Item("Complete_Indicator")) = True Then
                        M_structItem.ItemDescriptions(X).CompleteIndicator = False
                    Else
                        M_structItem.ItemDescriptions(X).CompleteIndicator = CBool(objRow.Item("Complete_Indicator"))
                    End If
                    M_structItem.ItemDescriptions(X).TaskID = CStr(objRow.Item("Task_ID"))
                    If IsDBNull(objRow.Item("Time_Stamp")) = True Then
                        ' Missing child timestamps use the same MinDate() value as the item
                        ' itself.
                        M_structItem.ItemDescriptions(X).TimeStamp = MinDate()
                    Else
                        M_structItem.ItemDescriptions(X).TimeStamp = CDate(objRow.Item("Time_Stamp"))
                    End If
                    X += 1
                Next


                ds = Nothing
                Dim M_ItemMarksAndNumbersDC As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                ds = M_ItemMarksAndNumbersDC.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                M_ItemMarksAndNumbersDC = Nothing

                ReDim M_structItem.ItemMarksAndNumbers(ds.Tables(0).Rows.Count - 1)
                ' X is shared by all three child loops and must restart at 0 before each one,
                ' or the first write would land past the new array's end.
                X = 0
                For Each objRow As DataRow In ds.Tables(0).Rows
                    M_structItem.ItemMarksAndNumbers(X).JobNumber = CStr(objRow.Item("Job_Number"))
                    M_structItem.ItemMarksAndNumbers(X).CRNumber = CStr(objRow.Item("CR_Number"))
                    M_structItem.ItemMarksAndNumbers(X).UserID = CStr(objRow.Item("User_ID"))
                    M_structItem.ItemMarksAndNumbers(X).ItemNumber = CInt(objRow.Item("Item_Number"))
                    M_structItem.ItemMarksAndNumbers(X).SequenceNumber = CInt(objRow.Item("Sequence_Number"))
                    M_structItem.ItemMarksAndNumbers(X).MarksAndNumbers = CStr(objRow.Item("Marks_And_Numbers"))
                    If IsDBNull(objRow.Item("Complete_Indicator")) = True Then
                        M_structItem.ItemMarksAndNumbers(X).CompleteIndicator = False
                    Else
                        M_structItem.ItemMarksAndNumbers(X).CompleteIndicator = CBool(objRow.Item("Complete_Indicator"))
                    End If
                    M_structItem.ItemMarksAndNumbers(X).TaskID = CStr(objRow.Item("Task_ID"))
                    If IsDBNull(objRow.Item("Time_Stamp")) = True Then
                        M_structItem.ItemMarksAndNumbers(X).TimeStamp = MinDate()
                    Else
                        M_structItem.ItemMarksAndNumbers(X).TimeStamp = CDate(objRow.Item("Time_Stamp"))
                    End If
                    X += 1
                Next


                ds = Nothing
                Dim M_ItemCASCProductDC As IItemCASCProduct = New ItemCASCProductDC
                ds = M_ItemCASCProductDC.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                M_ItemCASCProductDC = Nothing

                ReDim M_structItem.ItemCASCProducts(ds.Tables(0).Rows.Count - 1)
                X = 0
                For Each objRow As DataRow In ds.Tables(0).Rows
                    M_structItem.ItemCASCProducts(X).JobNumber = CStr(objRow.Item("Job_Number"))
                    M_structItem.ItemCASCProducts(X).CRNumber = CStr(objRow.Item("CR_Number"))
                    M_structItem.ItemCASCProducts(X).UserID = CStr(objRow.Item("User_ID"))
                    M_structItem.ItemCASCProducts(X).ItemNumber = CInt(objRow.Item("Item_Number"))
                    M_structItem.ItemCASCProducts(X).SequenceNumber = CInt(objRow.Item("Sequence_Number"))
                    M_structItem.ItemCASCProducts(X).CASCProductCode = CStr(objRow.Item("CASC_Product_Code"))
                    M_structItem.ItemCASCProducts(X).CASCProductQuantity = CDbl(objRow.Item("CASC_Product_Quantity"))
                    M_structItem.ItemCASCProducts(X).CASCProductUOM = CStr(objRow.Item("CASC_Product_UOM"))
                    If IsDBNull(objRow.Item("Complete_Indicator")) = True Then
                        M_structItem.ItemCASCProducts(X).CompleteIndicator = False
                    Else
                        M_structItem.ItemCASCProducts(X).CompleteIndicator = CBool(objRow.Item("Complete_Indicator"))
                    End If
                    M_structItem.ItemCASCProducts(X).TaskID = CStr(objRow.Item("Task_ID"))
                    If IsDBNull(objRow.Item("Time_Stamp")) = True Then
                        M_structItem.ItemCASCProducts(X).TimeStamp = MinDate()
                    Else
                        M_structItem.ItemCASCProducts(X).TimeStamp = CDate(objRow.Item("Time_Stamp"))
                    End If
                    X += 1
                Next


                Dim M_ItemCertificateDC As IItemCertificate = New ItemCertificateDC
                ' Unlike the three child loads above, ItemCertificateDC.Load is given no
                ' transaction and receives only the four key values.
                Dim M_ItemCertificate As structItemCertificate = M_ItemCertificateDC.Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                M_ItemCertificateDC = Nothing

                ' The certificate is copied field by field, so any field added to
                ' structItemCertificate must also be added here or it stays at its default.
                M_structItem.ItemCertificate.JobNumber = M_ItemCertificate.JobNumber
                M_structItem.ItemCertificate.CRNumber = M_ItemCertificate.CRNumber
                M_structItem.ItemCertificate.UserID = M_ItemCertificate.UserID
                M_structItem.ItemCertificate.ItemNumber = M_ItemCertificate.ItemNumber
                M_structItem.ItemCertificate.ItemCertificateQuantity = M_ItemCertificate.ItemCertificateQuantity
                M_structItem.ItemCertificate.ItemCertificateUOM = M_ItemCertificate.ItemCertificateUOM
                M_structItem.ItemCertificate.ItemValue = M_ItemCertificate.ItemValue
                M_structItem.ItemCertificate.CIFFOBAmount = M_ItemCertificate.CIFFOBAmount
                M_structItem.ItemCertificate.ManufacturingCostDate = M_ItemCertificate.ManufacturingCostDate
                M_structItem.ItemCertificate.TextileCategoryCode = M_ItemCertificate.TextileCategoryCode
                M_structItem.ItemCertificate.TextileQuotaQuantity = M_ItemCertificate.TextileQuotaQuantity
                M_structItem.ItemCertificate.TextileQuotaUOM = M_ItemCertificate.TextileQuotaUOM
                M_structItem.ItemCertificate.ItemInvoiceNumber = M_ItemCertificate.ItemInvoiceNumber
                M_structItem.ItemCertificate.ItemInvoiceDate = M_ItemCertificate.ItemInvoiceDate
                M_structItem.ItemCertificate.OriginCriterion1 = M_ItemCertificate.OriginCriterion1
                M_structItem.ItemCertificate.OriginCriterion2 = M_ItemCertificate.OriginCriterion2
                M_structItem.ItemCertificate.OriginCriterion3 = M_ItemCertificate.OriginCriterion3
                M_structItem.ItemCertificate.CertificateHSCode = M_ItemCertificate.CertificateHSCode
                M_structItem.ItemCertificate.ContentPercent = M_ItemCertificate.ContentPercent
                M_structItem.ItemCertificate.CompleteIndicator = M_ItemCertificate.CompleteIndicator
                M_structItem.ItemCertificate.TaskID = M_ItemCertificate.TaskID
                M_structItem.ItemCertificate.TimeStamp = M_ItemCertificate.TimeStamp
                M_ItemCertificate = Nothing

                ' These three fields come from the item row held by the With block, even
                ' though ds now holds the product table.
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    M_structItem.CompleteIndicator = False
                Else
                    M_structItem.CompleteIndicator = CBool(.Item("Complete_Indicator"))
                End If
                M_structItem.TaskID = CStr(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    M_structItem.TimeStamp = MinDate()
                Else
                    M_structItem.TimeStamp = CDate(.Item("Time_Stamp"))
                End If

            End With
        End If
        ds = Nothing

        Return M_structItem


    End Function

#End Region

End Class
