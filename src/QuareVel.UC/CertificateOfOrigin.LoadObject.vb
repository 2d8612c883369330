Imports QuareVel.DC
Partial Public Class CertificateOfOrigin
    Inherits TradEConnectUC.BusinessBase

    ''' <summary>
    ''' Rebuilds every editing object from msCertificateOfOrigin in a fixed order: message, header,
    ''' remarks, certificate, transports, parties, supporting documents, items, then summary. The
    ''' envelope, header, certificate and summary are replaced with new objects. The remark,
    ''' transport, party, document and item lists are reused member lists that must already exist;
    ''' each is cleared and refilled. A source array that is Nothing leaves its list empty.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim intCtr As Int32
        Dim intCtr1 As Int32
        Dim intCtr2 As Int32
        Dim intCtr3 As Int32
        Dim intCtr4 As Int32
        Dim intCtr5 As Int32
        Dim objCertificateDetails As CertificateDetails
        Dim objCertificateDetailsOthers As CertificateDetailsOthers
        Dim objHeaderRemarks As HeaderRemarks
        Dim objItem As Item
        Dim objItemCASCProduct As ItemCASCProduct
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional
        Dim objItemCertificate As ItemCertificate
        Dim objItemCertificateDescription As ItemCertificateDescription
        Dim objItemDescription As ItemDescription
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers
        Dim objParty As Party
        Dim objSupportingDocRef As SupportingDocRef
        Dim objTransport As Transport

        ' The message envelope is copied field by field with no key test, unlike the header,
        ' certificate and summary below. msCertificateOfOrigin.TradeNetMessage therefore must not
        ' be Nothing. A new object is made on each call, so no value from an earlier load survives
        ' in it.
        mobjTradeNetMessage = New TradeNetMessage
        mobjTradeNetMessage.JobNumber = msCertificateOfOrigin.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msCertificateOfOrigin.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msCertificateOfOrigin.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msCertificateOfOrigin.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msCertificateOfOrigin.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msCertificateOfOrigin.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msCertificateOfOrigin.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msCertificateOfOrigin.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msCertificateOfOrigin.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msCertificateOfOrigin.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msCertificateOfOrigin.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msCertificateOfOrigin.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msCertificateOfOrigin.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msCertificateOfOrigin.TradeNetMessage.TimeStamp
        mobjTradeNetMessage.PermitPrintIndicator = msCertificateOfOrigin.TradeNetMessage.PermitPrintIndicator

        mobjHeader = New Header
        ' msCertificateOfOrigin.Header must not be Nothing, since its key fields are read
        ' directly. All three keys must be set for anything to be copied. If any is Nothing,
        ' mobjHeader stays the empty Header created just above, not the header from an earlier
        ' load.
        If msCertificateOfOrigin.Header.JobNumber IsNot Nothing And _
           msCertificateOfOrigin.Header.CRNumber IsNot Nothing And _
           msCertificateOfOrigin.Header.UserID IsNot Nothing _
        Then
            mobjHeader.JobNumber = msCertificateOfOrigin.Header.JobNumber
            mobjHeader.CRNumber = msCertificateOfOrigin.Header.CRNumber
            mobjHeader.UserID = msCertificateOfOrigin.Header.UserID
            mobjHeader.MessageReference = msCertificateOfOrigin.Header.MessageReference
            mobjHeader.UCRID = msCertificateOfOrigin.Header.UCRID
            mobjHeader.UCRDate = msCertificateOfOrigin.Header.UCRDate
            mobjHeader.UCRSequence = msCertificateOfOrigin.Header.UCRSequence
            mobjHeader.DeclarantID = msCertificateOfOrigin.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msCertificateOfOrigin.Header.IssuingAuthorityID
            mobjHeader.MessageType = msCertificateOfOrigin.Header.MessageType
            mobjHeader.DeclarationType = msCertificateOfOrigin.Header.DeclarationType
            mobjHeader.ApplicationType = msCertificateOfOrigin.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msCertificateOfOrigin.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msCertificateOfOrigin.Header.PreviousPermitNumber
            mobjHeader.AdditionalRecipientID1 = msCertificateOfOrigin.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msCertificateOfOrigin.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msCertificateOfOrigin.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msCertificateOfOrigin.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msCertificateOfOrigin.Header.CancellationReasonCode
            mobjHeader.StrategicGoodsIndicator = msCertificateOfOrigin.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msCertificateOfOrigin.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msCertificateOfOrigin.Header.WithCOIndicator
            mobjHeader.SubmissionDatetime = msCertificateOfOrigin.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msCertificateOfOrigin.Header.CompleteIndicator
            mobjHeader.TaskID = msCertificateOfOrigin.Header.TaskID
            mobjHeader.TimeStamp = msCertificateOfOrigin.Header.TimeStamp
        End If

        If mobjHeaderRemarks Is Nothing Then
            ' do nothing
        End If
        ' mobjHeaderRemarks must already exist when this runs, because Clear is called on it
        ' whether or not the test above matched. Clearing first makes a repeated load replace the
        ' remarks instead of appending to them.
        mobjHeaderRemarks.Clear()
        ' Remarks are copied in array order with no filter. SequenceNumber is taken as stored, not
        ' renumbered.
        If msCertificateOfOrigin.HeaderRemarks IsNot Nothing Then
            For intCtr = 0 To msCertificateOfOrigin.HeaderRemarks.Length - 1
                objHeaderRemarks = New HeaderRemarks
                objHeaderRemarks.JobNumber = msCertificateOfOrigin.HeaderRemarks(intCtr).JobNumber
                objHeaderRemarks.CRNumber = msCertificateOfOrigin.HeaderRemarks(intCtr).CRNumber
                objHeaderRemarks.UserID = msCertificateOfOrigin.HeaderRemarks(intCtr).UserID
                objHeaderRemarks.SequenceNumber = msCertificateOfOrigin.HeaderRemarks(intCtr).SequenceNumber
                objHeaderRemarks.Remarks = msCertificateOfOrigin.HeaderRemarks(intCtr).Remarks
                objHeaderRemarks.CompleteIndicator = msCertificateOfOrigin.HeaderRemarks(intCtr).CompleteIndicator
                objHeaderRemarks.TaskID = msCertificateOfOrigin.HeaderRemarks(intCtr).TaskID
                objHeaderRemarks.TimeStamp = msCertificateOfOrigin.HeaderRemarks(intCtr).TimeStamp
                mobjHeaderRemarks.Add(objHeaderRemarks)
                objHeaderRemarks = Nothing
            Next
        End If
        objHeaderRemarks = Nothing

        ' A new Certificate is made on every load. Its own fields are set only when the key test
        ' below passes, while the two detail collections are filled under their own tests that
        ' follow.
        mobjCertificate = New Certificate
        ' msCertificateOfOrigin.Certificate must not be Nothing. Its key fields are read here and
        ' again for each detail entry below.
        If msCertificateOfOrigin.Certificate.JobNumber IsNot Nothing And _
           msCertificateOfOrigin.Certificate.CRNumber IsNot Nothing And _
           msCertificateOfOrigin.Certificate.UserID IsNot Nothing _
        Then
            mobjCertificate.ApplicationProductType = msCertificateOfOrigin.Certificate.ApplicationProductType
            mobjCertificate.CompleteIndicator = msCertificateOfOrigin.Certificate.CompleteIndicator
            mobjCertificate.CRNumber = msCertificateOfOrigin.Certificate.CRNumber
            mobjCertificate.CurrencyCode = msCertificateOfOrigin.Certificate.CurrencyCode
            mobjCertificate.EntryYear = msCertificateOfOrigin.Certificate.EntryYear
            mobjCertificate.GSPDonorCountry = msCertificateOfOrigin.Certificate.GSPDonorCountry
            mobjCertificate.JobNumber = msCertificateOfOrigin.Certificate.JobNumber
            mobjCertificate.PreferenceContentPercent = msCertificateOfOrigin.Certificate.PreferenceContentPercent
            mobjCertificate.TaskID = msCertificateOfOrigin.Certificate.TaskID
            mobjCertificate.TimeStamp = msCertificateOfOrigin.Certificate.TimeStamp
            mobjCertificate.UserID = msCertificateOfOrigin.Certificate.UserID
        End If
        If msCertificateOfOrigin.Certificate.CertificateDetails IsNot Nothing Then
            For intCtr = 0 To msCertificateOfOrigin.Certificate.CertificateDetails.Length - 1
                ' This test reads the parent certificate's JobNumber, CRNumber and UserID, not
                ' those of the detail being copied. If any of the certificate's three is Nothing,
                ' no CertificateDetails are loaded at all. Otherwise every entry in the array is
                ' copied, whatever its own key fields hold.
                If msCertificateOfOrigin.Certificate.JobNumber IsNot Nothing And _
                   msCertificateOfOrigin.Certificate.CRNumber IsNot Nothing And _
                   msCertificateOfOrigin.Certificate.UserID IsNot Nothing _
                Then
                    objCertificateDetails = New CertificateDetails
                    objCertificateDetails.JobNumber = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).JobNumber
                    objCertificateDetails.CRNumber = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).CRNumber
                    objCertificateDetails.UserID = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).UserID
                    objCertificateDetails.CertificateType = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).CertificateType
                    objCertificateDetails.CompleteIndicator = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).CompleteIndicator
                    objCertificateDetails.CopiesNumeric = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).CopiesNumeric
                    objCertificateDetails.SequenceNumber = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).SequenceNumber
                    objCertificateDetails.TaskID = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).TaskID
                    objCertificateDetails.TimeStamp = msCertificateOfOrigin.Certificate.CertificateDetails(intCtr).TimeStamp
                    mobjCertificate.CertificateDetails.Add(objCertificateDetails)
                    objCertificateDetails = Nothing
                End If
            Next
        End If
        If msCertificateOfOrigin.Certificate.CertificateDetailsOthers IsNot Nothing Then
            For intCtr = 0 To msCertificateOfOrigin.Certificate.CertificateDetailsOthers.Length - 1
                ' Each CertificateDetailsOthers entry is tested on its own key fields. An entry
                ' missing any of JobNumber, CRNumber or UserID is skipped, and the rest of the
                ' array still loads.
                If msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).JobNumber IsNot Nothing And _
                   msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).CRNumber IsNot Nothing And _
                   msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).UserID IsNot Nothing _
                Then
                    objCertificateDetailsOthers = New CertificateDetailsOthers
                    objCertificateDetailsOthers.JobNumber = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).JobNumber
                    objCertificateDetailsOthers.CRNumber = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).CRNumber
                    objCertificateDetailsOthers.UserID = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).UserID
                    objCertificateDetailsOthers.DetailsType = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).DetailsType
                    objCertificateDetailsOthers.SequenceNumber = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).SequenceNumber
                    objCertificateDetailsOthers.DetailsItem = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).DetailsItem
                    objCertificateDetailsOthers.CompleteIndicator = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).CompleteIndicator
                    objCertificateDetailsOthers.TaskID = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).TaskID
                    objCertificateDetailsOthers.TimeStamp = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(intCtr).TimeStamp
                    mobjCertificate.CertificateDetailsOthers.Add(objCertificateDetailsOthers)
                    objCertificateDetailsOthers = Nothing
                End If
            Next
        End If

        ' Clearing first means a reload replaces the old entries instead of adding to them. A
        ' Nothing array leaves the list empty. A zero-length array runs no iterations, because the
        ' loop bound is Length - 1, which is -1.
        mobjTransports.Clear()
        If msCertificateOfOrigin.Transports IsNot Nothing Then
            For intCtr = 0 To msCertificateOfOrigin.Transports.Length - 1
                objTransport = New Transport
                objTransport.JobNumber = msCertificateOfOrigin.Transports(intCtr).JobNumber
                objTransport.CRNumber = msCertificateOfOrigin.Transports(intCtr).CRNumber
                objTransport.UserID = msCertificateOfOrigin.Transports(intCtr).UserID
                objTransport.SequenceNumber = msCertificateOfOrigin.Transports(intCtr).SequenceNumber
                objTransport.Direction = msCertificateOfOrigin.Transports(intCtr).Direction
                objTransport.TransportModeCode = msCertificateOfOrigin.Transports(intCtr).TransportModeCode
                objTransport.TransportID = msCertificateOfOrigin.Transports(intCtr).TransportID
                objTransport.VesselName = msCertificateOfOrigin.Transports(intCtr).VesselName
                objTransport.MAWBOUCROBLNumber = msCertificateOfOrigin.Transports(intCtr).MAWBOUCROBLNumber
                objTransport.VesselLocationCode = msCertificateOfOrigin.Transports(intCtr).VesselLocationCode
                objTransport.VesselLocationShortCode = msCertificateOfOrigin.Transports(intCtr).VesselLocationShortCode
                objTransport.VesselLocationName = msCertificateOfOrigin.Transports(intCtr).VesselLocationName
                objTransport.ArrivalDate = msCertificateOfOrigin.Transports(intCtr).ArrivalDate
                objTransport.LoadingPort = msCertificateOfOrigin.Transports(intCtr).LoadingPort
                objTransport.VesselType = msCertificateOfOrigin.Transports(intCtr).VesselType
                objTransport.NetRegisterTonnage = msCertificateOfOrigin.Transports(intCtr).NetRegisterTonnage
                objTransport.VesselNationality = msCertificateOfOrigin.Transports(intCtr).VesselNationality
                objTransport.TowingVesselID = msCertificateOfOrigin.Transports(intCtr).TowingVesselID
                objTransport.TowingVesselName = msCertificateOfOrigin.Transports(intCtr).TowingVesselName
                objTransport.LoadingNextPort = msCertificateOfOrigin.Transports(intCtr).LoadingNextPort
                objTransport.LoadingFinalPort = msCertificateOfOrigin.Transports(intCtr).LoadingFinalPort
                objTransport.DepartureDate = msCertificateOfOrigin.Transports(intCtr).DepartureDate
                objTransport.DischargePort = msCertificateOfOrigin.Transports(intCtr).DischargePort
                objTransport.FinalDestinationCountry = msCertificateOfOrigin.Transports(intCtr).FinalDestinationCountry
                objTransport.CompleteIndicator = msCertificateOfOrigin.Transports(intCtr).CompleteIndicator
                objTransport.TaskID = msCertificateOfOrigin.Transports(intCtr).TaskID
                objTransport.TimeStamp = msCertificateOfOrigin.Transports(intCtr).TimeStamp
                mobjTransports.Add(objTransport)
                objTransport = Nothing
            Next
        End If
        objTransport = Nothing

        mobjParties.Clear()
        If msCertificateOfOrigin.Parties IsNot Nothing Then
            For intCtr = 0 To msCertificateOfOrigin.Parties.Length - 1
                objParty = New Party
                objParty.JobNumber = msCertificateOfOrigin.Parties(intCtr).JobNumber
                objParty.CRNumber = msCertificateOfOrigin.Parties(intCtr).CRNumber
                objParty.UserID = msCertificateOfOrigin.Parties(intCtr).UserID
                objParty.Type = msCertificateOfOrigin.Parties(intCtr).Type
                objParty.ICNumber = msCertificateOfOrigin.Parties(intCtr).ICNumber
                objParty.Name1 = msCertificateOfOrigin.Parties(intCtr).Name1
                objParty.Name2 = msCertificateOfOrigin.Parties(intCtr).Name2
                objParty.Name3 = msCertificateOfOrigin.Parties(intCtr).Name3
                objParty.TelephoneNumber = msCertificateOfOrigin.Parties(intCtr).TelephoneNumber
                objParty.PartyCRNumber = msCertificateOfOrigin.Parties(intCtr).PartyCRNumber
                objParty.PartyName1 = msCertificateOfOrigin.Parties(intCtr).PartyName1
                objParty.PartyName2 = msCertificateOfOrigin.Parties(intCtr).PartyName2
                objParty.PartyName3 = msCertificateOfOrigin.Parties(intCtr).PartyName3
                objParty.PartyAddress1 = msCertificateOfOrigin.Parties(intCtr).PartyAddress1
                objParty.PartyAddress2 = msCertificateOfOrigin.Parties(intCtr).PartyAddress2
                objParty.PartyAddress3 = msCertificateOfOrigin.Parties(intCtr).PartyAddress3
                objParty.CityName = msCertificateOfOrigin.Parties(intCtr).CityName
                objParty.CountrySubentityCode = msCertificateOfOrigin.Parties(intCtr).CountrySubentityCode
                objParty.CountrySubentity = msCertificateOfOrigin.Parties(intCtr).CountrySubentity
                objParty.PostalZone = msCertificateOfOrigin.Parties(intCtr).PostalZone
                objParty.CountryCode = msCertificateOfOrigin.Parties(intCtr).CountryCode
                objParty.CompleteIndicator = msCertificateOfOrigin.Parties(intCtr).CompleteIndicator
                objParty.TaskID = msCertificateOfOrigin.Parties(intCtr).TaskID
                objParty.TimeStamp = msCertificateOfOrigin.Parties(intCtr).TimeStamp
                mobjParties.Add(objParty)
                objParty = Nothing
            Next
        End If
        objTransport = Nothing

        mobjSupportingDocRefs.Clear()
        If msCertificateOfOrigin.SupportingDocumentReferences IsNot Nothing Then
            For intCtr = 0 To msCertificateOfOrigin.SupportingDocumentReferences.Length - 1
                objSupportingDocRef = New SupportingDocRef
                objSupportingDocRef.JobNumber = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).JobNumber
                objSupportingDocRef.CRNumber = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).CRNumber
                objSupportingDocRef.UserID = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).UserID
                objSupportingDocRef.SequenceNumber = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).SequenceNumber
                objSupportingDocRef.DocumentID = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).DocumentID
                objSupportingDocRef.FileName = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).FileName
                objSupportingDocRef.CompleteIndicator = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).CompleteIndicator
                objSupportingDocRef.TaskID = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).TaskID
                objSupportingDocRef.TimeStamp = msCertificateOfOrigin.SupportingDocumentReferences(intCtr).TimeStamp
                mobjSupportingDocRefs.Add(objSupportingDocRef)
                objSupportingDocRef = Nothing
            Next
        End If
        objSupportingDocRef = Nothing

        mobjItems.Clear()
        If msCertificateOfOrigin.Items IsNot Nothing Then
            ' Items are appended in source array order. SequenceNumber is copied as stored rather
            ' than derived from the position, so the numbering in the list is exactly what the
            ' source holds.
            For intCtr = 0 To msCertificateOfOrigin.Items.Length - 1
                objItem = New Item
                objItem.JobNumber = msCertificateOfOrigin.Items(intCtr).JobNumber
                objItem.CRNumber = msCertificateOfOrigin.Items(intCtr).CRNumber
                objItem.UserID = msCertificateOfOrigin.Items(intCtr).UserID
                objItem.SequenceNumber = msCertificateOfOrigin.Items(intCtr).SequenceNumber
                objItem.HSCode = msCertificateOfOrigin.Items(intCtr).HSCode
                objItem.ShortCode = msCertificateOfOrigin.Items(intCtr).ShortCode
                objItem.ItemQuantity = msCertificateOfOrigin.Items(intCtr).ItemQuantity
                objItem.ItemUOM = msCertificateOfOrigin.Items(intCtr).ItemUOM
                objItem.TotalDutiableQuantity = msCertificateOfOrigin.Items(intCtr).TotalDutiableQuantity
                objItem.TotalDutiableUOM = msCertificateOfOrigin.Items(intCtr).TotalDutiableUOM
                objItem.DutiableQuantity = msCertificateOfOrigin.Items(intCtr).DutiableQuantity
                objItem.DutiableUOM = msCertificateOfOrigin.Items(intCtr).DutiableUOM
                objItem.AlcoholPercentQuantity = msCertificateOfOrigin.Items(intCtr).AlcoholPercentQuantity
                objItem.AlcoholPercentUOM = msCertificateOfOrigin.Items(intCtr).AlcoholPercentUOM
                objItem.CountryOrigin = msCertificateOfOrigin.Items(intCtr).CountryOrigin
                objItem.CIFFOBAmount = msCertificateOfOrigin.Items(intCtr).CIFFOBAmount
                objItem.LastSellingPriceAmount = msCertificateOfOrigin.Items(intCtr).LastSellingPriceAmount
                objItem.UnitPriceAmount = msCertificateOfOrigin.Items(intCtr).UnitPriceAmount
                objItem.UnitPriceCurrencyCode = msCertificateOfOrigin.Items(intCtr).UnitPriceCurrencyCode
                objItem.UnitPriceExchangeRate = msCertificateOfOrigin.Items(intCtr).UnitPriceExchangeRate
                objItem.OptionalItemChargeAmount = msCertificateOfOrigin.Items(intCtr).OptionalItemChargeAmount
                objItem.OptionalItemChargeCurrencyCode = msCertificateOfOrigin.Items(intCtr).OptionalItemChargeCurrencyCode
                objItem.OptionalItemChargeExchangeRate = msCertificateOfOrigin.Items(intCtr).OptionalItemChargeExchangeRate
                objItem.BrandName = msCertificateOfOrigin.Items(intCtr).BrandName
                objItem.ModelDescription = msCertificateOfOrigin.Items(intCtr).ModelDescription
                objItem.DangerousGoodsIndicator = msCertificateOfOrigin.Items(intCtr).DangerousGoodsIndicator
                objItem.OuterPackQuantity = msCertificateOfOrigin.Items(intCtr).OuterPackQuantity
                objItem.OuterPackUOM = msCertificateOfOrigin.Items(intCtr).OuterPackUOM
                objItem.InPackQuantity = msCertificateOfOrigin.Items(intCtr).InPackQuantity
                objItem.InPackUOM = msCertificateOfOrigin.Items(intCtr).InPackUOM
                objItem.InnerPackQuantity = msCertificateOfOrigin.Items(intCtr).InnerPackQuantity
                objItem.InnerPackUOM = msCertificateOfOrigin.Items(intCtr).InnerPackUOM
                objItem.InmostPackQuantity = msCertificateOfOrigin.Items(intCtr).InmostPackQuantity
                objItem.InmostPackUOM = msCertificateOfOrigin.Items(intCtr).InmostPackUOM
                objItem.CurrentLotNumber = msCertificateOfOrigin.Items(intCtr).CurrentLotNumber
                objItem.PreviousLotNumber = msCertificateOfOrigin.Items(intCtr).PreviousLotNumber
                objItem.Marking = msCertificateOfOrigin.Items(intCtr).Marking
                objItem.InMAWBOUCROBLNumber = msCertificateOfOrigin.Items(intCtr).InMAWBOUCROBLNumber
                objItem.OutMAWBOUCROBLNumber = msCertificateOfOrigin.Items(intCtr).OutMAWBOUCROBLNumber
                objItem.InHAWBHUCRHBLNumber = msCertificateOfOrigin.Items(intCtr).InHAWBHUCRHBLNumber
                objItem.OutHAWBHUCRHBLNumber = msCertificateOfOrigin.Items(intCtr).OutHAWBHUCRHBLNumber
                objItem.ItemInvoiceNumber = msCertificateOfOrigin.Items(intCtr).ItemInvoiceNumber
                objItem.EngineCapacityValue = msCertificateOfOrigin.Items(intCtr).EngineCapacityValue
                objItem.EngineCapacityCode = msCertificateOfOrigin.Items(intCtr).EngineCapacityCode
                objItem.VehicleType = msCertificateOfOrigin.Items(intCtr).VehicleType
                objItem.VehicleRegistrationNumber = msCertificateOfOrigin.Items(intCtr).VehicleRegistrationNumber
                objItem.OriginalRegistrationDate = msCertificateOfOrigin.Items(intCtr).OriginalRegistrationDate
                objItem.PreferentialCode = msCertificateOfOrigin.Items(intCtr).PreferentialCode
                objItem.GoodsServicesTaxPercent = msCertificateOfOrigin.Items(intCtr).GoodsServicesTaxPercent
                objItem.GoodsServicesTaxAmount = msCertificateOfOrigin.Items(intCtr).GoodsServicesTaxAmount
                objItem.ExciseDutyRateValue = msCertificateOfOrigin.Items(intCtr).ExciseDutyRateValue
                objItem.ExciseDutyRateUOM = msCertificateOfOrigin.Items(intCtr).ExciseDutyRateUOM
                objItem.ExciseDutyRateAmount = msCertificateOfOrigin.Items(intCtr).ExciseDutyRateAmount
                objItem.CustomsDutyRateValue = msCertificateOfOrigin.Items(intCtr).CustomsDutyRateValue
                objItem.CustomsDutyRateUOM = msCertificateOfOrigin.Items(intCtr).CustomsDutyRateUOM
                objItem.CustomsDutyRateAmount = msCertificateOfOrigin.Items(intCtr).CustomsDutyRateAmount
                objItem.OtherTaxRateValue = msCertificateOfOrigin.Items(intCtr).OtherTaxRateValue
                objItem.OtherTaxRateUOM = msCertificateOfOrigin.Items(intCtr).OtherTaxRateUOM
                objItem.OtherTaxAmount = msCertificateOfOrigin.Items(intCtr).OtherTaxAmount
                objItem.GoodsServicesTaxRefundAmount = msCertificateOfOrigin.Items(intCtr).GoodsServicesTaxRefundAmount
                objItem.ExciseDutyRefundAmount = msCertificateOfOrigin.Items(intCtr).ExciseDutyRefundAmount
                objItem.CustomsDutyRefundAmount = msCertificateOfOrigin.Items(intCtr).CustomsDutyRefundAmount
                objItem.CompleteIndicator = msCertificateOfOrigin.Items(intCtr).CompleteIndicator
                objItem.TaskID = msCertificateOfOrigin.Items(intCtr).TaskID
                objItem.TimeStamp = msCertificateOfOrigin.Items(intCtr).TimeStamp

                ' Each child list of the item is cleared and then rebuilt from its own array. A
                ' Nothing array leaves that list empty.
                objItem.ItemDescriptions.Clear()
                If msCertificateOfOrigin.Items(intCtr).ItemDescriptions IsNot Nothing Then
                    For intCtr1 = 0 To msCertificateOfOrigin.Items(intCtr).ItemDescriptions.Length - 1
                        ' Loading of this item's descriptions stops at the first entry whose
                        ' Description1 is empty. That entry and every entry after it are left out,
                        ' even if later ones have text. For example, with Description1 values "A",
                        ' "" and "B", only the "A" entry is loaded.
                        If msCertificateOfOrigin.Items(intCtr).ItemDescriptions.Length = 0 OrElse _
                           String.IsNullOrEmpty(msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description1) Then Exit For
                        objItemDescription = New ItemDescription
                        objItemDescription.JobNumber = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).JobNumber
                        objItemDescription.CRNumber = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).CRNumber
                        objItemDescription.UserID = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).UserID
                        objItemDescription.ItemNumber = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).ItemNumber
                        objItemDescription.DescriptionType = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).DescriptionType
                        objItemDescription.SequenceNumber = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).SequenceNumber
                        objItemDescription.Description1 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description1
                        objItemDescription.Description2 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description2
                        objItemDescription.Description3 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description3
                        objItemDescription.Description4 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description4
                        objItemDescription.Description5 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description5
                        objItemDescription.Description6 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description6
                        objItemDescription.Description7 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description7
                        objItemDescription.Description8 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description8
                        objItemDescription.Description9 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description9
                        objItemDescription.Description10 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description10
                        objItemDescription.Description11 = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).Description11
                        objItemDescription.CompleteIndicator = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).CompleteIndicator
                        objItemDescription.TaskID = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).TaskID
                        objItemDescription.TimeStamp = msCertificateOfOrigin.Items(intCtr).ItemDescriptions(intCtr1).TimeStamp
                        ' Joins Description1 to Description5 of the current entry with no
                        ' separator, and & treats Nothing as an empty string. With "COTTON ",
                        ' "SHIRTS" and the rest Nothing, the result is "COTTON SHIRTS".
                        ' Description6 to Description11 are copied above but are not part of this
                        ' text. The value is assigned on every pass, so after the loop it holds
                        ' the text of the last description loaded, not all of them. If no
                        ' description loads, it keeps whatever value the new Item gave it.
                        objItem.ItemGDSDescriptions = objItemDescription.Description1 & _
                                                      objItemDescription.Description2 & _
                                                      objItemDescription.Description3 & _
                                                      objItemDescription.Description4 & _
                                                      objItemDescription.Description5
                        objItem.ItemDescriptions.Add(objItemDescription)
                        objItemDescription = Nothing
                    Next
                End If

                objItem.ItemMarksAndNumbers.Clear()
                ' Marks and numbers have no filter, so every entry in the array is copied.
                If msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers IsNot Nothing Then
                    For intCtr4 = 0 To msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbers = New ItemMarksAndNumbers
                        objItemMarksAndNumbers.JobNumber = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).JobNumber
                        objItemMarksAndNumbers.CRNumber = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).CRNumber
                        objItemMarksAndNumbers.UserID = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).UserID
                        objItemMarksAndNumbers.ItemNumber = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).ItemNumber
                        objItemMarksAndNumbers.SequenceNumber = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).SequenceNumber
                        objItemMarksAndNumbers.MarksAndNumbers = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).MarksAndNumbers
                        objItemMarksAndNumbers.CompleteIndicator = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).CompleteIndicator
                        objItemMarksAndNumbers.TaskID = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).TaskID
                        objItemMarksAndNumbers.TimeStamp = msCertificateOfOrigin.Items(intCtr).ItemMarksAndNumbers(intCtr4).TimeStamp
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next
                End If

                objItem.ItemCASCProducts.Clear()
                ' Products have no filter either. Each product is built complete, with its
                ' additionals, before it joins the item's list.
                If msCertificateOfOrigin.Items(intCtr).ItemCASCProducts IsNot Nothing Then
                    For intCtr2 = 0 To msCertificateOfOrigin.Items(intCtr).ItemCASCProducts.Length - 1
                        objItemCASCProduct = New ItemCASCProduct
                        objItemCASCProduct.JobNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).JobNumber
                        objItemCASCProduct.CRNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).CRNumber
                        objItemCASCProduct.UserID = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).UserID
                        objItemCASCProduct.ItemNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemNumber
                        objItemCASCProduct.SequenceNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).SequenceNumber
                        objItemCASCProduct.CASCProductCode = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).CASCProductCode
                        objItemCASCProduct.CASCProductQuantity = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).CASCProductQuantity
                        objItemCASCProduct.CASCProductUOM = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).CASCProductUOM
                        objItemCASCProduct.CompleteIndicator = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).CompleteIndicator
                        objItemCASCProduct.TaskID = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).TaskID
                        objItemCASCProduct.TimeStamp = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).TimeStamp

                        ' Additionals are attached to this product here, before the product is
                        ' added to the item at the end of the loop.
                        objItemCASCProduct.ItemCASCProductAdditionals.Clear()
                        If msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals IsNot Nothing Then
                            For intCtr3 = 0 To msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals.Length - 1
                                objItemCASCProductAdditional = New ItemCASCProductAdditional
                                objItemCASCProductAdditional.JobNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).JobNumber
                                objItemCASCProductAdditional.CRNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).CRNumber
                                objItemCASCProductAdditional.UserID = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).UserID
                                objItemCASCProductAdditional.ItemNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).ItemNumber
                                objItemCASCProductAdditional.SequenceNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).SequenceNumber
                                objItemCASCProductAdditional.CASCProductCode = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).CASCProductCode
                                objItemCASCProductAdditional.AdditionalSequenceNumber = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).AdditionalSequenceNumber
                                objItemCASCProductAdditional.CASCCodeOne = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).CASCCodeOne
                                objItemCASCProductAdditional.CASCCodeTwo = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).CASCCodeTwo
                                objItemCASCProductAdditional.CASCCodeThree = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).CASCCodeThree
                                objItemCASCProductAdditional.EndUseDescription1 = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).EndUseDescription1
                                objItemCASCProductAdditional.EndUseDescription2 = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).EndUseDescription2
                                objItemCASCProductAdditional.EndUseDescription3 = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).EndUseDescription3
                                objItemCASCProductAdditional.CompleteIndicator = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).CompleteIndicator
                                objItemCASCProductAdditional.TaskID = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).TaskID
                                objItemCASCProductAdditional.TimeStamp = msCertificateOfOrigin.Items(intCtr).ItemCASCProducts(intCtr2).ItemCASCProductAdditionals(intCtr3).TimeStamp
                                objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                objItemCASCProductAdditional = Nothing
                            Next
                        End If

                        ' The product goes into the item only after its additionals are loaded, so
                        ' the item never holds a partly filled product.
                        objItem.ItemCASCProducts.Add(objItemCASCProduct)
                        objItemCASCProduct = Nothing
                    Next
                End If

                objItemCertificate = New ItemCertificate
                ' The source ItemCertificate must not be Nothing, because its fields are read here
                ' without a check. The values go into the ItemCertificate that the new Item
                ' already carries, not into a separate object. When any key field is Nothing, that
                ' object stays as Item constructed it, and the item is still added below.
                If msCertificateOfOrigin.Items(intCtr).ItemCertificate.JobNumber IsNot Nothing And _
                   msCertificateOfOrigin.Items(intCtr).ItemCertificate.CRNumber IsNot Nothing And _
                   msCertificateOfOrigin.Items(intCtr).ItemCertificate.UserID IsNot Nothing _
                Then
                    objItem.ItemCertificate.JobNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.JobNumber
                    objItem.ItemCertificate.CRNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.CRNumber
                    objItem.ItemCertificate.UserID = msCertificateOfOrigin.Items(intCtr).ItemCertificate.UserID
                    objItem.ItemCertificate.ItemNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemNumber
                    objItem.ItemCertificate.ItemCertificateQuantity = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemCertificateQuantity
                    objItem.ItemCertificate.ItemCertificateUOM = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemCertificateUOM
                    objItem.ItemCertificate.ItemValue = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemValue
                    objItem.ItemCertificate.CIFFOBAmount = msCertificateOfOrigin.Items(intCtr).ItemCertificate.CIFFOBAmount
                    objItem.ItemCertificate.ManufacturingCostDate = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ManufacturingCostDate
                    objItem.ItemCertificate.TextileCategoryCode = msCertificateOfOrigin.Items(intCtr).ItemCertificate.TextileCategoryCode
                    objItem.ItemCertificate.TextileQuotaQuantity = msCertificateOfOrigin.Items(intCtr).ItemCertificate.TextileQuotaQuantity
                    objItem.ItemCertificate.TextileQuotaUOM = msCertificateOfOrigin.Items(intCtr).ItemCertificate.TextileQuotaUOM
                    objItem.ItemCertificate.ItemInvoiceNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemInvoiceNumber
                    objItem.ItemCertificate.ItemInvoiceDate = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemInvoiceDate
                    objItem.ItemCertificate.OriginCriterion1 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.OriginCriterion1
                    objItem.ItemCertificate.OriginCriterion2 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.OriginCriterion2
                    objItem.ItemCertificate.OriginCriterion3 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.OriginCriterion3
                    objItem.ItemCertificate.CertificateHSCode = msCertificateOfOrigin.Items(intCtr).ItemCertificate.CertificateHSCode
                    objItem.ItemCertificate.ContentPercent = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ContentPercent
                    objItem.ItemCertificate.CompleteIndicator = msCertificateOfOrigin.Items(intCtr).ItemCertificate.CompleteIndicator
                    objItem.ItemCertificate.TaskID = msCertificateOfOrigin.Items(intCtr).ItemCertificate.TaskID
                    objItem.ItemCertificate.TimeStamp = msCertificateOfOrigin.Items(intCtr).ItemCertificate.TimeStamp
                    ' Certificate descriptions are cleared and reloaded only inside the key test
                    ' above. An item certificate without keys therefore also gets no descriptions
                    ' from this load.
                    objItem.ItemCertificate.ItemDescriptions.Clear()
                    If msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions IsNot Nothing Then
                        For intCtr5 = 0 To msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions.Length - 1
                            ' Unlike the item descriptions above, these entries are filtered one
                            ' at a time on their own keys, and the loop never stops early. An
                            ' entry with an empty Description1 is still copied, and only
                            ' Description1 to Description5 exist here.
                            If msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).JobNumber IsNot Nothing And _
                               msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).CRNumber IsNot Nothing And _
                               msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).UserID IsNot Nothing _
                            Then
                                objItemCertificateDescription = New ItemCertificateDescription
                                objItemCertificateDescription.JobNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).JobNumber
                                objItemCertificateDescription.CRNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).CRNumber
                                objItemCertificateDescription.UserID = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).UserID
                                objItemCertificateDescription.ItemNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).ItemNumber
                                objItemCertificateDescription.DescriptionType = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).DescriptionType
                                objItemCertificateDescription.SequenceNumber = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).SequenceNumber
                                objItemCertificateDescription.Description1 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).Description1
                                objItemCertificateDescription.Description2 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).Description2
                                objItemCertificateDescription.Description3 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).Description3
                                objItemCertificateDescription.Description4 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).Description4
                                objItemCertificateDescription.Description5 = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).Description5
                                objItemCertificateDescription.CompleteIndicator = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).CompleteIndicator
                                objItemCertificateDescription.TaskID = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).TaskID
                                objItemCertificateDescription.TimeStamp = msCertificateOfOrigin.Items(intCtr).ItemCertificate.ItemDescriptions(intCtr5).TimeStamp
                                objItem.ItemCertificate.ItemDescriptions.Add(objItemCertificateDescription)
                                objItemCertificateDescription = Nothing
                            End If
                        Next
                    End If
                End If
                ' The item is added whether or not its certificate passed the key test. The item
                ' list therefore has one entry per element of the source array.
                mobjItems.Add(objItem)
                objItem = Nothing
            Next
        End If
        objItem = Nothing

        mobjSummary = New Summary
        ' msCertificateOfOrigin.Summary must not be Nothing, since its key fields are read
        ' directly. The totals, including NumberOfItems and TotalCIFFOBAmount, are copied as
        ' stored and are not recomputed from the items loaded above. If any key is Nothing,
        ' mobjSummary stays the empty Summary just created.
        If msCertificateOfOrigin.Summary.JobNumber IsNot Nothing And _
           msCertificateOfOrigin.Summary.CRNumber IsNot Nothing And _
           msCertificateOfOrigin.Summary.UserID IsNot Nothing _
        Then
            mobjSummary.JobNumber = msCertificateOfOrigin.Summary.JobNumber
            mobjSummary.CRNumber = msCertificateOfOrigin.Summary.CRNumber
            mobjSummary.UserID = msCertificateOfOrigin.Summary.UserID
            mobjSummary.NumberOfItems = msCertificateOfOrigin.Summary.NumberOfItems
            mobjSummary.TotalCIFFOBAmount = msCertificateOfOrigin.Summary.TotalCIFFOBAmount
            mobjSummary.TotalOuterPackValue = msCertificateOfOrigin.Summary.TotalOuterPackValue
            mobjSummary.TotalOuterPackUOM = msCertificateOfOrigin.Summary.TotalOuterPackUOM
            mobjSummary.TotalGrossWeightValue = msCertificateOfOrigin.Summary.TotalGrossWeightValue
            mobjSummary.TotalGrossWeightUOM = msCertificateOfOrigin.Summary.TotalGrossWeightUOM
            mobjSummary.TotalGoodsServicesTaxAmount = msCertificateOfOrigin.Summary.TotalGoodsServicesTaxAmount
            mobjSummary.TotalExciseDutyAmount = msCertificateOfOrigin.Summary.TotalExciseDutyAmount
            mobjSummary.TotalCustomsDutyAmount = msCertificateOfOrigin.Summary.TotalCustomsDutyAmount
            mobjSummary.TotalAmountPayable = msCertificateOfOrigin.Summary.TotalAmountPayable
            mobjSummary.TotalGoodsServicesTaxRefundAmount = msCertificateOfOrigin.Summary.TotalGoodsServicesTaxRefundAmount
            mobjSummary.TotalExciseDutyRefundAmount = msCertificateOfOrigin.Summary.TotalExciseDutyRefundAmount
            mobjSummary.TotalCustomsDutyRefundAmount = msCertificateOfOrigin.Summary.TotalCustomsDutyRefundAmount
            mobjSummary.CompleteIndicator = msCertificateOfOrigin.Summary.CompleteIndicator
            mobjSummary.TaskID = msCertificateOfOrigin.Summary.TaskID
            mobjSummary.TimeStamp = msCertificateOfOrigin.Summary.TimeStamp
        End If

    End Sub

End Class
