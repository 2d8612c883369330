Option Strict On
Option Explicit On

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Partial Public Class ItemDC
  Inherits MarshalByRefObject

  Implements IItem

#Region "IMembers"

#Region "Classes"

#Region "ItemDC"

#Region "ItemDC P1"

#Region "Readonly Properties"

#End Region 'Readonly Properties

  ''' <summary>
  ''' Filled from sItem on every Save call.
  ''' </summary>
  Private mdblOtherTaxRateValue As Double, mstrOtherTaxRateUOM As String, _
          mdblOtherTaxAmount As Double

#End Region 'ItemDC P1
#End Region 'ItemDC

#End Region 'Classes

#End Region 'IMembers

#Region "Methods"

#Region "Classes"

#Region "ItemDC"

#Region "ItemDC P1"

  ''' <summary>
  ''' Saves one item and its child rows inside the caller's transaction. The caller owns the
  ''' transaction and commits it on success. On any failure this method rolls it back itself before
  ''' rethrowing.
  ''' </summary>
  <CLSCompliant(False)>
  Public Sub Save(ByVal tr As SqlTransaction, ByVal sItem As structItem) Implements IItem.Save

    Dim cmd As New SqlCommand

    ' All fields are copied into this instance first, so the insert and the child saves below read
    ' the instance values, not sItem.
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
      ' The other-tax rate, UOM and amount go into the private fields declared at the top of the
      ' class.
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

    Dim i As Integer
    Dim cItemCASCProducts As IItemCASCProduct
    Dim cItemCertificate As IItemCertificate
    Dim cItemDescriptions As IItemDescription
    Dim cItemMarksAndNumbers As IItemMarksAndNumbers

    Try
      'Using transaction.
      With cmd
        ' The command must carry the caller's transaction. ADO.NET refuses to run a command on a
        ' connection with a pending local transaction unless that transaction is attached, so
        ' dropping either line makes ExecuteNonQuery throw.
        .Connection = tr.Connection
        .Transaction = tr
        'SQL Statement.
        .CommandText = "INSERT INTO TTEC_TED_ITEM " & _
                       "( Job_Number, CR_Number, User_ID, Sequence_Number, " & _
                       "HS_Code, Short_Code, HS_Type, Duty_Rate_Type, Dutiable_Indicator, " & _
                       "Controlled_Indicator, Item_Quantity, Item_UOM, Total_Dutiable_Quantity, " & _
                       "Total_Dutiable_UOM, Dutiable_Quantity, Dutiable_UOM, Alcohol_Percent_Quantity, " & _
                       "Alcohol_Percent_UOM, Country_Origin, CIF_FOB_Amount, " & _
                       "Last_Selling_Price_Amount, Unit_Price_Amount, Unit_Price_Currency_Code, Unit_Price_Exchange_Rate, " & _
                       "Optional_Item_Charge_Amount, " & _
                       "Optional_Item_Charge_Currency_Code, Optional_Item_Charge_Exchange_Rate, " & _
                       "Brand_Name, Model_Description, Dangerous_Goods_Indicator, " & _
                       "Outer_Pack_Quantity, Outer_Pack_UOM, In_Pack_Quantity, In_Pack_UOM, Inner_Pack_Quantity, Inner_Pack_UOM, " & _
                       "Inmost_Pack_Quantity, Inmost_Pack_UOM, Current_Lot_Number, Previous_Lot_Number, " & _
                       "Marking, InMAWBOUCROBL_Number, OutMAWBOUCROBL_Number, InHAWBHUCRHBL_Number, " & _
                       "OutHAWBHUCRHBL_Number, " & _
                       "Item_Invoice_Number, Engine_Capacity_Value, " & _
                       "Engine_Capacity_Code, Vehicle_Type, Vehicle_Registration_Number, Original_Registration_Date, " & _
                       "Preferential_Code, Goods_Services_Tax_Percent, " & _
                       "Goods_Services_Tax_Amount, Excise_Duty_Rate_Value, Excise_Duty_Rate_UOM, Excise_Duty_Rate_Amount, " & _
                       "Customs_Duty_Rate_Value, Customs_Duty_Rate_UOM, " & _
                       "Customs_Duty_Rate_Amount, Other_Tax_Rate_Value, Other_Tax_Rate_UOM, " & _
                       "Other_Tax_Amount, Goods_Services_Tax_Refund_Amount, Excise_Duty_Refund_Amount, " & _
                       "Customs_Duty_Refund_Amount, Other_Tax_Refund_Amount, Complete_Indicator, Task_ID, Time_Stamp,Item_CertficateCDS_Indicator) " & _
                       "VALUES " & _
                       "( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, " & _
                       "@HS_Code, @Short_Code, @HS_Type, @Duty_Rate_Type, @Dutiable_Indicator, " & _
                       "@Controlled_Indicator, @Item_Quantity, @Item_UOM, @Total_Dutiable_Quantity, " & _
                       "@Total_Dutiable_UOM, @Dutiable_Quantity, @Dutiable_UOM, @Alcohol_Percent_Quantity, " & _
                       "@Alcohol_Percent_UOM, @Country_Origin, @CIF_FOB_Amount, " & _
                       "@Last_Selling_Price_Amount, @Unit_Price_Amount, " & _
                       "@Unit_Price_Currency_Code, @Unit_Price_Exchange_Rate, " & _
                       "@Optional_Item_Charge_Amount, " & _
                       "@Optional_Item_Charge_Currency_Code, @Optional_Item_Charge_Exchange_Rate, " & _
                       "@Brand_Name, @Model_Description, @Dangerous_Goods_Indicator, " & _
                       "@Outer_Pack_Quantity, @Outer_Pack_UOM, @In_Pack_Quantity, @In_Pack_UOM, @Inner_Pack_Quantity, @Inner_Pack_UOM, " & _
                       "@Inmost_Pack_Quantity, @Inmost_Pack_UOM, @Current_Lot_Number, @Previous_Lot_Number, " & _
                       "@Marking, @InMAWBOUCROBL_Number, @OutMAWBOUCROBL_Number, @InHAWBHUCRHBL_Number, " & _
                       "@OutHAWBHUCRHBL_Number, " & _
                       "@Item_Invoice_Number, @Engine_Capacity_Value, " & _
                       "@Engine_Capacity_Code, @Vehicle_Type, @Vehicle_Registration_Number, " & _
                       "@Original_Registration_Date, " & _
                       "@Preferential_Code, @Goods_Services_Tax_Percent, " & _
                       "@Goods_Services_Tax_Amount, @Excise_Duty_Rate_Value, @Excise_Duty_Rate_UOM, " & _
                       "@Excise_Duty_Rate_Amount, @Customs_Duty_Rate_Value, @Customs_Duty_Rate_UOM, " & _
                       "@Customs_Duty_Rate_Amount, @Other_Tax_Rate_Value, @Other_Tax_Rate_UOM, " & _
                       "@Other_Tax_Amount, @Goods_Services_Tax_Refund_Amount, @Excise_Duty_Refund_Amount, " & _
                       "@Customs_Duty_Refund_Amount, @Other_Tax_Refund_Amount, @Complete_Indicator, " & _
                       "@Task_ID, @Time_Stamp,@Item_CertficateCDS_Indicator)"

        'Parameter references.
        .Parameters.AddWithValue("@Job_Number", JobNumber)
        .Parameters.AddWithValue("@CR_Number", CRNumber)
        .Parameters.AddWithValue("@User_ID", UserID)
        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
        .Parameters.AddWithValue("@HS_Code", HSCode)
        .Parameters.AddWithValue("@Short_Code", ShortCode)
        .Parameters.AddWithValue("@HS_Type", HSType)
        .Parameters.AddWithValue("@Duty_Rate_Type", DutyRateType)
        ' Boolean flags are sent as the integers 1 and 0, so AddWithValue infers an Int32
        ' parameter rather than a bit.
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
        ' CalnoRixConstant.MinDate marks "no registration date" and is stored as NULL. Any other
        ' value is stored as given.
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
        ' Time_Stamp is always the local clock at insert time. The TimeStamp copied from sItem is
        ' not written.
        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
        If ItemCertficateCDSIndicator = True Then
          .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 1)
        Else
          .Parameters.AddWithValue("@Item_CertficateCDS_Indicator", 0)
        End If

        ' The item row is inserted before its children, and every child uses the same transaction.
        ' A child save that throws therefore lands in the handlers below, which roll back this row
        ' as well.
        .ExecuteNonQuery()
      End With
      'Sub Object(s) insertion.
      For i = 0 To ItemDescriptions.Length - 1
        ' An entry with any key field or either description field Nothing is skipped without
        ' error. The inner check also skips entries where any of them is an empty string.
        If (ItemDescriptions(i).JobNumber IsNot Nothing) And
          (ItemDescriptions(i).CRNumber IsNot Nothing) And
          (ItemDescriptions(i).UserID IsNot Nothing) And
          (ItemDescriptions(i).DescriptionType IsNot Nothing) And
          (ItemDescriptions(i).Description1 IsNot Nothing) Then
          If (Len(ItemDescriptions(i).JobNumber) > 0) And
            (Len(ItemDescriptions(i).CRNumber) > 0) And
            (Len(ItemDescriptions(i).UserID) > 0) And
            (Len(ItemDescriptions(i).DescriptionType) > 0) And
            (Len(ItemDescriptions(i).Description1) > 0) Then
            cItemDescriptions = New ItemDescriptionDC
            ' A child sequence number of 0 means unnumbered. It gets its 1-based array position,
            ' or the next higher number that no other child holds, and is linked to this item's
            ' SequenceNumber. Skipped entries still use up a
            ' position: if element 0 is skipped, element 1 gets 2, not 1. Children that already
            ' have a number keep both their SequenceNumber and their ItemNumber.
            If ItemDescriptions(i).SequenceNumber = 0 Then
              ItemDescriptions(i).SequenceNumber = FreeSequenceNumber(ItemDescriptions, i + 1, Function(d) d.SequenceNumber)
              ItemDescriptions(i).ItemNumber = SequenceNumber
            Else
              'Description sequence number has already been set.
            End If
            cItemDescriptions.Save(tr, ItemDescriptions(i))
            cItemDescriptions = Nothing
          Else
            'Empty Description Object.
          End If
        Else
          'Null Description Object.
        End If
      Next i

      ' An entry is saved only when JobNumber, CRNumber and UserID are all non-empty. Others are
      ' skipped silently. A Nothing array throws and rolls back as for descriptions.
      For i = 0 To ItemMarksAndNumbers.Length - 1
        cItemMarksAndNumbers = New ItemMarksAndNumbersDC
        If (ItemMarksAndNumbers(i).JobNumber IsNot Nothing) And
          (ItemMarksAndNumbers(i).CRNumber IsNot Nothing) And
          (ItemMarksAndNumbers(i).UserID IsNot Nothing) Then
          If (Len(ItemMarksAndNumbers(i).JobNumber) > 0) And
            (Len(ItemMarksAndNumbers(i).CRNumber) > 0) And
            (Len(ItemMarksAndNumbers(i).UserID) > 0) Then
            If ItemMarksAndNumbers(i).SequenceNumber = 0 Then
              ItemMarksAndNumbers(i).SequenceNumber = FreeSequenceNumber(ItemMarksAndNumbers, i + 1, Function(m) m.SequenceNumber)
              ItemMarksAndNumbers(i).ItemNumber = SequenceNumber
            Else
              'Marks and Numbers sequence number has already been set.
            End If
            cItemMarksAndNumbers.Save(tr, ItemMarksAndNumbers(i))
            cItemMarksAndNumbers = Nothing
          Else
            'Empty ItemMarksAndNumbers Object.
          End If
        Else
          'Null ItemMarksAndNumbers Object.
        End If
      Next i

      ' The same skip rules as for marks and numbers apply here. Numbering follows the array
      ' position, so the order of the array decides the sequence numbers.
      For i = 0 To ItemCASCProducts.Length - 1
        cItemCASCProducts = New ItemCASCProductDC
        If (ItemCASCProducts(i).JobNumber IsNot Nothing) And
          (ItemCASCProducts(i).CRNumber IsNot Nothing) And
          (ItemCASCProducts(i).UserID IsNot Nothing) Then
          If (Len(ItemCASCProducts(i).JobNumber) > 0) And
            (Len(ItemCASCProducts(i).CRNumber) > 0) And
            (Len(ItemCASCProducts(i).UserID) > 0) Then
            If ItemCASCProducts(i).SequenceNumber = 0 Then
              ItemCASCProducts(i).SequenceNumber = FreeSequenceNumber(ItemCASCProducts, i + 1, Function(c) c.SequenceNumber)
              ItemCASCProducts(i).ItemNumber = SequenceNumber
            Else
              'CASCProduct sequence number has already been set.
            End If
            cItemCASCProducts.Save(tr, ItemCASCProducts(i))
            cItemCASCProducts = Nothing
          Else
            'Empty CASCProduct Object.
          End If
        Else
          'Null CASCProduct Object.
        End If
      Next i

      cItemCertificate = New ItemCertificateDC
      ' There is exactly one certificate per item. If any of its key fields is Nothing or empty,
      ' it is skipped without error.
      If (ItemCertificate.JobNumber IsNot Nothing) And
        (ItemCertificate.CRNumber IsNot Nothing) And
        (ItemCertificate.UserID IsNot Nothing) Then
        If (Len(ItemCertificate.JobNumber) > 0) And
          (Len(ItemCertificate.CRNumber) > 0) And
          (Len(ItemCertificate.UserID) > 0) Then
          ' The certificate is saved only when its ItemNumber is already non-zero. Unlike the
          ' array children, it is never numbered or linked here, so the caller has to set
          ' ItemNumber beforehand.
          If ItemCertificate.ItemNumber <> 0 Then
            cItemCertificate.Save(tr, ItemCertificate)
            cItemCertificate = Nothing
          Else
            'Item not posted corrrectly.
          End If
        Else
          'Empty Object.
        End If
      Else
        'Null ItemCertificate Object.
      End If
      'Reset Sub Counter.
      i = 0
      cmd.Dispose()
      cmd = Nothing
      'End Using transaction.
    Catch ex As System.Data.SqlClient.SqlException
      mstrErrorMessage = ""
      ' The SQL error number is looked up in the "SQLEXPRESS" message set. An empty or blank
      ' result falls back to the generic message below.
      mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
      If Len(mstrErrorMessage.Trim) = 0 Then
        ' The message box is modal, so logging and the rollback below wait until the user
        ' dismisses it.
        MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Save Item")
      Else
        MessageBox.Show("Item - " & mstrErrorMessage, "Save Item")
      End If

      ' The local exception log is written only for users in the Administrator role. The database
      ' log below is written for every SQL error.
      If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
        CalnoRixExceptionEvent.LogNoPrompt(ex)
      End If

      TradEConnectDC.ErrorDatabase.LogException(ex)

      ' This rolls back the caller's transaction, so the caller must not commit or roll it back
      ' again after catching the rethrown error. It also undoes the item row and any child rows
      ' already written in this call.
      tr.Rollback()
      ' tr is passed ByVal, so this clears only the local copy. The caller's reference still
      ' points at the rolled-back transaction.
      tr = Nothing
      Throw ex
    Catch ex As System.Exception
      tr.Rollback()
      tr = Nothing
      Throw ex
    Finally
      If cmd IsNot Nothing Then cmd.Dispose()
    End Try

  End Sub

#End Region 'ItemDC P1

#End Region 'ItemDC

#End Region 'Classes

#End Region 'Methods

End Class
