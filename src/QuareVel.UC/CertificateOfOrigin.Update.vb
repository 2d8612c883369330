Imports TradEConnectUC.ChangedEventArgs.eChange
Imports QuareVel.Shared.Factories
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base
Imports TradEConnectUC

Partial Public Class CertificateOfOrigin
    Inherits TradEConnectUC.BusinessBase

#Region "Shared Functions and Subroutines"

#Region "Update Persistent Object"
    ''' <summary>
    ''' Copies the permit's in-memory objects into the flat msCertificateOfOrigin structure and
    ''' passes it to CertificateOfOriginDC for storage. It then raises the changed event and clears
    ''' the dirty flag. Each call rebuilds every array in msCertificateOfOrigin from the current
    ''' objects.
    ''' </summary>
    Public Sub Update()

        ' oBus is typed as the ICertificateOfOrigin interface and is created fresh for this one
        ' call, then released after the store.
        Dim oBus As ICertificateOfOrigin
        Dim lLoopItemDescriptions As Integer
        Dim lLoopItemAdditionals As Integer

        Try
            '** Update the TradeNet Message Values
            msCertificateOfOrigin.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msCertificateOfOrigin.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msCertificateOfOrigin.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msCertificateOfOrigin.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msCertificateOfOrigin.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msCertificateOfOrigin.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msCertificateOfOrigin.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msCertificateOfOrigin.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msCertificateOfOrigin.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msCertificateOfOrigin.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msCertificateOfOrigin.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msCertificateOfOrigin.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msCertificateOfOrigin.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msCertificateOfOrigin.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            msCertificateOfOrigin.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            '** Update the Header Values
            msCertificateOfOrigin.Header.JobNumber = mobjHeader.JobNumber
            msCertificateOfOrigin.Header.CRNumber = mobjHeader.CRNumber
            msCertificateOfOrigin.Header.UserID = mobjHeader.UserID
            msCertificateOfOrigin.Header.MessageReference = mobjHeader.MessageReference
            msCertificateOfOrigin.Header.UCRID = mobjHeader.UCRID
            msCertificateOfOrigin.Header.UCRDate = mobjHeader.UCRDate
            msCertificateOfOrigin.Header.UCRSequence = mobjHeader.UCRSequence
            msCertificateOfOrigin.Header.DeclarantID = mobjHeader.DeclarantID
            msCertificateOfOrigin.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msCertificateOfOrigin.Header.MessageType = mobjHeader.MessageType
            msCertificateOfOrigin.Header.DeclarationType = mobjHeader.DeclarationType
            msCertificateOfOrigin.Header.ApplicationType = mobjHeader.ApplicationType
            msCertificateOfOrigin.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msCertificateOfOrigin.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            msCertificateOfOrigin.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msCertificateOfOrigin.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msCertificateOfOrigin.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msCertificateOfOrigin.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msCertificateOfOrigin.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msCertificateOfOrigin.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msCertificateOfOrigin.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msCertificateOfOrigin.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msCertificateOfOrigin.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msCertificateOfOrigin.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msCertificateOfOrigin.Header.TaskID = mobjHeader.TaskID
            msCertificateOfOrigin.Header.TimeStamp = mobjHeader.TimeStamp

            '** Add the Header Remarks
            ReDim msCertificateOfOrigin.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            ' The ReDim above discards whatever HeaderRemarks held from an earlier Update. With no
            ' remarks, Count - 1 is -1, which gives a zero-length array rather than Nothing. The
            ' same sizing rule applies to every ReDim in this method.
            Dim iremarksCount As Integer = 0
            For Each objRemark As HeaderRemarks In mobjHeaderRemarks
                Dim sRemark As [Shared].Structures.structHeaderRemarks
                With sRemark
                    .JobNumber = objRemark.JobNumber
                    .CRNumber = objRemark.CRNumber
                    .UserID = objRemark.UserID
                    .SequenceNumber = objRemark.SequenceNumber
                    .Remarks = objRemark.Remarks
                    .CompleteIndicator = objRemark.CompleteIndicator
                    .TaskID = objRemark.TaskID
                    .TimeStamp = objRemark.TimeStamp
                End With

                msCertificateOfOrigin.HeaderRemarks(iremarksCount) = sRemark
                ' The reset matches the pattern used for every structure here. All remark fields
                ' are reassigned each pass, but the reset keeps a later conditional field from
                ' carrying over between remarks.
                sRemark = Nothing
                iremarksCount = iremarksCount + 1
            Next

            '** Add the Certificate and Child Object Values
            With msCertificateOfOrigin
                .Certificate.ApplicationProductType = mobjCertificate.ApplicationProductType
                .Certificate.CompleteIndicator = mobjCertificate.CompleteIndicator
                .Certificate.CRNumber = mobjCertificate.CRNumber
                .Certificate.CurrencyCode = mobjCertificate.CurrencyCode
                .Certificate.EntryYear = mobjCertificate.EntryYear
                .Certificate.GSPDonorCountry = mobjCertificate.GSPDonorCountry
                .Certificate.JobNumber = mobjCertificate.JobNumber
                .Certificate.PreferenceContentPercent = mobjCertificate.PreferenceContentPercent
                .Certificate.TaskID = mobjCertificate.TaskID
                .Certificate.TimeStamp = mobjCertificate.TimeStamp
                .Certificate.UserID = mobjCertificate.UserID

                ReDim .Certificate.CertificateDetails(mobjCertificate.CertificateDetails.Count - 1)
                Dim iCertCount As Integer = 0
                For Each objCert As CertificateDetails In mobjCertificate.CertificateDetails
                    Dim sDetail As [Shared].Structures.structCertificateDetails
                    With sDetail
                        .CertificateType = objCert.CertificateType
                        .CompleteIndicator = objCert.CompleteIndicator
                        .CopiesNumeric = objCert.CopiesNumeric
                        .CRNumber = objCert.CRNumber
                        .JobNumber = objCert.JobNumber
                        .SequenceNumber = objCert.SequenceNumber
                        .TaskID = objCert.TaskID
                        .TimeStamp = objCert.TimeStamp
                        .UserID = objCert.UserID
                    End With
                    .Certificate.CertificateDetails(iCertCount) = sDetail
                    sDetail = Nothing
                    iCertCount = iCertCount + 1
                Next
                '** Add Certificate Details Others
                ReDim .Certificate.CertificateDetailsOthers(mobjCertificate.CertificateDetailsOthers.Count - 1)
                Dim iCertOthersCount As Integer = 0
                For Each objCertOthers As CertificateDetailsOthers In mobjCertificate.CertificateDetailsOthers
                    Dim sDetailsOthers As [Shared].Structures.structCertificateDetailsOthers
                    With sDetailsOthers
                        .JobNumber = objCertOthers.JobNumber
                        .CRNumber = objCertOthers.CRNumber
                        .UserID = objCertOthers.UserID
                        .DetailsType = objCertOthers.DetailsType
                        .SequenceNumber = objCertOthers.SequenceNumber
                        .DetailsItem = objCertOthers.DetailsItem
                        .CompleteIndicator = objCertOthers.CompleteIndicator
                        .TaskID = objCertOthers.TaskID
                        .TimeStamp = objCertOthers.TimeStamp
                    End With
                    .Certificate.CertificateDetailsOthers(iCertOthersCount) = sDetailsOthers
                    sDetailsOthers = Nothing
                    iCertOthersCount = iCertOthersCount + 1
                Next
            End With

            '** Add the Transports
            ReDim msCertificateOfOrigin.Transports(mobjTransports.Count - 1)
            ' Transports, like remarks, certificate details and parties, are copied with no key
            ' check. Their arrays are exactly full, with one structure per collection entry in
            ' collection order.
            Dim iTransportCount As Integer = 0
            For Each objTrans As Transport In mobjTransports
                Dim sTransport As [Shared].Structures.structTransport
                With sTransport
                    .JobNumber = objTrans.JobNumber
                    .CRNumber = objTrans.CRNumber
                    .UserID = objTrans.UserID
                    .SequenceNumber = objTrans.SequenceNumber
                    .Direction = objTrans.Direction
                    .TransportModeCode = objTrans.TransportModeCode
                    .TransportID = objTrans.TransportID
                    .VesselName = objTrans.VesselName
                    .MAWBOUCROBLNumber = objTrans.MAWBOUCROBLNumber
                    .VesselLocationCode = objTrans.VesselLocationCode
                    .VesselLocationShortCode = objTrans.VesselLocationShortCode
                    .VesselLocationName = objTrans.VesselLocationName
                    .ArrivalDate = objTrans.ArrivalDate
                    .LoadingPort = objTrans.LoadingPort
                    .VesselType = objTrans.VesselType
                    .NetRegisterTonnage = objTrans.NetRegisterTonnage
                    .VesselNationality = objTrans.VesselNationality
                    .TowingVesselID = objTrans.TowingVesselID
                    .TowingVesselName = objTrans.TowingVesselName
                    .LoadingNextPort = objTrans.LoadingNextPort
                    .LoadingFinalPort = objTrans.LoadingFinalPort
                    .DepartureDate = objTrans.DepartureDate
                    .DischargePort = objTrans.DischargePort
                    .FinalDestinationCountry = objTrans.FinalDestinationCountry
                    .CompleteIndicator = objTrans.CompleteIndicator
                    .TaskID = objTrans.TaskID
                    .TimeStamp = objTrans.TimeStamp
                End With
                msCertificateOfOrigin.Transports(iTransportCount) = sTransport
                sTransport = Nothing
                iTransportCount = iTransportCount + 1
            Next

            '** Add the Parties
            ReDim msCertificateOfOrigin.Parties(mobjParties.Count - 1)
            Dim iPartyCount As Integer = 0
            For Each objParty As Party In mobjParties
                Dim sParty As [Shared].Structures.structParty
                With sParty
                    .JobNumber = objParty.JobNumber
                    .CRNumber = objParty.CRNumber
                    .UserID = objParty.UserID
                    .Type = objParty.Type
                    .ShortCode = objParty.ShortCode
                    .ICNumber = objParty.ICNumber
                    .Name1 = objParty.Name1
                    .Name2 = objParty.Name2
                    .Name3 = objParty.Name3
                    .TelephoneNumber = objParty.TelephoneNumber
                    .PartyCRNumber = objParty.PartyCRNumber
                    .PartyName1 = objParty.PartyName1
                    .PartyName2 = objParty.PartyName2
                    .PartyName3 = objParty.PartyName3
                    .PartyAddress1 = objParty.PartyAddress1
                    .PartyAddress2 = objParty.PartyAddress2
                    .PartyAddress3 = objParty.PartyAddress3
                    .CityName = objParty.CityName
                    .CountrySubentityCode = objParty.CountrySubentityCode
                    .CountrySubentity = objParty.CountrySubentity
                    .PostalZone = objParty.PostalZone
                    .CountryCode = objParty.CountryCode
                    .CompleteIndicator = objParty.CompleteIndicator
                    .TaskID = objParty.TaskID
                    .TimeStamp = objParty.TimeStamp
                End With
                msCertificateOfOrigin.Parties(iPartyCount) = sParty
                sParty = Nothing
                iPartyCount = iPartyCount + 1
            Next


            '** Add the SupportingDocRefs
            ReDim msCertificateOfOrigin.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            ' The array keeps one slot per entry in mobjSupportingDocRefs, but only entries with
            ' JobNumber, CRNumber, UserID and DocumentID all present are copied. Copied entries
            ' are packed from index 0. For example, with 3 references where the second has a blank
            ' DocumentID, slots 0 and 1 are filled and slot 2 stays a default structure.
            Dim iSupportingDocRefCount As Integer = 0
            For Each objSupportingDocRef As SupportingDocRef In mobjSupportingDocRefs
                ' VB And does not short-circuit, so the Nothing checks stay in their own If. The
                ' trimmed-length checks below only run once all four keys are known to be
                ' non-Nothing.
                If Not objSupportingDocRef.JobNumber Is Nothing And Not objSupportingDocRef.CRNumber Is Nothing And Not objSupportingDocRef.UserID Is Nothing And Not objSupportingDocRef.DocumentID Is Nothing Then
                    ' Because of Trim, whitespace-only keys count as blank. A DocumentID of "   "
                    ' drops the reference just as Nothing does.
                    If Len(Trim(objSupportingDocRef.JobNumber)) <> 0 And Len(Trim(objSupportingDocRef.CRNumber)) <> 0 And Len(Trim(objSupportingDocRef.UserID)) <> 0 And Len(Trim(objSupportingDocRef.DocumentID)) <> 0 Then
                        Dim sSupportingDocRef As [Shared].Structures.structSupportingDocumentReference
                        With sSupportingDocRef
                            .JobNumber = objSupportingDocRef.JobNumber
                            .CRNumber = objSupportingDocRef.CRNumber
                            .UserID = objSupportingDocRef.UserID
                            .SequenceNumber = objSupportingDocRef.SequenceNumber
                            .DocumentID = objSupportingDocRef.DocumentID
                            .FileName = objSupportingDocRef.FileName
                            .CompleteIndicator = objSupportingDocRef.CompleteIndicator
                            .TaskID = objSupportingDocRef.TaskID
                            .TimeStamp = objSupportingDocRef.TimeStamp
                        End With
                        msCertificateOfOrigin.SupportingDocumentReferences(iSupportingDocRefCount) = sSupportingDocRef
                        sSupportingDocRef = Nothing
                        iSupportingDocRefCount = iSupportingDocRefCount + 1
                    End If
                End If
            Next

            '** Add the Items
            ReDim msCertificateOfOrigin.Items(mobjItems.TotalItemCount() - 1)
            ' The Items array is sized from mobjItems.TotalItemCount(), but iItemCount only
            ' advances for items that pass the Nothing and blank checks below. Skipped items leave
            ' default structures at the end of the array. If more items pass than that count
            ' allows, the store after the item is built throws IndexOutOfRangeException, which
            ' leaves mblnDirty set.
            Dim iItemCount As Integer = 0
            lLoopItemDescriptions = 0
            lLoopItemAdditionals = 0

            For Each objItem As Item In mobjItems
                ' The item collection may yield Nothing entries. They are skipped and use no
                ' index, though their slot still counts toward the array size.
                If Not objItem Is Nothing Then
                    If Not objItem.JobNumber Is Nothing And Not objItem.CRNumber Is Nothing And Not objItem.UserID Is Nothing And Not objItem.HSCode Is Nothing Then
                        ' An item needs JobNumber, CRNumber, UserID and HSCode non-blank after
                        ' trimming. Otherwise the item and all its descriptions, marks, CASC
                        ' products and certificate are left out of the save.
                        If Len(Trim(objItem.JobNumber)) <> 0 And Len(Trim(objItem.CRNumber)) <> 0 And Len(Trim(objItem.UserID)) <> 0 And Len(Trim(objItem.HSCode)) <> 0 Then
                            Dim sItem As [Shared].Structures.structItem
                            With sItem
                                .JobNumber = objItem.JobNumber
                                .CRNumber = objItem.CRNumber
                                .UserID = objItem.UserID
                                .SequenceNumber = objItem.SequenceNumber
                                .HSCode = objItem.HSCode
                                .ShortCode = objItem.ShortCode
                                .HSType = objItem.HSType
                                .DutyRateType = objItem.DutyRateType
                                .ControlledIndicator = objItem.ControlledIndicator
                                .DutiableIndicator = objItem.DutiableIndicator
                                .ItemQuantity = objItem.ItemQuantity
                                .ItemUOM = objItem.ItemUOM
                                .TotalDutiableQuantity = objItem.TotalDutiableQuantity
                                .TotalDutiableUOM = objItem.TotalDutiableUOM
                                .DutiableQuantity = objItem.DutiableQuantity
                                .DutiableUOM = objItem.DutiableUOM
                                .AlcoholPercentQuantity = objItem.AlcoholPercentQuantity
                                .AlcoholPercentUOM = objItem.AlcoholPercentUOM
                                .CountryOrigin = objItem.CountryOrigin
                                .CIFFOBAmount = objItem.CIFFOBAmount
                                .LastSellingPriceAmount = objItem.LastSellingPriceAmount
                                .UnitPriceAmount = objItem.UnitPriceAmount
                                .UnitPriceCurrencyCode = objItem.UnitPriceCurrencyCode
                                .UnitPriceExchangeRate = objItem.UnitPriceExchangeRate
                                .OptionalItemChargeAmount = objItem.OptionalItemChargeAmount
                                .OptionalItemChargeCurrencyCode = objItem.OptionalItemChargeCurrencyCode
                                .OptionalItemChargeExchangeRate = objItem.OptionalItemChargeExchangeRate
                                .BrandName = objItem.BrandName
                                .ModelDescription = objItem.ModelDescription
                                .DangerousGoodsIndicator = objItem.DangerousGoodsIndicator
                                .OuterPackQuantity = objItem.OuterPackQuantity
                                .OuterPackUOM = objItem.OuterPackUOM
                                .InPackQuantity = objItem.InPackQuantity
                                .InPackUOM = objItem.InPackUOM
                                .InnerPackQuantity = objItem.InnerPackQuantity
                                .InnerPackUOM = objItem.InnerPackUOM
                                .InmostPackQuantity = objItem.InmostPackQuantity
                                .InmostPackUOM = objItem.InmostPackUOM
                                .CurrentLotNumber = objItem.CurrentLotNumber
                                .PreviousLotNumber = objItem.PreviousLotNumber
                                .Marking = objItem.Marking
                                .InMAWBOUCROBLNumber = objItem.InMAWBOUCROBLNumber
                                .OutMAWBOUCROBLNumber = objItem.OutMAWBOUCROBLNumber
                                .InHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                                .OutHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber
                                .ItemInvoiceNumber = objItem.ItemInvoiceNumber
                                .EngineCapacityValue = objItem.EngineCapacityValue        '** Motor Vehicles
                                .EngineCapacityCode = objItem.EngineCapacityCode        '** Motor Vehicles
                                .VehicleType = objItem.VehicleType      '** Motor Vehicles
                                .VehicleRegistrationNumber = objItem.VehicleRegistrationNumber        '** Motor Vehicles
                                .OriginalRegistrationDate = objItem.OriginalRegistrationDate
                                .PreferentialCode = objItem.PreferentialCode
                                .GoodsServicesTaxPercent = objItem.GoodsServicesTaxPercent
                                .GoodsServicesTaxAmount = objItem.GoodsServicesTaxAmount
                                .ExciseDutyRateValue = objItem.ExciseDutyRateValue
                                .ExciseDutyRateUOM = objItem.ExciseDutyRateUOM
                                .ExciseDutyRateAmount = objItem.ExciseDutyRateAmount
                                .CustomsDutyRateValue = objItem.CustomsDutyRateValue
                                .CustomsDutyRateUOM = objItem.CustomsDutyRateUOM
                                .CustomsDutyRateAmount = objItem.CustomsDutyRateAmount
                                .OtherTaxRateValue = objItem.OtherTaxRateValue
                                .OtherTaxRateUOM = objItem.OtherTaxRateUOM
                                .OtherTaxAmount = objItem.OtherTaxAmount
                                .GoodsServicesTaxRefundAmount = objItem.GoodsServicesTaxRefundAmount
                                .ExciseDutyRefundAmount = objItem.ExciseDutyRefundAmount
                                .CustomsDutyRefundAmount = objItem.CustomsDutyRefundAmount

                                ' lLoopItemDescriptions is a method-level index reused for
                                ' descriptions, marks and numbers, and CASC products. It must go
                                ' back to 0 before each of these loops, or the first write lands
                                ' past the end of the newly sized array.
                                lLoopItemDescriptions = 0
                                ReDim .ItemDescriptions(objItem.ItemDescriptions.Count - 1)
                                For Each objItemDesc As ItemDescription In objItem.ItemDescriptions
                                    Dim sItemDesc As [Shared].Structures.structItemDescription
                                    With sItemDesc
                                        .JobNumber = objItemDesc.JobNumber
                                        .CRNumber = objItemDesc.CRNumber
                                        .UserID = objItemDesc.UserID
                                        ' ItemNumber always comes from the parent item's
                                        ' SequenceNumber, which ties the row to its item. The same
                                        ' holds for marks, CASC products, additionals and the item
                                        ' certificate.
                                        .ItemNumber = objItem.SequenceNumber
                                        .DescriptionType = objItemDesc.DescriptionType
                                        .SequenceNumber = objItemDesc.SequenceNumber
                                        .Description1 = objItemDesc.Description1
                                        .Description2 = objItemDesc.Description2
                                        .Description3 = objItemDesc.Description3
                                        .Description4 = objItemDesc.Description4
                                        .Description5 = objItemDesc.Description5
                                        .Description6 = objItemDesc.Description6
                                        .Description7 = objItemDesc.Description7
                                        .Description8 = objItemDesc.Description8
                                        .Description9 = objItemDesc.Description9
                                        .Description10 = objItemDesc.Description10
                                        .Description11 = objItemDesc.Description11
                                        .CompleteIndicator = objItemDesc.CompleteIndicator
                                        .TaskID = objItemDesc.TaskID
                                        .TimeStamp = objItemDesc.TimeStamp
                                    End With
                                    ' After the inner End With, the leading dot refers to sItem
                                    ' again. The finished description goes into the item's array.
                                    .ItemDescriptions(lLoopItemDescriptions) = sItemDesc
                                    sItemDesc = Nothing
                                    lLoopItemDescriptions += 1
                                Next
                                lLoopItemDescriptions = 0
                                ReDim .ItemMarksAndNumbers(objItem.ItemMarksAndNumbers.Count - 1)
                                For Each objItemMarks As ItemMarksAndNumbers In objItem.ItemMarksAndNumbers
                                    Dim sItemMarks As [Shared].Structures.structItemMarksAndNumbers
                                    With sItemMarks
                                        ' Marks and numbers take JobNumber, CRNumber and UserID
                                        ' from the parent item, not from objItemMarks. Every mark
                                        ' row therefore carries its item's keys, whatever the mark
                                        ' object holds.
                                        .JobNumber = objItem.JobNumber
                                        .CRNumber = objItem.CRNumber
                                        .UserID = objItem.UserID
                                        .ItemNumber = objItem.SequenceNumber
                                        .SequenceNumber = objItemMarks.SequenceNumber
                                        .MarksAndNumbers = objItemMarks.MarksAndNumbers
                                        .CompleteIndicator = objItemMarks.CompleteIndicator
                                        .TaskID = objItemMarks.TaskID
                                        .TimeStamp = objItemMarks.TimeStamp
                                    End With
                                    .ItemMarksAndNumbers(lLoopItemDescriptions) = sItemMarks
                                    sItemMarks = Nothing
                                    lLoopItemDescriptions += 1
                                Next
                                lLoopItemDescriptions = 0
                                ReDim .ItemCASCProducts(objItem.ItemCASCProducts.Count - 1)
                                For Each objItemCascProducts As ItemCASCProduct In objItem.ItemCASCProducts
                                    Dim sItemCascProducts As [Shared].Structures.structItemCASCProduct
                                    With sItemCascProducts
                                        .JobNumber = objItemCascProducts.JobNumber
                                        .CRNumber = objItemCascProducts.CRNumber
                                        .UserID = objItemCascProducts.UserID
                                        .ItemNumber = objItem.SequenceNumber
                                        .SequenceNumber = objItemCascProducts.SequenceNumber
                                        .CASCProductCode = objItemCascProducts.CASCProductCode
                                        .CASCProductQuantity = objItemCascProducts.CASCProductQuantity
                                        .CASCProductUOM = objItemCascProducts.CASCProductUOM
                                        '** Item Cascade Product Additionals
                                        lLoopItemAdditionals = 0
                                        ' lLoopItemAdditionals is reset to 0 just above for every
                                        ' CASC product, because this array is rebuilt per product.
                                        ' Without the reset, the second product's first additional
                                        ' would be written past the end of its array.
                                        ReDim .ItemCASCProductAdditionals(objItemCascProducts.ItemCASCProductAdditionals.Count - 1)
                                        For Each objItemCascProductAdditional As ItemCASCProductAdditional In objItemCascProducts.ItemCASCProductAdditionals
                                            Dim sItemCascProductsAdditionals As [Shared].Structures.structItemCASCProductAdditional
                                            With sItemCascProductsAdditionals
                                                .JobNumber = objItemCascProductAdditional.JobNumber
                                                .CRNumber = objItemCascProductAdditional.CRNumber
                                                .UserID = objItemCascProductAdditional.UserID
                                                .ItemNumber = objItem.SequenceNumber
                                                ' SequenceNumber here is the parent CASC product's
                                                ' sequence, not the additional's own. It links the
                                                ' row to its product, and the additional's own order
                                                ' travels in AdditionalSequenceNumber.
                                                .SequenceNumber = objItemCascProducts.SequenceNumber
                                                .CASCProductCode = objItemCascProductAdditional.CASCProductCode
                                                .AdditionalSequenceNumber = objItemCascProductAdditional.AdditionalSequenceNumber
                                                .CASCCodeOne = objItemCascProductAdditional.CASCCodeOne
                                                .CASCCodeTwo = objItemCascProductAdditional.CASCCodeTwo
                                                .CASCCodeThree = objItemCascProductAdditional.CASCCodeThree
                                                .EndUseDescription1 = objItemCascProductAdditional.EndUseDescription1
                                                .EndUseDescription2 = objItemCascProductAdditional.EndUseDescription2
                                                .EndUseDescription3 = objItemCascProductAdditional.EndUseDescription3
                                                .CompleteIndicator = objItemCascProductAdditional.CompleteIndicator
                                                .TaskID = objItemCascProductAdditional.TaskID
                                                .TimeStamp = objItemCascProductAdditional.TimeStamp
                                            End With
                                            ' Inside this With, the leading dot refers to
                                            ' sItemCascProducts. Additionals are stored in the
                                            ' product's own array, not the item's.
                                            .ItemCASCProductAdditionals(lLoopItemAdditionals) = sItemCascProductsAdditionals
                                            sItemCascProductsAdditionals = Nothing
                                            lLoopItemAdditionals += 1
                                        Next
                                        .CompleteIndicator = objItemCascProducts.CompleteIndicator
                                        .TaskID = objItemCascProducts.TaskID
                                        .TimeStamp = objItemCascProducts.TimeStamp
                                    End With
                                    .ItemCASCProducts(lLoopItemDescriptions) = sItemCascProducts
                                    sItemCascProducts = Nothing
                                    lLoopItemDescriptions += 1
                                Next
                                ' The item certificate is written only when the item has one.
                                ' Otherwise sItem.ItemCertificate keeps its default, and that
                                ' default is only reliable because sItem is reset at the end of
                                ' every pass.
                                If Not objItem.ItemCertificate Is Nothing Then
                                    ' As on the first save, the keys come from the message: an item
                                    ' added after reopening has none on its certificate.
                                    .ItemCertificate.JobNumber = mobjTradeNetMessage.JobNumber
                                    .ItemCertificate.CRNumber = mobjTradeNetMessage.CRNumber
                                    .ItemCertificate.UserID = mobjTradeNetMessage.UserID
                                    .ItemCertificate.ItemNumber = objItem.SequenceNumber
                                    .ItemCertificate.ItemCertificateQuantity = objItem.ItemCertificate.ItemCertificateQuantity
                                    .ItemCertificate.ItemCertificateUOM = objItem.ItemCertificate.ItemCertificateUOM
                                    .ItemCertificate.ItemValue = objItem.ItemCertificate.ItemValue
                                    .ItemCertificate.CIFFOBAmount = objItem.ItemCertificate.CIFFOBAmount
                                    .ItemCertificate.ManufacturingCostDate = objItem.ItemCertificate.ManufacturingCostDate
                                    .ItemCertificate.TextileCategoryCode = objItem.ItemCertificate.TextileCategoryCode
                                    .ItemCertificate.TextileQuotaQuantity = objItem.ItemCertificate.TextileQuotaQuantity
                                    .ItemCertificate.TextileQuotaUOM = objItem.ItemCertificate.TextileQuotaUOM
                                    .ItemCertificate.ItemInvoiceNumber = objItem.ItemCertificate.ItemInvoiceNumber
                                    .ItemCertificate.ItemInvoiceDate = objItem.ItemCertificate.ItemInvoiceDate
                                    .ItemCertificate.OriginCriterion1 = objItem.ItemCertificate.OriginCriterion1
                                    .ItemCertificate.OriginCriterion2 = objItem.ItemCertificate.OriginCriterion2
                                    .ItemCertificate.OriginCriterion3 = objItem.ItemCertificate.OriginCriterion3
                                    .ItemCertificate.CertificateHSCode = objItem.ItemCertificate.CertificateHSCode
                                    .ItemCertificate.ContentPercent = objItem.ItemCertificate.ContentPercent
                                    .ItemCertificate.CompleteIndicator = objItem.ItemCertificate.CompleteIndicator
                                    .ItemCertificate.TaskID = objItem.ItemCertificate.TaskID
                                    .ItemCertificate.TimeStamp = objItem.ItemCertificate.TimeStamp
                                    ReDim .ItemCertificate.ItemDescriptions(objItem.ItemCertificate.ItemDescriptions.Count - 1)
                                    Dim iCertDesc As Integer = 0
                                    For Each objItemDesc As ItemCertificateDescription In objItem.ItemCertificate.ItemDescriptions
                                        Dim sItemDesc As [Shared].Structures.structItemDescription
                                        With sItemDesc
                                            .JobNumber = objItemDesc.JobNumber
                                            .CRNumber = objItemDesc.CRNumber
                                            .UserID = objItemDesc.UserID
                                            .ItemNumber = objItem.SequenceNumber
                                            .DescriptionType = objItemDesc.DescriptionType
                                            .SequenceNumber = objItemDesc.SequenceNumber
                                            .Description1 = objItemDesc.Description1
                                            .Description2 = objItemDesc.Description2
                                            .Description3 = objItemDesc.Description3
                                            .Description4 = objItemDesc.Description4
                                            .Description5 = objItemDesc.Description5
                                            ' Only Description1 to Description5 are copied from
                                            ' the certificate description. Description6 to
                                            ' Description11 are set to empty strings rather than
                                            ' left as Nothing, so the shared structItemDescription
                                            ' is fully populated.
                                            .Description6 = ""
                                            .Description7 = ""
                                            .Description8 = ""
                                            .Description9 = ""
                                            .Description10 = ""
                                            .Description11 = ""
                                            .CompleteIndicator = objItemDesc.CompleteIndicator
                                            .TaskID = objItemDesc.TaskID
                                            .TimeStamp = objItemDesc.TimeStamp
                                        End With
                                        .ItemCertificate.ItemDescriptions(iCertDesc) = sItemDesc
                                        sItemDesc = Nothing
                                        iCertDesc = iCertDesc + 1
                                    Next
                                End If

                                .CompleteIndicator = objItem.CompleteIndicator
                                .TaskID = objItem.TaskID
                                .TimeStamp = objItem.TimeStamp
                            End With
                            '** Assign into the Object Array
                            msCertificateOfOrigin.Items(iItemCount) = sItem
                            ' Resetting sItem is required here. A VB local declared inside a loop
                            ' without an initializer keeps its value into the next pass. Without
                            ' this line, an item whose ItemCertificate is Nothing would carry the
                            ' certificate block of the item before it, because that block is only
                            ' written when a certificate exists.
                            sItem = Nothing
                            iItemCount += 1
                        End If
                    End If
                End If
            Next

            '** Add in the Summary
            With msCertificateOfOrigin.Summary
                .JobNumber = mobjSummary.JobNumber
                .CRNumber = mobjSummary.CRNumber
                .UserID = mobjSummary.UserID
                ' NumberOfItems is copied as stored on the summary. It is not recounted from the
                ' items copied above, so skipped items do not change it.
                .NumberOfItems = mobjSummary.NumberOfItems
                .TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
                .TotalOuterPackValue = mobjSummary.TotalOuterPackValue
                .TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
                .TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
                .TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
                .TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
                .TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
                .TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
                .TotalAmountPayable = mobjSummary.TotalAmountPayable
                .TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
                .TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
                .TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
                .CompleteIndicator = mobjSummary.CompleteIndicator
                .TaskID = mobjSummary.TaskID
                .TimeStamp = mobjSummary.TimeStamp
            End With

            '** Do the Update
            oBus = New QuareVel.DC.CertificateOfOriginDC
            ' The data layer receives the whole structure plus the message's JobNumber, CRNumber,
            ' UserID and MessageType as separate arguments. These are the same values copied into
            ' TradeNetMessage at the start.
            oBus.Update(msCertificateOfOrigin, mobjTradeNetMessage.JobNumber, mobjTradeNetMessage.CRNumber, mobjTradeNetMessage.UserID, mobjTradeNetMessage.MessageType)
            oBus = Nothing

            ' The change is reported only after the data layer returns. mblnDirty is cleared only
            ' after both the store and this event complete. An exception from either skips the
            ' clear and is rethrown, so the permit stays marked as changed.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(Updated))

            '**************************************************************************************
            '** Do NOT Notify anything to update that will create a loop
            '**************************************************************************************

            mblnDirty = False
        Catch ex As Exception
            ' On any failure, msCertificateOfOrigin keeps whatever parts were already copied
            ' before the exception. Nothing here restores its earlier contents.
            Throw ex
        End Try

    End Sub

#End Region

#End Region


End Class
