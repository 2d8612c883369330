Option Strict On
Option Explicit On

Imports TradEConnectUC
Imports QuareVel.DC
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Support

Partial Public Class CertificateOfOrigin
    Inherits TradEConnectUC.BusinessBase

    ''' <summary>
    ''' Copies every part of the open application into msCertificateOfOrigin, hands that record
    ''' to the data layer, then raises the changed event and clears the dirty flag. Blocks copy
    ''' in a fixed order: message, header, remarks, certificate, transports, parties, supporting
    ''' documents, items, summary. The record is reused across saves. Each array is rebuilt with
    ''' ReDim (no Preserve), so no entry from an earlier save survives. Scalar fields are simply
    ''' overwritten.
    ''' </summary>
    Public Sub Save()

        Dim ioSaveData As Interfaces.ICertificateOfOrigin
        Dim liLoop As Integer
        Dim liLoop1 As Integer
        Dim liLoop2 As Integer
        Dim liItem As Integer
        Dim lsCertificateDetails As structCertificateDetails
        Dim lsCertificateDetailsOthers As structCertificateDetailsOthers
        Dim lsHeaderRemarks As structHeaderRemarks
        Dim lsItem As structItem
        Dim lsItemCASCProduct As structItemCASCProduct
        Dim lsItemCASCProductAdditional As structItemCASCProductAdditional
        Dim lsItemDescription As structItemDescription
        Dim lsItemMarksAndNumbers As structItemMarksAndNumbers
        Dim lsParty As structParty
        Dim lsSupportingDocumentReference As structSupportingDocumentReference
        Dim lsTransport As structTransport
        Dim loHeaderRemarks As HeaderRemarks
        Dim loCertificateDetails As CertificateDetails
        Dim loCertificateDetailsOthers As CertificateDetailsOthers
        Dim loTransport As Transport
        Dim loParty As Party
        Dim loSupportingDocumentReference As SupportingDocRef
        Dim loItem As Item
        Dim loItemDescription As ItemDescription
        Dim loItemMarksAndNumbers As ItemMarksAndNumbers
        Dim loItemCASCProduct As ItemCASCProduct
        Dim loItemCASCProductAdditional As ItemCASCProductAdditional
        Dim liDescription As Integer
        Dim lsItemDescription1 As structItemDescription
        Dim loItemCertificateDescription As ItemCertificateDescription

        ' If any step throws, the exception goes to the caller after only part of
        ' msCertificateOfOrigin has been refilled. In that case the data layer is never
        ' called, no changed event is raised and mblnDirty keeps its value.
        Try
            ' Message fields are copied one by one with no checks. Empty or default values
            ' pass through unchanged.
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
            ' Header fields are copied as they stand. A field added to the header must also be
            ' added here, or it will not reach the data layer.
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
            msCertificateOfOrigin.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msCertificateOfOrigin.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msCertificateOfOrigin.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msCertificateOfOrigin.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msCertificateOfOrigin.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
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
            ' The array is sized to the full collection count before filtering. ReDim to Count
            ' - 1 gives an empty array when the collection is empty (Count 0 gives upper bound
            ' -1). With 3 remarks it gives indexes 0 to 2.
            ReDim msCertificateOfOrigin.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            liLoop = 0
            For Each loHeaderRemarks In mobjHeaderRemarks
                ' Nothing entries are skipped and use no index. Any slots left after the last
                ' copied remark keep their default value.
                If Not loHeaderRemarks Is Nothing Then
                    lsHeaderRemarks = New structHeaderRemarks
                    lsHeaderRemarks.JobNumber = loHeaderRemarks.JobNumber
                    lsHeaderRemarks.CRNumber = loHeaderRemarks.CRNumber
                    lsHeaderRemarks.UserID = loHeaderRemarks.UserID
                    lsHeaderRemarks.SequenceNumber = loHeaderRemarks.SequenceNumber
                    lsHeaderRemarks.Remarks = loHeaderRemarks.Remarks
                    lsHeaderRemarks.CompleteIndicator = loHeaderRemarks.CompleteIndicator
                    lsHeaderRemarks.TaskID = loHeaderRemarks.TaskID
                    lsHeaderRemarks.TimeStamp = loHeaderRemarks.TimeStamp
                    ' liLoop is the next free index. It counts copied entries, not positions
                    ' in the source collection.
                    msCertificateOfOrigin.HeaderRemarks(liLoop) = lsHeaderRemarks
                    lsHeaderRemarks = Nothing
                    liLoop = liLoop + 1
                End If
            Next
            lsHeaderRemarks = Nothing
            ' Certificate-level fields are copied without validation.
            msCertificateOfOrigin.Certificate.ApplicationProductType = mobjCertificate.ApplicationProductType
            msCertificateOfOrigin.Certificate.CompleteIndicator = mobjCertificate.CompleteIndicator
            msCertificateOfOrigin.Certificate.CRNumber = mobjCertificate.CRNumber
            msCertificateOfOrigin.Certificate.CurrencyCode = mobjCertificate.CurrencyCode
            msCertificateOfOrigin.Certificate.EntryYear = mobjCertificate.EntryYear
            msCertificateOfOrigin.Certificate.GSPDonorCountry = mobjCertificate.GSPDonorCountry
            msCertificateOfOrigin.Certificate.JobNumber = mobjCertificate.JobNumber
            msCertificateOfOrigin.Certificate.PreferenceContentPercent = mobjCertificate.PreferenceContentPercent
            msCertificateOfOrigin.Certificate.TaskID = mobjCertificate.TaskID
            msCertificateOfOrigin.Certificate.TimeStamp = mobjCertificate.TimeStamp
            msCertificateOfOrigin.Certificate.UserID = mobjCertificate.UserID
            ' Count 0 gives an empty array here as well.
            ReDim msCertificateOfOrigin.Certificate.CertificateDetails(mobjCertificate.CertificateDetails.Count - 1)
            liLoop = 0
            ' Certificate details are not filtered, so every slot in the array is filled. A
            ' Nothing entry raises NullReferenceException when its first field is read, and
            ' the Catch passes that exception on.
            For Each loCertificateDetails In mobjCertificate.CertificateDetails
                lsCertificateDetails.CertificateType = loCertificateDetails.CertificateType
                lsCertificateDetails.CompleteIndicator = loCertificateDetails.CompleteIndicator
                lsCertificateDetails.CopiesNumeric = loCertificateDetails.CopiesNumeric
                lsCertificateDetails.CRNumber = loCertificateDetails.CRNumber
                lsCertificateDetails.JobNumber = loCertificateDetails.JobNumber
                lsCertificateDetails.SequenceNumber = loCertificateDetails.SequenceNumber
                lsCertificateDetails.TaskID = loCertificateDetails.TaskID
                lsCertificateDetails.TimeStamp = loCertificateDetails.TimeStamp
                lsCertificateDetails.UserID = loCertificateDetails.UserID
                msCertificateOfOrigin.Certificate.CertificateDetails(liLoop) = lsCertificateDetails
                lsCertificateDetails = Nothing
                liLoop = liLoop + 1
            Next
            lsCertificateDetails = Nothing
            ' Same sizing rule as the certificate details above: Count - 1, empty on zero.
            ReDim msCertificateOfOrigin.Certificate.CertificateDetailsOthers(mobjCertificate.CertificateDetailsOthers.Count - 1)
            liLoop = 0
            ' Every entry is copied, with no filtering and no Nothing check.
            For Each loCertificateDetailsOthers In mobjCertificate.CertificateDetailsOthers
                lsCertificateDetailsOthers.JobNumber = loCertificateDetailsOthers.JobNumber
                lsCertificateDetailsOthers.CRNumber = loCertificateDetailsOthers.CRNumber
                lsCertificateDetailsOthers.UserID = loCertificateDetailsOthers.UserID
                lsCertificateDetailsOthers.DetailsType = loCertificateDetailsOthers.DetailsType
                lsCertificateDetailsOthers.SequenceNumber = loCertificateDetailsOthers.SequenceNumber
                lsCertificateDetailsOthers.DetailsItem = loCertificateDetailsOthers.DetailsItem
                lsCertificateDetailsOthers.CompleteIndicator = loCertificateDetailsOthers.CompleteIndicator
                lsCertificateDetailsOthers.TaskID = loCertificateDetailsOthers.TaskID
                lsCertificateDetailsOthers.TimeStamp = loCertificateDetailsOthers.TimeStamp
                msCertificateOfOrigin.Certificate.CertificateDetailsOthers(liLoop) = lsCertificateDetailsOthers
                lsCertificateDetailsOthers = Nothing
                liLoop = liLoop + 1
            Next
            lsCertificateDetailsOthers = Nothing
            ' Transports are all copied in collection order, so array index i holds the i-th
            ' transport.
            ReDim msCertificateOfOrigin.Transports(mobjTransports.Count - 1)
            liLoop = 0
            For Each loTransport In mobjTransports
                lsTransport = New structTransport
                lsTransport.JobNumber = loTransport.JobNumber
                lsTransport.CRNumber = loTransport.CRNumber
                lsTransport.UserID = loTransport.UserID
                lsTransport.SequenceNumber = loTransport.SequenceNumber
                lsTransport.Direction = loTransport.Direction
                lsTransport.TransportModeCode = loTransport.TransportModeCode
                lsTransport.TransportID = loTransport.TransportID
                lsTransport.VesselName = loTransport.VesselName
                lsTransport.MAWBOUCROBLNumber = loTransport.MAWBOUCROBLNumber
                lsTransport.VesselLocationCode = loTransport.VesselLocationCode
                lsTransport.VesselLocationShortCode = loTransport.VesselLocationShortCode
                lsTransport.VesselLocationName = loTransport.VesselLocationName
                lsTransport.ArrivalDate = loTransport.ArrivalDate
                lsTransport.LoadingPort = loTransport.LoadingPort
                lsTransport.VesselType = loTransport.VesselType
                lsTransport.NetRegisterTonnage = loTransport.NetRegisterTonnage
                lsTransport.VesselNationality = loTransport.VesselNationality
                lsTransport.TowingVesselID = loTransport.TowingVesselID
                lsTransport.TowingVesselName = loTransport.TowingVesselName
                lsTransport.LoadingNextPort = loTransport.LoadingNextPort
                lsTransport.LoadingFinalPort = loTransport.LoadingFinalPort
                lsTransport.DepartureDate = loTransport.DepartureDate
                lsTransport.DischargePort = loTransport.DischargePort
                lsTransport.FinalDestinationCountry = loTransport.FinalDestinationCountry
                lsTransport.CompleteIndicator = loTransport.CompleteIndicator
                lsTransport.TaskID = loTransport.TaskID
                lsTransport.TimeStamp = loTransport.TimeStamp
                msCertificateOfOrigin.Transports(liLoop) = lsTransport
                lsTransport = Nothing
                liLoop = liLoop + 1
            Next
            lsTransport = Nothing
            ' Parties are all copied in collection order, with no key check.
            ReDim msCertificateOfOrigin.Parties(mobjParties.Count - 1)
            liLoop = 0
            For Each loParty In mobjParties
                lsParty = New structParty
                lsParty.JobNumber = loParty.JobNumber
                lsParty.CRNumber = loParty.CRNumber
                lsParty.UserID = loParty.UserID
                lsParty.Type = loParty.Type
                lsParty.ShortCode = loParty.ShortCode
                lsParty.ICNumber = loParty.ICNumber
                lsParty.Name1 = loParty.Name1
                lsParty.Name2 = loParty.Name2
                lsParty.Name3 = loParty.Name3
                lsParty.TelephoneNumber = loParty.TelephoneNumber
                lsParty.PartyCRNumber = loParty.PartyCRNumber
                lsParty.PartyName1 = loParty.PartyName1
                lsParty.PartyName2 = loParty.PartyName2
                lsParty.PartyName3 = loParty.PartyName3
                lsParty.PartyAddress1 = loParty.PartyAddress1
                lsParty.PartyAddress2 = loParty.PartyAddress2
                lsParty.PartyAddress3 = loParty.PartyAddress3
                lsParty.CityName = loParty.CityName
                lsParty.CountrySubentityCode = loParty.CountrySubentityCode
                lsParty.CountrySubentity = loParty.CountrySubentity
                lsParty.PostalZone = loParty.PostalZone
                lsParty.CountryCode = loParty.CountryCode
                lsParty.CompleteIndicator = loParty.CompleteIndicator
                lsParty.TaskID = loParty.TaskID
                lsParty.TimeStamp = loParty.TimeStamp
                msCertificateOfOrigin.Parties(liLoop) = lsParty
                lsParty = Nothing
                liLoop = liLoop + 1
            Next
            lsParty = Nothing
            ' The array is sized to the full count, even though some references are dropped
            ' below. Filled entries are packed at the front in collection order.
            ReDim msCertificateOfOrigin.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            liLoop = 0
            For Each loSupportingDocumentReference In mobjSupportingDocRefs
                'Save those that are relevant only.
                If Not (loSupportingDocumentReference.JobNumber Is Nothing) And _
                    Not (loSupportingDocumentReference.CRNumber Is Nothing) And _
                    Not (loSupportingDocumentReference.UserID Is Nothing) And _
                    Not (loSupportingDocumentReference.DocumentID Is Nothing) _
                    AndAlso ((Not Len(Trim(loSupportingDocumentReference.JobNumber)) = 0) And _
                    Not (Len(Trim(loSupportingDocumentReference.CRNumber)) = 0) And _
                    Not (Len(Trim(loSupportingDocumentReference.UserID)) = 0) And _
                    Not (Len(Trim(loSupportingDocumentReference.DocumentID)) = 0)) Then
                    ' Reached only when JobNumber, CRNumber, UserID and DocumentID are all set
                    ' and none is blank after Trim. A value of only spaces counts as blank.
                    ' AndAlso binds looser than And, so the four Nothing checks are combined
                    ' first. The Trim checks run only when none of the four is Nothing.
                    lsSupportingDocumentReference = New structSupportingDocumentReference
                    lsSupportingDocumentReference.JobNumber = loSupportingDocumentReference.JobNumber
                    lsSupportingDocumentReference.CRNumber = loSupportingDocumentReference.CRNumber
                    lsSupportingDocumentReference.UserID = loSupportingDocumentReference.UserID
                    lsSupportingDocumentReference.SequenceNumber = loSupportingDocumentReference.SequenceNumber
                    lsSupportingDocumentReference.DocumentID = loSupportingDocumentReference.DocumentID
                    lsSupportingDocumentReference.FileName = loSupportingDocumentReference.FileName
                    lsSupportingDocumentReference.CompleteIndicator = loSupportingDocumentReference.CompleteIndicator
                    lsSupportingDocumentReference.TaskID = loSupportingDocumentReference.TaskID
                    lsSupportingDocumentReference.TimeStamp = loSupportingDocumentReference.TimeStamp
                    ' liLoop advances only for copied references. For example, 4 references
                    ' with 1 dropped fill indexes 0 to 2, and index 3 keeps its default.
                    msCertificateOfOrigin.SupportingDocumentReferences(liLoop) = lsSupportingDocumentReference
                    lsSupportingDocumentReference = Nothing
                    liLoop = liLoop + 1
                End If
            Next
            lsSupportingDocumentReference = Nothing
            ' Items are sized from TotalItemCount, not Count. Skipped items leave default
            ' slots at the end of the array.
            ReDim msCertificateOfOrigin.Items(mobjItems.TotalItemCount - 1)
            liLoop = 0
            ' liLoop1 and liLoop2 are the next free indexes in the child arrays of the item
            ' being copied. They are reset before each child collection.
            liLoop1 = 0
            liLoop2 = 0
            For Each loItem In mobjItems
                ' Nothing items are skipped. The check below also drops an item when
                ' JobNumber, CRNumber, UserID or HSCode is Nothing or blank after Trim.
                If Not loItem Is Nothing Then
                    'Save those that are relevant only.
                    If Not (loItem.JobNumber Is Nothing) And _
                        Not (loItem.CRNumber Is Nothing) And _
                        Not (loItem.UserID Is Nothing) And _
                        Not (loItem.HSCode Is Nothing) _
                        AndAlso ((Not Len(Trim(loItem.JobNumber)) = 0) And _
                        Not (Len(Trim(loItem.CRNumber)) = 0) And _
                        Not (Len(Trim(loItem.UserID)) = 0) And _
                        Not (Len(Trim(loItem.HSCode)) = 0)) Then
                        ' A new structItem starts each copied item, so child arrays and the
                        ' item certificate from the previous item do not carry over.
                        lsItem = New structItem
                        lsItem.JobNumber = loItem.JobNumber
                        lsItem.CRNumber = loItem.CRNumber
                        lsItem.UserID = loItem.UserID
                        lsItem.SequenceNumber = loItem.SequenceNumber
                        lsItem.HSCode = loItem.HSCode
                        lsItem.ShortCode = loItem.ShortCode
                        lsItem.HSType = loItem.HSType
                        lsItem.DutyRateType = loItem.DutyRateType
                        lsItem.DutiableIndicator = loItem.DutiableIndicator
                        lsItem.ControlledIndicator = loItem.ControlledIndicator
                        lsItem.ItemQuantity = loItem.ItemQuantity
                        lsItem.ItemUOM = loItem.ItemUOM
                        lsItem.TotalDutiableQuantity = loItem.TotalDutiableQuantity
                        lsItem.TotalDutiableUOM = loItem.TotalDutiableUOM
                        lsItem.DutiableQuantity = loItem.DutiableQuantity
                        lsItem.DutiableUOM = loItem.DutiableUOM
                        lsItem.AlcoholPercentQuantity = loItem.AlcoholPercentQuantity
                        lsItem.AlcoholPercentUOM = loItem.AlcoholPercentUOM
                        lsItem.CountryOrigin = loItem.CountryOrigin
                        lsItem.CIFFOBAmount = loItem.CIFFOBAmount
                        lsItem.LastSellingPriceAmount = loItem.LastSellingPriceAmount
                        lsItem.UnitPriceAmount = loItem.UnitPriceAmount
                        lsItem.UnitPriceCurrencyCode = loItem.UnitPriceCurrencyCode
                        lsItem.UnitPriceExchangeRate = loItem.UnitPriceExchangeRate
                        lsItem.OptionalItemChargeAmount = loItem.OptionalItemChargeAmount
                        lsItem.OptionalItemChargeCurrencyCode = loItem.OptionalItemChargeCurrencyCode
                        lsItem.OptionalItemChargeExchangeRate = loItem.OptionalItemChargeExchangeRate
                        lsItem.BrandName = loItem.BrandName
                        lsItem.ModelDescription = loItem.ModelDescription
                        lsItem.DangerousGoodsIndicator = loItem.DangerousGoodsIndicator
                        lsItem.OuterPackQuantity = loItem.OuterPackQuantity
                        lsItem.OuterPackUOM = loItem.OuterPackUOM
                        lsItem.InPackQuantity = loItem.InPackQuantity
                        lsItem.InPackUOM = loItem.InPackUOM
                        lsItem.InnerPackQuantity = loItem.InnerPackQuantity
                        lsItem.InnerPackUOM = loItem.InnerPackUOM
                        lsItem.InmostPackQuantity = loItem.InmostPackQuantity
                        lsItem.InmostPackUOM = loItem.InmostPackUOM
                        lsItem.CurrentLotNumber = loItem.CurrentLotNumber
                        lsItem.PreviousLotNumber = loItem.PreviousLotNumber
                        lsItem.Marking = loItem.Marking
                        lsItem.InMAWBOUCROBLNumber = loItem.InMAWBOUCROBLNumber
                        lsItem.OutMAWBOUCROBLNumber = loItem.OutMAWBOUCROBLNumber
                        lsItem.InHAWBHUCRHBLNumber = loItem.InHAWBHUCRHBLNumber
                        lsItem.OutHAWBHUCRHBLNumber = loItem.OutHAWBHUCRHBLNumber
                        lsItem.ItemInvoiceNumber = loItem.ItemInvoiceNumber
                        lsItem.EngineCapacityValue = loItem.EngineCapacityValue
                        lsItem.EngineCapacityCode = loItem.EngineCapacityCode
                        lsItem.VehicleType = loItem.VehicleType
                        lsItem.VehicleRegistrationNumber = loItem.VehicleRegistrationNumber
                        lsItem.OriginalRegistrationDate = loItem.OriginalRegistrationDate
                        lsItem.PreferentialCode = loItem.PreferentialCode
                        lsItem.GoodsServicesTaxPercent = loItem.GoodsServicesTaxPercent
                        lsItem.GoodsServicesTaxAmount = loItem.GoodsServicesTaxAmount
                        lsItem.ExciseDutyRateValue = loItem.ExciseDutyRateValue
                        lsItem.ExciseDutyRateUOM = loItem.ExciseDutyRateUOM
                        lsItem.ExciseDutyRateAmount = loItem.ExciseDutyRateAmount
                        lsItem.CustomsDutyRateValue = loItem.CustomsDutyRateValue
                        lsItem.CustomsDutyRateUOM = loItem.CustomsDutyRateUOM
                        lsItem.CustomsDutyRateAmount = loItem.CustomsDutyRateAmount
                        lsItem.OtherTaxRateValue = loItem.OtherTaxRateValue
                        lsItem.OtherTaxRateUOM = loItem.OtherTaxRateUOM
                        lsItem.OtherTaxAmount = loItem.OtherTaxAmount
                        lsItem.GoodsServicesTaxRefundAmount = loItem.GoodsServicesTaxRefundAmount
                        lsItem.ExciseDutyRefundAmount = loItem.ExciseDutyRefundAmount
                        lsItem.CustomsDutyRefundAmount = loItem.CustomsDutyRefundAmount
                        liLoop1 = 0
                        ' Sized to the full description count. Descriptions skipped below
                        ' leave default slots at the end.
                        ReDim lsItem.ItemDescriptions(loItem.ItemDescriptions.Count - 1)
                        For Each loItemDescription In loItem.ItemDescriptions
                            ' A description is skipped only when all three keys are empty. In
                            ' Visual Basic, comparing a Nothing string with "" gives True, so
                            ' Nothing keys also count as empty. A description with any one key
                            ' set is kept.
                            If loItemDescription.JobNumber = "" And _
                               loItemDescription.CRNumber = "" And _
                               loItemDescription.UserID = "" Then
                            Else
                                lsItemDescription = New structItemDescription
                                lsItemDescription.JobNumber = loItemDescription.JobNumber
                                lsItemDescription.CRNumber = loItemDescription.CRNumber
                                lsItemDescription.UserID = loItemDescription.UserID
                                ' ItemNumber links the description to its parent item through
                                ' the item's SequenceNumber, not through any value on the
                                ' description.
                                lsItemDescription.ItemNumber = loItem.SequenceNumber
                                lsItemDescription.DescriptionType = loItemDescription.DescriptionType
                                lsItemDescription.SequenceNumber = loItemDescription.SequenceNumber
                                lsItemDescription.Description1 = loItemDescription.Description1
                                lsItemDescription.Description2 = loItemDescription.Description2
                                lsItemDescription.Description3 = loItemDescription.Description3
                                lsItemDescription.Description4 = loItemDescription.Description4
                                lsItemDescription.Description5 = loItemDescription.Description5
                                lsItemDescription.Description6 = loItemDescription.Description6
                                lsItemDescription.Description7 = loItemDescription.Description7
                                lsItemDescription.Description8 = loItemDescription.Description8
                                lsItemDescription.Description9 = loItemDescription.Description9
                                lsItemDescription.Description10 = loItemDescription.Description10
                                lsItemDescription.Description11 = loItemDescription.Description11
                                lsItemDescription.CompleteIndicator = loItemDescription.CompleteIndicator
                                lsItemDescription.TaskID = loItemDescription.TaskID
                                lsItemDescription.TimeStamp = loItemDescription.TimeStamp
                                lsItem.ItemDescriptions(liLoop1) = lsItemDescription
                                lsItemDescription = Nothing
                                liLoop1 = liLoop1 + 1
                            End If
                        Next
                        liLoop1 = 0
                        ' Marks and numbers are not filtered. Every slot is filled, and Count
                        ' 0 gives an empty array.
                        ReDim lsItem.ItemMarksAndNumbers(loItem.ItemMarksAndNumbers.Count - 1)
                        For Each loItemMarksAndNumbers In loItem.ItemMarksAndNumbers
                            lsItemMarksAndNumbers = New structItemMarksAndNumbers
                            ' The keys come from the parent item, not from the marks entry.
                            ' Each row therefore always carries the item's JobNumber, CRNumber
                            ' and UserID.
                            lsItemMarksAndNumbers.JobNumber = loItem.JobNumber
                            lsItemMarksAndNumbers.CRNumber = loItem.CRNumber
                            lsItemMarksAndNumbers.UserID = loItem.UserID
                            lsItemMarksAndNumbers.ItemNumber = loItem.SequenceNumber
                            lsItemMarksAndNumbers.SequenceNumber = loItemMarksAndNumbers.SequenceNumber
                            lsItemMarksAndNumbers.MarksAndNumbers = loItemMarksAndNumbers.MarksAndNumbers
                            lsItemMarksAndNumbers.CompleteIndicator = loItemMarksAndNumbers.CompleteIndicator
                            lsItemMarksAndNumbers.TaskID = loItemMarksAndNumbers.TaskID
                            lsItemMarksAndNumbers.TimeStamp = loItemMarksAndNumbers.TimeStamp
                            lsItem.ItemMarksAndNumbers(liLoop1) = lsItemMarksAndNumbers
                            lsItemMarksAndNumbers = Nothing
                            liLoop1 = liLoop1 + 1
                        Next
                        liLoop1 = 0
                        ' Sized to the full product count. Products skipped below leave
                        ' default slots at the end.
                        ReDim lsItem.ItemCASCProducts(loItem.ItemCASCProducts.Count - 1)
                        For Each loItemCASCProduct In loItem.ItemCASCProducts
                            ' Same skip rule as the descriptions: all three keys empty or
                            ' Nothing.
                            If loItemCASCProduct.JobNumber = "" And _
                                loItemCASCProduct.CRNumber = "" And _
                                loItemCASCProduct.UserID = "" Then
                            Else
                                lsItemCASCProduct = New structItemCASCProduct
                                lsItemCASCProduct.JobNumber = loItemCASCProduct.JobNumber
                                lsItemCASCProduct.CRNumber = loItemCASCProduct.CRNumber
                                lsItemCASCProduct.UserID = loItemCASCProduct.UserID
                                lsItemCASCProduct.ItemNumber = loItem.SequenceNumber
                                lsItemCASCProduct.SequenceNumber = loItemCASCProduct.SequenceNumber
                                lsItemCASCProduct.CASCProductCode = loItemCASCProduct.CASCProductCode
                                lsItemCASCProduct.CASCProductQuantity = loItemCASCProduct.CASCProductQuantity
                                lsItemCASCProduct.CASCProductUOM = loItemCASCProduct.CASCProductUOM
                                liLoop2 = 0
                                ' The additionals array belongs to this product only. liLoop2
                                ' restarts at 0 for each product.
                                ReDim lsItemCASCProduct.ItemCASCProductAdditionals(loItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                                For Each loItemCASCProductAdditional In loItemCASCProduct.ItemCASCProductAdditionals
                                    ' An additional is skipped only when all three of its keys
                                    ' are empty or Nothing.
                                    If loItemCASCProductAdditional.JobNumber = "" And _
                                        loItemCASCProductAdditional.CRNumber = "" And _
                                        loItemCASCProductAdditional.UserID = "" Then
                                    Else
                                        lsItemCASCProductAdditional = New structItemCASCProductAdditional
                                        lsItemCASCProductAdditional.JobNumber = loItemCASCProductAdditional.JobNumber
                                        lsItemCASCProductAdditional.CRNumber = loItemCASCProductAdditional.CRNumber
                                        lsItemCASCProductAdditional.UserID = loItemCASCProductAdditional.UserID
                                        lsItemCASCProductAdditional.ItemNumber = loItem.SequenceNumber
                                        ' SequenceNumber takes the parent product's number,
                                        ' which ties the additional to its product. The
                                        ' additional's own order is kept in
                                        ' AdditionalSequenceNumber.
                                        lsItemCASCProductAdditional.SequenceNumber = loItemCASCProduct.SequenceNumber
                                        lsItemCASCProductAdditional.CASCProductCode = loItemCASCProductAdditional.CASCProductCode
                                        lsItemCASCProductAdditional.AdditionalSequenceNumber = loItemCASCProductAdditional.AdditionalSequenceNumber
                                        lsItemCASCProductAdditional.CASCCodeOne = loItemCASCProductAdditional.CASCCodeOne
                                        lsItemCASCProductAdditional.CASCCodeTwo = loItemCASCProductAdditional.CASCCodeTwo
                                        lsItemCASCProductAdditional.CASCCodeThree = loItemCASCProductAdditional.CASCCodeThree
                                        lsItemCASCProductAdditional.EndUseDescription1 = loItemCASCProductAdditional.EndUseDescription1
                                        lsItemCASCProductAdditional.EndUseDescription2 = loItemCASCProductAdditional.EndUseDescription2
                                        lsItemCASCProductAdditional.EndUseDescription3 = loItemCASCProductAdditional.EndUseDescription3
                                        lsItemCASCProductAdditional.CompleteIndicator = loItemCASCProductAdditional.CompleteIndicator
                                        lsItemCASCProductAdditional.TaskID = loItemCASCProductAdditional.TaskID
                                        lsItemCASCProductAdditional.TimeStamp = loItemCASCProductAdditional.TimeStamp
                                        lsItemCASCProduct.ItemCASCProductAdditionals(liLoop2) = lsItemCASCProductAdditional
                                        lsItemCASCProductAdditional = Nothing
                                        liLoop2 = liLoop2 + 1
                                    End If
                                Next
                                ' These three fields are set after the additionals loop. They
                                ' still land on the same product before it is stored at
                                ' liLoop1.
                                lsItemCASCProduct.CompleteIndicator = loItemCASCProduct.CompleteIndicator
                                lsItemCASCProduct.TaskID = loItemCASCProduct.TaskID
                                lsItemCASCProduct.TimeStamp = loItemCASCProduct.TimeStamp
                                lsItem.ItemCASCProducts(liLoop1) = lsItemCASCProduct
                                lsItemCASCProduct = Nothing
                                liLoop1 = liLoop1 + 1
                            End If
                        Next
                        ' When the item has no certificate, lsItem.ItemCertificate keeps
                        ' whatever a new structItem holds.
                        If Not loItem.ItemCertificate Is Nothing Then
                            ' The certificate's keys come from the message, not from the item
                            ' or its certificate.
                            lsItem.ItemCertificate.JobNumber = mobjTradeNetMessage.JobNumber
                            lsItem.ItemCertificate.CRNumber = mobjTradeNetMessage.CRNumber
                            lsItem.ItemCertificate.UserID = mobjTradeNetMessage.UserID
                            lsItem.ItemCertificate.ItemNumber = loItem.SequenceNumber
                            lsItem.ItemCertificate.ItemCertificateQuantity = loItem.ItemCertificate.ItemCertificateQuantity
                            lsItem.ItemCertificate.ItemCertificateUOM = loItem.ItemCertificate.ItemCertificateUOM
                            lsItem.ItemCertificate.ItemValue = loItem.ItemCertificate.ItemValue
                            lsItem.ItemCertificate.CIFFOBAmount = loItem.ItemCertificate.CIFFOBAmount
                            lsItem.ItemCertificate.ManufacturingCostDate = loItem.ItemCertificate.ManufacturingCostDate
                            lsItem.ItemCertificate.TextileCategoryCode = loItem.ItemCertificate.TextileCategoryCode
                            lsItem.ItemCertificate.TextileQuotaQuantity = loItem.ItemCertificate.TextileQuotaQuantity
                            lsItem.ItemCertificate.TextileQuotaUOM = loItem.ItemCertificate.TextileQuotaUOM
                            lsItem.ItemCertificate.ItemInvoiceNumber = loItem.ItemCertificate.ItemInvoiceNumber
                            lsItem.ItemCertificate.ItemInvoiceDate = loItem.ItemCertificate.ItemInvoiceDate
                            lsItem.ItemCertificate.OriginCriterion1 = loItem.ItemCertificate.OriginCriterion1
                            lsItem.ItemCertificate.OriginCriterion2 = loItem.ItemCertificate.OriginCriterion2
                            lsItem.ItemCertificate.OriginCriterion3 = loItem.ItemCertificate.OriginCriterion3
                            lsItem.ItemCertificate.CertificateHSCode = loItem.ItemCertificate.CertificateHSCode
                            lsItem.ItemCertificate.ContentPercent = loItem.ItemCertificate.ContentPercent
                            lsItem.ItemCertificate.CompleteIndicator = loItem.ItemCertificate.CompleteIndicator
                            lsItem.ItemCertificate.TaskID = loItem.ItemCertificate.TaskID
                            lsItem.ItemCertificate.TimeStamp = loItem.ItemCertificate.TimeStamp
                            ' Sized to the full description count. Skipped descriptions leave
                            ' default slots at the end.
                            ReDim lsItem.ItemCertificate.ItemDescriptions(loItem.ItemCertificate.ItemDescriptions.Count - 1)
                            liDescription = 0
                            For Each loItemCertificateDescription In loItem.ItemCertificate.ItemDescriptions
                                ' Same skip rule as the item descriptions: all three keys
                                ' empty or Nothing.
                                If loItemCertificateDescription.JobNumber = "" And _
                                   loItemCertificateDescription.CRNumber = "" And _
                                   loItemCertificateDescription.UserID = "" Then
                                Else
                                    lsItemDescription1 = New structItemDescription
                                    lsItemDescription1.JobNumber = loItemCertificateDescription.JobNumber
                                    lsItemDescription1.CRNumber = loItemCertificateDescription.CRNumber
                                    lsItemDescription1.UserID = loItemCertificateDescription.UserID
                                    ' Linked to the parent item through its SequenceNumber.
                                    lsItemDescription1.ItemNumber = loItem.SequenceNumber
                                    lsItemDescription1.DescriptionType = loItemCertificateDescription.DescriptionType
                                    lsItemDescription1.SequenceNumber = loItemCertificateDescription.SequenceNumber
                                    ' Only Description1 to Description5 are taken from a
                                    ' certificate description.
                                    lsItemDescription1.Description1 = loItemCertificateDescription.Description1
                                    lsItemDescription1.Description2 = loItemCertificateDescription.Description2
                                    lsItemDescription1.Description3 = loItemCertificateDescription.Description3
                                    lsItemDescription1.Description4 = loItemCertificateDescription.Description4
                                    lsItemDescription1.Description5 = loItemCertificateDescription.Description5
                                    ' Description6 to Description11 are always set to "" for
                                    ' certificate descriptions, whatever the source holds.
                                    lsItemDescription1.Description6 = ""
                                    lsItemDescription1.Description7 = ""
                                    lsItemDescription1.Description8 = ""
                                    lsItemDescription1.Description9 = ""
                                    lsItemDescription1.Description10 = ""
                                    lsItemDescription1.Description11 = ""
                                    lsItemDescription1.CompleteIndicator = loItemCertificateDescription.CompleteIndicator
                                    lsItemDescription1.TaskID = loItemCertificateDescription.TaskID
                                    lsItemDescription1.TimeStamp = loItemCertificateDescription.TimeStamp
                                    lsItem.ItemCertificate.ItemDescriptions(liDescription) = lsItemDescription1
                                    lsItemDescription1 = Nothing
                                    liDescription = liDescription + 1
                                End If
                            Next
                            lsItemDescription1 = Nothing
                        End If
                        ' Set last, after all child arrays, before the item is stored at
                        ' liLoop.
                        lsItem.CompleteIndicator = loItem.CompleteIndicator
                        lsItem.TaskID = loItem.TaskID
                        lsItem.TimeStamp = loItem.TimeStamp
                        ' liLoop advances only for kept items. For example, 5 items with 2
                        ' skipped fill indexes 0 to 2.
                        msCertificateOfOrigin.Items(liLoop) = lsItem
                        lsItem = Nothing
                        liLoop = liLoop + 1
                    End If
                End If
            Next
            lsItem = Nothing
            ' The summary is copied as it stands and is not recomputed here. NumberOfItems
            ' comes from mobjSummary, not from the number of items copied above.
            msCertificateOfOrigin.Summary.JobNumber = mobjSummary.JobNumber
            msCertificateOfOrigin.Summary.CRNumber = mobjSummary.CRNumber
            msCertificateOfOrigin.Summary.UserID = mobjSummary.UserID
            msCertificateOfOrigin.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msCertificateOfOrigin.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msCertificateOfOrigin.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msCertificateOfOrigin.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msCertificateOfOrigin.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msCertificateOfOrigin.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msCertificateOfOrigin.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msCertificateOfOrigin.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msCertificateOfOrigin.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msCertificateOfOrigin.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msCertificateOfOrigin.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msCertificateOfOrigin.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msCertificateOfOrigin.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msCertificateOfOrigin.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msCertificateOfOrigin.Summary.TaskID = mobjSummary.TaskID
            msCertificateOfOrigin.Summary.TimeStamp = mobjSummary.TimeStamp
            ' A new data-layer object is created for each save, and the reference is dropped
            ' once Save returns.
            ioSaveData = New DC.CertificateOfOriginDC
            ioSaveData.Save(msCertificateOfOrigin)
            ioSaveData = Nothing
            ' Raised only after the data layer's Save returns without throwing.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
            ' The dirty flag is cleared last. If saving or the event handler throws, the form
            ' stays marked as changed.
            mblnDirty = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
