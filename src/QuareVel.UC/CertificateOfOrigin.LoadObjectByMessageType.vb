Option Strict Off
Option Explicit On
Imports TradEConnectUC
Imports BR = Business.Rules

Partial Public Class CertificateOfOrigin
    Inherits BusinessBase

#Region "Loading Functions"
    ''' <summary>
    ''' Rebuilds every business object from the loaded msCertificateOfOrigin structure. The message,
    ''' header, certificate and summary are replaced by new instances. The remarks, transports,
    ''' parties, supporting documents and items lists are cleared and refilled in source order.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String,
                           ByVal strUserID As String, ByVal strMessageType As String)
        ' One counter per nesting level: i for the top-level lists and items, j for item
        ' descriptions, k for marks, l for controlled products, m for their additionals and n for
        ' certificate descriptions. Nested loops must not share a counter, while i is safely
        ' reused by the sequential top-level loops.
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer

        Dim objHeaderRemarks As HeaderRemarks
        Dim objCertificateDetails As CertificateDetails
        Dim objCertificateDetailsOthers As CertificateDetailsOthers
        Dim objTransport As Transport
        Dim objParty As Party
        Dim objSupportingDocRef As SupportingDocRef
        Dim objItem As Item
        Dim objItemDescription As ItemDescription
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers
        Dim objItemCASCProduct As ItemCASCProduct
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional
        Dim objItemCertificate As ItemCertificate
        Dim objItemCertificateDescription As ItemCertificateDescription

        '---LOAD THE CLASS PROPERTIES---
        mobjTradeNetMessage = New TradeNetMessage

        ' The message block has no key check, unlike the header and certificate, so it always
        ' mirrors the source, Nothing values included. msCertificateOfOrigin.TradeNetMessage must
        ' not be Nothing.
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
        ' Header fields are copied only when JobNumber, CRNumber and UserID are all present.
        ' Otherwise mobjHeader stays a freshly constructed Header holding none of the source
        ' values. msCertificateOfOrigin.Header is dereferenced directly, so it must not be
        ' Nothing.
        If msCertificateOfOrigin.Header.JobNumber IsNot Nothing And msCertificateOfOrigin.Header.CRNumber IsNot Nothing And msCertificateOfOrigin.Header.UserID IsNot Nothing Then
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

        If Me.mobjHeaderRemarks Is Nothing Then

        End If
        ' Clearing first makes a reload replace the remarks instead of appending to them. Nothing
        ' in this method creates mobjHeaderRemarks, so it must already exist when the load starts.
        mobjHeaderRemarks.Clear()
        If msCertificateOfOrigin.HeaderRemarks IsNot Nothing Then
            ' Remarks are copied without any key filter, so an entry with Nothing keys is still
            ' added.
            For i = 0 To msCertificateOfOrigin.HeaderRemarks.Length - 1
                objHeaderRemarks = New HeaderRemarks
                objHeaderRemarks.JobNumber = msCertificateOfOrigin.HeaderRemarks(i).JobNumber
                objHeaderRemarks.CRNumber = msCertificateOfOrigin.HeaderRemarks(i).CRNumber
                objHeaderRemarks.UserID = msCertificateOfOrigin.HeaderRemarks(i).UserID
                objHeaderRemarks.SequenceNumber = msCertificateOfOrigin.HeaderRemarks(i).SequenceNumber
                objHeaderRemarks.Remarks = msCertificateOfOrigin.HeaderRemarks(i).Remarks
                objHeaderRemarks.CompleteIndicator = msCertificateOfOrigin.HeaderRemarks(i).CompleteIndicator
                objHeaderRemarks.TaskID = msCertificateOfOrigin.HeaderRemarks(i).TaskID
                objHeaderRemarks.TimeStamp = msCertificateOfOrigin.HeaderRemarks(i).TimeStamp
                mobjHeaderRemarks.Add(objHeaderRemarks)
                ' Setting the local to Nothing drops only the local reference; the collection
                ' keeps the object. Each pass creates its own instance, so no two entries share
                ' one object.
                objHeaderRemarks = Nothing
            Next
        End If
        ' After the loop the local is already Nothing, or was never set when the source list was
        ' Nothing.
        objHeaderRemarks = Nothing


        mobjCertificate = New Certificate
        ' Certificate fields are copied only when all three keys are present; otherwise
        ' mobjCertificate stays as newly constructed. msCertificateOfOrigin.Certificate is
        ' dereferenced directly, so it must not be Nothing.
        If msCertificateOfOrigin.Certificate.JobNumber IsNot Nothing And msCertificateOfOrigin.Certificate.CRNumber IsNot Nothing And msCertificateOfOrigin.Certificate.UserID IsNot Nothing Then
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
        ' These child lists are loaded even when the key check above failed, so a certificate
        ' whose own fields were not copied can still carry details. They go into the Certificate
        ' created on this load, not into a long-lived field, which is why no Clear step comes
        ' first here.
        If msCertificateOfOrigin.Certificate.CertificateDetails IsNot Nothing Then
            For i = 0 To msCertificateOfOrigin.Certificate.CertificateDetails.Length - 1
                ' Only rows with all three keys present are kept, and they keep their source
                ' order. And does not short-circuit, so all three tests run; each is only a
                ' Nothing comparison, so that is harmless.
                If msCertificateOfOrigin.Certificate.CertificateDetails(i).JobNumber IsNot Nothing And msCertificateOfOrigin.Certificate.CertificateDetails(i).CRNumber IsNot Nothing And msCertificateOfOrigin.Certificate.CertificateDetails(i).UserID IsNot Nothing Then
                    objCertificateDetails = New CertificateDetails
                    objCertificateDetails.JobNumber = msCertificateOfOrigin.Certificate.CertificateDetails(i).JobNumber
                    objCertificateDetails.CRNumber = msCertificateOfOrigin.Certificate.CertificateDetails(i).CRNumber
                    objCertificateDetails.UserID = msCertificateOfOrigin.Certificate.CertificateDetails(i).UserID
                    objCertificateDetails.CertificateType = msCertificateOfOrigin.Certificate.CertificateDetails(i).CertificateType
                    objCertificateDetails.CompleteIndicator = msCertificateOfOrigin.Certificate.CertificateDetails(i).CompleteIndicator
                    objCertificateDetails.CopiesNumeric = msCertificateOfOrigin.Certificate.CertificateDetails(i).CopiesNumeric
                    objCertificateDetails.SequenceNumber = msCertificateOfOrigin.Certificate.CertificateDetails(i).SequenceNumber
                    objCertificateDetails.TaskID = msCertificateOfOrigin.Certificate.CertificateDetails(i).TaskID
                    objCertificateDetails.TimeStamp = msCertificateOfOrigin.Certificate.CertificateDetails(i).TimeStamp
                    mobjCertificate.CertificateDetails.Add(objCertificateDetails)
                    objCertificateDetails = Nothing
                End If
            Next
        End If

        If msCertificateOfOrigin.Certificate.CertificateDetailsOthers IsNot Nothing Then
            For i = 0 To msCertificateOfOrigin.Certificate.CertificateDetailsOthers.Length - 1
                ' Same per-row key filter as the certificate details: a row missing any key is
                ' skipped and the rest are kept in order.
                If msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).JobNumber IsNot Nothing And msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).CRNumber IsNot Nothing And msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).UserID IsNot Nothing Then
                    objCertificateDetailsOthers = New CertificateDetailsOthers
                    objCertificateDetailsOthers.JobNumber = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).JobNumber
                    objCertificateDetailsOthers.CRNumber = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).CRNumber
                    objCertificateDetailsOthers.UserID = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).UserID
                    objCertificateDetailsOthers.DetailsType = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).DetailsType
                    objCertificateDetailsOthers.SequenceNumber = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).SequenceNumber
                    objCertificateDetailsOthers.DetailsItem = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).DetailsItem
                    objCertificateDetailsOthers.CompleteIndicator = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).CompleteIndicator
                    objCertificateDetailsOthers.TaskID = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).TaskID
                    objCertificateDetailsOthers.TimeStamp = msCertificateOfOrigin.Certificate.CertificateDetailsOthers(i).TimeStamp
                    mobjCertificate.CertificateDetailsOthers.Add(objCertificateDetailsOthers)
                    objCertificateDetailsOthers = Nothing
                End If
            Next
        End If

        ' Clear-then-refill, so a reload replaces the transports. Every source entry is copied
        ' with no key filter, so rows with Nothing keys are kept.
        mobjTransports.Clear()
        If msCertificateOfOrigin.Transports IsNot Nothing Then
            For i = 0 To msCertificateOfOrigin.Transports.Length - 1
                objTransport = New Transport
                objTransport.JobNumber = msCertificateOfOrigin.Transports(i).JobNumber
                objTransport.CRNumber = msCertificateOfOrigin.Transports(i).CRNumber
                objTransport.UserID = msCertificateOfOrigin.Transports(i).UserID
                objTransport.SequenceNumber = msCertificateOfOrigin.Transports(i).SequenceNumber
                objTransport.Direction = msCertificateOfOrigin.Transports(i).Direction
                objTransport.TransportModeCode = msCertificateOfOrigin.Transports(i).TransportModeCode
                objTransport.TransportID = msCertificateOfOrigin.Transports(i).TransportID
                objTransport.VesselName = msCertificateOfOrigin.Transports(i).VesselName
                objTransport.MAWBOUCROBLNumber = msCertificateOfOrigin.Transports(i).MAWBOUCROBLNumber
                objTransport.VesselLocationCode = msCertificateOfOrigin.Transports(i).VesselLocationCode
                objTransport.VesselLocationShortCode = msCertificateOfOrigin.Transports(i).VesselLocationShortCode
                objTransport.VesselLocationName = msCertificateOfOrigin.Transports(i).VesselLocationName
                objTransport.ArrivalDate = msCertificateOfOrigin.Transports(i).ArrivalDate
                objTransport.LoadingPort = msCertificateOfOrigin.Transports(i).LoadingPort
                objTransport.VesselType = msCertificateOfOrigin.Transports(i).VesselType
                objTransport.NetRegisterTonnage = msCertificateOfOrigin.Transports(i).NetRegisterTonnage
                objTransport.VesselNationality = msCertificateOfOrigin.Transports(i).VesselNationality
                objTransport.TowingVesselID = msCertificateOfOrigin.Transports(i).TowingVesselID
                objTransport.TowingVesselName = msCertificateOfOrigin.Transports(i).TowingVesselName
                objTransport.LoadingNextPort = msCertificateOfOrigin.Transports(i).LoadingNextPort
                objTransport.LoadingFinalPort = msCertificateOfOrigin.Transports(i).LoadingFinalPort
                objTransport.DepartureDate = msCertificateOfOrigin.Transports(i).DepartureDate
                objTransport.DischargePort = msCertificateOfOrigin.Transports(i).DischargePort
                objTransport.FinalDestinationCountry = msCertificateOfOrigin.Transports(i).FinalDestinationCountry
                objTransport.CompleteIndicator = msCertificateOfOrigin.Transports(i).CompleteIndicator
                objTransport.TaskID = msCertificateOfOrigin.Transports(i).TaskID
                objTransport.TimeStamp = msCertificateOfOrigin.Transports(i).TimeStamp
                mobjTransports.Add(objTransport)
                objTransport = Nothing
            Next
        End If
        objTransport = Nothing

        ' Parties are replaced on each load and, like transports, copied without a key filter.
        mobjParties.Clear()
        If msCertificateOfOrigin.Parties IsNot Nothing Then
            For i = 0 To msCertificateOfOrigin.Parties.Length - 1
                objParty = New Party
                objParty.JobNumber = msCertificateOfOrigin.Parties(i).JobNumber
                objParty.CRNumber = msCertificateOfOrigin.Parties(i).CRNumber
                objParty.UserID = msCertificateOfOrigin.Parties(i).UserID
                objParty.Type = msCertificateOfOrigin.Parties(i).Type
                objParty.ICNumber = msCertificateOfOrigin.Parties(i).ICNumber
                objParty.Name1 = msCertificateOfOrigin.Parties(i).Name1
                objParty.Name2 = msCertificateOfOrigin.Parties(i).Name2
                objParty.Name3 = msCertificateOfOrigin.Parties(i).Name3
                objParty.TelephoneNumber = msCertificateOfOrigin.Parties(i).TelephoneNumber
                objParty.PartyCRNumber = msCertificateOfOrigin.Parties(i).PartyCRNumber
                objParty.PartyName1 = msCertificateOfOrigin.Parties(i).PartyName1
                objParty.PartyName2 = msCertificateOfOrigin.Parties(i).PartyName2
                objParty.PartyName3 = msCertificateOfOrigin.Parties(i).PartyName3
                objParty.PartyAddress1 = msCertificateOfOrigin.Parties(i).PartyAddress1
                objParty.PartyAddress2 = msCertificateOfOrigin.Parties(i).PartyAddress2
                objParty.PartyAddress3 = msCertificateOfOrigin.Parties(i).PartyAddress3
                objParty.CityName = msCertificateOfOrigin.Parties(i).CityName
                objParty.CountrySubentityCode = msCertificateOfOrigin.Parties(i).CountrySubentityCode
                objParty.CountrySubentity = msCertificateOfOrigin.Parties(i).CountrySubentity
                objParty.PostalZone = msCertificateOfOrigin.Parties(i).PostalZone
                objParty.CountryCode = msCertificateOfOrigin.Parties(i).CountryCode
                objParty.CompleteIndicator = msCertificateOfOrigin.Parties(i).CompleteIndicator
                objParty.TaskID = msCertificateOfOrigin.Parties(i).TaskID
                objParty.TimeStamp = msCertificateOfOrigin.Parties(i).TimeStamp
                mobjParties.Add(objParty)
                objParty = Nothing
            Next
        End If
        objParty = Nothing

        ' Supporting document references are replaced on each load and copied without a key
        ' filter.
        mobjSupportingDocRefs.Clear()
        If msCertificateOfOrigin.SupportingDocumentReferences IsNot Nothing Then
            For i = 0 To msCertificateOfOrigin.SupportingDocumentReferences.Length - 1
                objSupportingDocRef = New SupportingDocRef
                objSupportingDocRef.JobNumber = msCertificateOfOrigin.SupportingDocumentReferences(i).JobNumber
                objSupportingDocRef.CRNumber = msCertificateOfOrigin.SupportingDocumentReferences(i).CRNumber
                objSupportingDocRef.UserID = msCertificateOfOrigin.SupportingDocumentReferences(i).UserID
                objSupportingDocRef.SequenceNumber = msCertificateOfOrigin.SupportingDocumentReferences(i).SequenceNumber
                objSupportingDocRef.DocumentID = msCertificateOfOrigin.SupportingDocumentReferences(i).DocumentID
                objSupportingDocRef.FileName = msCertificateOfOrigin.SupportingDocumentReferences(i).FileName
                objSupportingDocRef.CompleteIndicator = msCertificateOfOrigin.SupportingDocumentReferences(i).CompleteIndicator
                objSupportingDocRef.TaskID = msCertificateOfOrigin.SupportingDocumentReferences(i).TaskID
                objSupportingDocRef.TimeStamp = msCertificateOfOrigin.SupportingDocumentReferences(i).TimeStamp
                mobjSupportingDocRefs.Add(objSupportingDocRef)
                objSupportingDocRef = Nothing
            Next
        End If
        objSupportingDocRef = Nothing

        ' Items are replaced on each load. Every source item is added, whatever the state of its
        ' keys.
        mobjItems.Clear()
        If msCertificateOfOrigin.Items IsNot Nothing Then
            ' Each item is built fully before it is added, including descriptions, marks,
            ' controlled-product codes and item certificate. The list therefore never receives a
            ' partly filled item from this loop.
            For i = 0 To msCertificateOfOrigin.Items.Length - 1
                objItem = New Item
                objItem.JobNumber = msCertificateOfOrigin.Items(i).JobNumber
                objItem.CRNumber = msCertificateOfOrigin.Items(i).CRNumber
                objItem.UserID = msCertificateOfOrigin.Items(i).UserID
                objItem.SequenceNumber = msCertificateOfOrigin.Items(i).SequenceNumber
                objItem.HSCode = msCertificateOfOrigin.Items(i).HSCode
                objItem.ShortCode = msCertificateOfOrigin.Items(i).ShortCode
                objItem.ItemQuantity = msCertificateOfOrigin.Items(i).ItemQuantity
                objItem.ItemUOM = msCertificateOfOrigin.Items(i).ItemUOM
                objItem.TotalDutiableQuantity = msCertificateOfOrigin.Items(i).TotalDutiableQuantity
                objItem.TotalDutiableUOM = msCertificateOfOrigin.Items(i).TotalDutiableUOM
                objItem.DutiableQuantity = msCertificateOfOrigin.Items(i).DutiableQuantity
                objItem.DutiableUOM = msCertificateOfOrigin.Items(i).DutiableUOM
                objItem.AlcoholPercentQuantity = msCertificateOfOrigin.Items(i).AlcoholPercentQuantity
                objItem.AlcoholPercentUOM = msCertificateOfOrigin.Items(i).AlcoholPercentUOM
                objItem.CountryOrigin = msCertificateOfOrigin.Items(i).CountryOrigin
                objItem.CIFFOBAmount = msCertificateOfOrigin.Items(i).CIFFOBAmount
                objItem.LastSellingPriceAmount = msCertificateOfOrigin.Items(i).LastSellingPriceAmount
                objItem.UnitPriceAmount = msCertificateOfOrigin.Items(i).UnitPriceAmount
                objItem.UnitPriceCurrencyCode = msCertificateOfOrigin.Items(i).UnitPriceCurrencyCode
                objItem.UnitPriceExchangeRate = msCertificateOfOrigin.Items(i).UnitPriceExchangeRate
                objItem.OptionalItemChargeAmount = msCertificateOfOrigin.Items(i).OptionalItemChargeAmount
                objItem.OptionalItemChargeCurrencyCode = msCertificateOfOrigin.Items(i).OptionalItemChargeCurrencyCode
                objItem.OptionalItemChargeExchangeRate = msCertificateOfOrigin.Items(i).OptionalItemChargeExchangeRate
                objItem.BrandName = msCertificateOfOrigin.Items(i).BrandName
                objItem.ModelDescription = msCertificateOfOrigin.Items(i).ModelDescription
                objItem.DangerousGoodsIndicator = msCertificateOfOrigin.Items(i).DangerousGoodsIndicator
                objItem.OuterPackQuantity = msCertificateOfOrigin.Items(i).OuterPackQuantity
                objItem.OuterPackUOM = msCertificateOfOrigin.Items(i).OuterPackUOM
                objItem.InPackQuantity = msCertificateOfOrigin.Items(i).InPackQuantity
                objItem.InPackUOM = msCertificateOfOrigin.Items(i).InPackUOM
                objItem.InnerPackQuantity = msCertificateOfOrigin.Items(i).InnerPackQuantity
                objItem.InnerPackUOM = msCertificateOfOrigin.Items(i).InnerPackUOM
                objItem.InmostPackQuantity = msCertificateOfOrigin.Items(i).InmostPackQuantity
                objItem.InmostPackUOM = msCertificateOfOrigin.Items(i).InmostPackUOM
                objItem.CurrentLotNumber = msCertificateOfOrigin.Items(i).CurrentLotNumber
                objItem.PreviousLotNumber = msCertificateOfOrigin.Items(i).PreviousLotNumber
                objItem.Marking = msCertificateOfOrigin.Items(i).Marking
                objItem.InMAWBOUCROBLNumber = msCertificateOfOrigin.Items(i).InMAWBOUCROBLNumber
                objItem.OutMAWBOUCROBLNumber = msCertificateOfOrigin.Items(i).OutMAWBOUCROBLNumber
                objItem.InHAWBHUCRHBLNumber = msCertificateOfOrigin.Items(i).InHAWBHUCRHBLNumber
                objItem.OutHAWBHUCRHBLNumber = msCertificateOfOrigin.Items(i).OutHAWBHUCRHBLNumber
                objItem.ItemInvoiceNumber = msCertificateOfOrigin.Items(i).ItemInvoiceNumber
                objItem.EngineCapacityValue = msCertificateOfOrigin.Items(i).EngineCapacityValue
                objItem.EngineCapacityCode = msCertificateOfOrigin.Items(i).EngineCapacityCode
                objItem.VehicleType = msCertificateOfOrigin.Items(i).VehicleType
                objItem.VehicleRegistrationNumber = msCertificateOfOrigin.Items(i).VehicleRegistrationNumber
                objItem.OriginalRegistrationDate = msCertificateOfOrigin.Items(i).OriginalRegistrationDate
                objItem.PreferentialCode = msCertificateOfOrigin.Items(i).PreferentialCode
                objItem.GoodsServicesTaxPercent = msCertificateOfOrigin.Items(i).GoodsServicesTaxPercent
                objItem.GoodsServicesTaxAmount = msCertificateOfOrigin.Items(i).GoodsServicesTaxAmount
                objItem.ExciseDutyRateValue = msCertificateOfOrigin.Items(i).ExciseDutyRateValue
                objItem.ExciseDutyRateUOM = msCertificateOfOrigin.Items(i).ExciseDutyRateUOM
                objItem.ExciseDutyRateAmount = msCertificateOfOrigin.Items(i).ExciseDutyRateAmount
                objItem.CustomsDutyRateValue = msCertificateOfOrigin.Items(i).CustomsDutyRateValue
                objItem.CustomsDutyRateUOM = msCertificateOfOrigin.Items(i).CustomsDutyRateUOM
                objItem.CustomsDutyRateAmount = msCertificateOfOrigin.Items(i).CustomsDutyRateAmount
                objItem.OtherTaxRateValue = msCertificateOfOrigin.Items(i).OtherTaxRateValue
                objItem.OtherTaxRateUOM = msCertificateOfOrigin.Items(i).OtherTaxRateUOM
                objItem.OtherTaxAmount = msCertificateOfOrigin.Items(i).OtherTaxAmount
                objItem.GoodsServicesTaxRefundAmount = msCertificateOfOrigin.Items(i).GoodsServicesTaxRefundAmount
                objItem.ExciseDutyRefundAmount = msCertificateOfOrigin.Items(i).ExciseDutyRefundAmount
                objItem.CustomsDutyRefundAmount = msCertificateOfOrigin.Items(i).CustomsDutyRefundAmount
                objItem.CompleteIndicator = msCertificateOfOrigin.Items(i).CompleteIndicator
                objItem.TaskID = msCertificateOfOrigin.Items(i).TaskID
                objItem.TimeStamp = msCertificateOfOrigin.Items(i).TimeStamp

                ' Ensures the item holds only this source item's descriptions before they are
                ' copied in.
                objItem.ItemDescriptions.Clear()
                If msCertificateOfOrigin.Items(i).ItemDescriptions IsNot Nothing Then
                    For j = 0 To msCertificateOfOrigin.Items(i).ItemDescriptions.Length - 1
                        ' Copying stops at the first description whose Description1 is empty, so
                        ' that entry and every entry after it are dropped even when later ones
                        ' have text. A blank or Nothing first line therefore ends the list.
                        If msCertificateOfOrigin.Items(i).ItemDescriptions.Length = 0 OrElse
                        String.IsNullOrEmpty(msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description1) Then Exit For

                        objItemDescription = New ItemDescription
                        objItemDescription.JobNumber = msCertificateOfOrigin.Items(i).ItemDescriptions(j).JobNumber
                        objItemDescription.CRNumber = msCertificateOfOrigin.Items(i).ItemDescriptions(j).CRNumber
                        objItemDescription.UserID = msCertificateOfOrigin.Items(i).ItemDescriptions(j).UserID
                        objItemDescription.ItemNumber = msCertificateOfOrigin.Items(i).ItemDescriptions(j).ItemNumber
                        objItemDescription.DescriptionType = msCertificateOfOrigin.Items(i).ItemDescriptions(j).DescriptionType
                        objItemDescription.SequenceNumber = msCertificateOfOrigin.Items(i).ItemDescriptions(j).SequenceNumber
                        objItemDescription.Description1 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description1
                        objItemDescription.Description2 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description2
                        objItemDescription.Description3 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description3
                        objItemDescription.Description4 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description4
                        objItemDescription.Description5 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description5
                        objItemDescription.Description6 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description6
                        objItemDescription.Description7 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description7
                        objItemDescription.Description8 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description8
                        objItemDescription.Description9 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description9
                        objItemDescription.Description10 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description10
                        objItemDescription.Description11 = msCertificateOfOrigin.Items(i).ItemDescriptions(j).Description11
                        objItemDescription.CompleteIndicator = msCertificateOfOrigin.Items(i).ItemDescriptions(j).CompleteIndicator
                        objItemDescription.TaskID = msCertificateOfOrigin.Items(i).ItemDescriptions(j).TaskID
                        objItemDescription.TimeStamp = msCertificateOfOrigin.Items(i).ItemDescriptions(j).TimeStamp
                        ' ItemGDSDescriptions is overwritten on each pass, not appended to. After
                        ' the loop it holds only the last copied description's lines one to five,
                        ' joined with no separator, and lines six to eleven never reach it. For
                        ' example, Description1 "COTTON " and Description2 "SHIRTS" with the other
                        ' three empty give "COTTON SHIRTS".
                        objItem.ItemGDSDescriptions =
                               objItemDescription.Description1 & objItemDescription.Description2 & objItemDescription.Description3 &
                               objItemDescription.Description4 & objItemDescription.Description5
                        objItem.ItemDescriptions.Add(objItemDescription)
                        objItemDescription = Nothing
                    Next
                End If

                ' Marks and numbers are copied in full with no key filter and no early stop,
                ' unlike the descriptions above.
                objItem.ItemMarksAndNumbers.Clear()
                If msCertificateOfOrigin.Items(i).ItemMarksAndNumbers IsNot Nothing Then
                    For k = 0 To msCertificateOfOrigin.Items(i).ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbers = New ItemMarksAndNumbers
                        objItemMarksAndNumbers.JobNumber = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).JobNumber
                        objItemMarksAndNumbers.CRNumber = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).CRNumber
                        objItemMarksAndNumbers.UserID = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).UserID
                        objItemMarksAndNumbers.ItemNumber = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).ItemNumber
                        objItemMarksAndNumbers.SequenceNumber = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).SequenceNumber
                        objItemMarksAndNumbers.MarksAndNumbers = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).MarksAndNumbers
                        objItemMarksAndNumbers.CompleteIndicator = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).CompleteIndicator
                        objItemMarksAndNumbers.TaskID = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).TaskID
                        objItemMarksAndNumbers.TimeStamp = msCertificateOfOrigin.Items(i).ItemMarksAndNumbers(k).TimeStamp
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next
                End If
                ' Each controlled-product entry gets its own additional codes before it is added,
                ' so the nesting of the source is kept: item, then product, then additionals.
                objItem.ItemCASCProducts.Clear()
                If msCertificateOfOrigin.Items(i).ItemCASCProducts IsNot Nothing Then
                    For l = 0 To msCertificateOfOrigin.Items(i).ItemCASCProducts.Length - 1
                        objItemCASCProduct = New ItemCASCProduct
                        objItemCASCProduct.JobNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).JobNumber
                        objItemCASCProduct.CRNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).CRNumber
                        objItemCASCProduct.UserID = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).UserID
                        objItemCASCProduct.ItemNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemNumber
                        objItemCASCProduct.SequenceNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).SequenceNumber
                        objItemCASCProduct.CASCProductCode = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).CASCProductCode
                        objItemCASCProduct.CASCProductQuantity = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).CASCProductQuantity
                        objItemCASCProduct.CASCProductUOM = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).CASCProductUOM
                        objItemCASCProduct.CompleteIndicator = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).CompleteIndicator
                        objItemCASCProduct.TaskID = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).TaskID
                        objItemCASCProduct.TimeStamp = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).TimeStamp
                        ' Additionals belong to the product being built, not to the item. A
                        ' product with no additionals in the source ends up with an empty list.
                        objItemCASCProduct.ItemCASCProductAdditionals.Clear()
                        If msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals IsNot Nothing Then
                            ' Additionals are copied without a key filter, in source order.
                            For m = 0 To msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals.Length - 1
                                objItemCASCProductAdditional = New ItemCASCProductAdditional
                                objItemCASCProductAdditional.JobNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).JobNumber
                                objItemCASCProductAdditional.CRNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).CRNumber
                                objItemCASCProductAdditional.UserID = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).UserID
                                objItemCASCProductAdditional.ItemNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).ItemNumber
                                objItemCASCProductAdditional.SequenceNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).SequenceNumber
                                objItemCASCProductAdditional.CASCProductCode = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).CASCProductCode
                                objItemCASCProductAdditional.AdditionalSequenceNumber = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).AdditionalSequenceNumber
                                objItemCASCProductAdditional.CASCCodeOne = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).CASCCodeOne
                                objItemCASCProductAdditional.CASCCodeTwo = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).CASCCodeTwo
                                objItemCASCProductAdditional.CASCCodeThree = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).CASCCodeThree
                                objItemCASCProductAdditional.EndUseDescription1 = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).EndUseDescription1
                                objItemCASCProductAdditional.EndUseDescription2 = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).EndUseDescription2
                                objItemCASCProductAdditional.EndUseDescription3 = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).EndUseDescription3
                                objItemCASCProductAdditional.CompleteIndicator = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).CompleteIndicator
                                objItemCASCProductAdditional.TaskID = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).TaskID
                                objItemCASCProductAdditional.TimeStamp = msCertificateOfOrigin.Items(i).ItemCASCProducts(l).ItemCASCProductAdditionals(m).TimeStamp
                                objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                objItemCASCProductAdditional = Nothing
                            Next
                        End If
                        objItem.ItemCASCProducts.Add(objItemCASCProduct)
                        objItemCASCProduct = Nothing
                    Next
                End If

                ' The values below are written into the item's own ItemCertificate.
                objItemCertificate = New ItemCertificate
                ' When JobNumber, CRNumber or UserID of the item certificate is Nothing,
                ' objItem.ItemCertificate is left untouched and its descriptions are skipped as
                ' well, but the item itself is still added below. Items(i).ItemCertificate is
                ' dereferenced without a Nothing check, so every source item must carry one.
                If msCertificateOfOrigin.Items(i).ItemCertificate.JobNumber IsNot Nothing And msCertificateOfOrigin.Items(i).ItemCertificate.CRNumber IsNot Nothing And msCertificateOfOrigin.Items(i).ItemCertificate.UserID IsNot Nothing Then
                    objItem.ItemCertificate.JobNumber = msCertificateOfOrigin.Items(i).ItemCertificate.JobNumber
                    objItem.ItemCertificate.CRNumber = msCertificateOfOrigin.Items(i).ItemCertificate.CRNumber
                    objItem.ItemCertificate.UserID = msCertificateOfOrigin.Items(i).ItemCertificate.UserID
                    objItem.ItemCertificate.ItemNumber = msCertificateOfOrigin.Items(i).ItemCertificate.ItemNumber
                    objItem.ItemCertificate.ItemCertificateQuantity = msCertificateOfOrigin.Items(i).ItemCertificate.ItemCertificateQuantity
                    objItem.ItemCertificate.ItemCertificateUOM = msCertificateOfOrigin.Items(i).ItemCertificate.ItemCertificateUOM
                    objItem.ItemCertificate.ItemValue = msCertificateOfOrigin.Items(i).ItemCertificate.ItemValue
                    objItem.ItemCertificate.CIFFOBAmount = msCertificateOfOrigin.Items(i).ItemCertificate.CIFFOBAmount
                    objItem.ItemCertificate.ManufacturingCostDate = msCertificateOfOrigin.Items(i).ItemCertificate.ManufacturingCostDate
                    objItem.ItemCertificate.TextileCategoryCode = msCertificateOfOrigin.Items(i).ItemCertificate.TextileCategoryCode
                    objItem.ItemCertificate.TextileQuotaQuantity = msCertificateOfOrigin.Items(i).ItemCertificate.TextileQuotaQuantity
                    objItem.ItemCertificate.TextileQuotaUOM = msCertificateOfOrigin.Items(i).ItemCertificate.TextileQuotaUOM
                    objItem.ItemCertificate.ItemInvoiceNumber = msCertificateOfOrigin.Items(i).ItemCertificate.ItemInvoiceNumber
                    objItem.ItemCertificate.ItemInvoiceDate = msCertificateOfOrigin.Items(i).ItemCertificate.ItemInvoiceDate
                    objItem.ItemCertificate.OriginCriterion1 = msCertificateOfOrigin.Items(i).ItemCertificate.OriginCriterion1
                    objItem.ItemCertificate.OriginCriterion2 = msCertificateOfOrigin.Items(i).ItemCertificate.OriginCriterion2
                    objItem.ItemCertificate.OriginCriterion3 = msCertificateOfOrigin.Items(i).ItemCertificate.OriginCriterion3
                    objItem.ItemCertificate.CertificateHSCode = msCertificateOfOrigin.Items(i).ItemCertificate.CertificateHSCode
                    objItem.ItemCertificate.ContentPercent = msCertificateOfOrigin.Items(i).ItemCertificate.ContentPercent
                    objItem.ItemCertificate.CompleteIndicator = msCertificateOfOrigin.Items(i).ItemCertificate.CompleteIndicator
                    objItem.ItemCertificate.TaskID = msCertificateOfOrigin.Items(i).ItemCertificate.TaskID
                    objItem.ItemCertificate.TimeStamp = msCertificateOfOrigin.Items(i).ItemCertificate.TimeStamp

                    ' Certificate descriptions are filtered row by row on the three keys. A row
                    ' missing any key is skipped and the loop carries on, unlike the item
                    ' descriptions above, which stop at the first blank entry.
                    objItem.ItemCertificate.ItemDescriptions.Clear()
                    If msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions IsNot Nothing Then
                        For n = 0 To msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions.Length - 1
                            If msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).JobNumber IsNot Nothing And msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).CRNumber IsNot Nothing And msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).UserID IsNot Nothing Then
                                objItemCertificateDescription = New ItemCertificateDescription
                                objItemCertificateDescription.JobNumber = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).JobNumber
                                objItemCertificateDescription.CRNumber = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).CRNumber
                                objItemCertificateDescription.UserID = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).UserID
                                objItemCertificateDescription.ItemNumber = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).ItemNumber
                                objItemCertificateDescription.DescriptionType = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).DescriptionType
                                objItemCertificateDescription.SequenceNumber = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).SequenceNumber
                                objItemCertificateDescription.Description1 = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).Description1
                                objItemCertificateDescription.Description2 = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).Description2
                                objItemCertificateDescription.Description3 = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).Description3
                                objItemCertificateDescription.Description4 = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).Description4
                                objItemCertificateDescription.Description5 = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).Description5
                                objItemCertificateDescription.CompleteIndicator = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).CompleteIndicator
                                objItemCertificateDescription.TaskID = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).TaskID
                                objItemCertificateDescription.TimeStamp = msCertificateOfOrigin.Items(i).ItemCertificate.ItemDescriptions(n).TimeStamp
                                objItem.ItemCertificate.ItemDescriptions.Add(objItemCertificateDescription)
                                objItemCertificateDescription = Nothing
                            End If
                        Next
                    End If
                End If

                ' The item is added whether or not its certificate keys were present, so an item
                ' can appear with a default certificate.
                mobjItems.Add(objItem)
                objItem = Nothing
            Next
        End If
        objItem = Nothing

        mobjSummary = New Summary
        ' Totals are copied as stored, not recomputed from the items. NumberOfItems or
        ' TotalCIFFOBAmount can therefore differ from what mobjItems holds if the source
        ' disagrees. The copy happens only when all three keys are present, and
        ' msCertificateOfOrigin.Summary must not be Nothing.
        If msCertificateOfOrigin.Summary.JobNumber IsNot Nothing And msCertificateOfOrigin.Summary.CRNumber IsNot Nothing And msCertificateOfOrigin.Summary.UserID IsNot Nothing Then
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

#End Region

End Class
