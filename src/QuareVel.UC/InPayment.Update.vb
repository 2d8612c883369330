Imports TradEConnectUC

Imports System.Object

Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class InPayment
    Inherits BusinessBase

#Region "Code for Updating Data"

    ''' <summary>
    ''' Builds the whole msInPayment record from the edited business objects, passes it to the data
    ''' layer in one Update call, then raises a change notification and clears the dirty flag. Each
    ''' section is rebuilt in full on every save, and each row carries its own JobNumber, CRNumber
    ''' and UserID key triple.
    ''' </summary>
    Public Overloads Sub Update()
        Dim lindex As Integer

        ' Any exception from copying or storing is passed on to the caller. When that happens, no
        ' change event is raised and mblnDirty is left unchanged.
        Try
            ' The TradeNetMessage part carries the message's key fields, statuses, interchange
            ' numbers and dates. It is copied field by field from mobjTradeNetMessage.
            msInPayment.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msInPayment.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msInPayment.TradeNetMessage.UserID = mobjTradeNetMessage.UserID

            msInPayment.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msInPayment.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msInPayment.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus

            msInPayment.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msInPayment.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber

            msInPayment.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msInPayment.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msInPayment.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msInPayment.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved

            msInPayment.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msInPayment.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp

            msInPayment.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            ' Header fields are copied one to one. The header keeps its own copy of JobNumber,
            ' CRNumber and UserID apart from the TradeNetMessage part.
            msInPayment.Header.JobNumber = mobjHeader.JobNumber
            msInPayment.Header.CRNumber = mobjHeader.CRNumber
            msInPayment.Header.UserID = mobjHeader.UserID

            msInPayment.Header.MessageReference = mobjHeader.MessageReference
            msInPayment.Header.UCRID = mobjHeader.UCRID
            msInPayment.Header.UCRDate = mobjHeader.UCRDate
            msInPayment.Header.UCRSequence = mobjHeader.UCRSequence
            msInPayment.Header.DeclarantID = mobjHeader.DeclarantID
            msInPayment.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msInPayment.Header.MessageType = mobjHeader.MessageType
            msInPayment.Header.DeclarationType = mobjHeader.DeclarationType
            msInPayment.Header.ApplicationType = mobjHeader.ApplicationType
            msInPayment.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msInPayment.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber

            msInPayment.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msInPayment.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msInPayment.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msInPayment.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msInPayment.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            msInPayment.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msInPayment.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msInPayment.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3

            msInPayment.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msInPayment.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msInPayment.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msInPayment.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msInPayment.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msInPayment.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msInPayment.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msInPayment.Header.TaskID = mobjHeader.TaskID
            msInPayment.Header.TimeStamp = mobjHeader.TimeStamp

            Dim lstructHeaderRemark As structHeaderRemarks
            ' Sizing with Count - 1 gives exactly Count slots. For example, a Count of 3 gives
            ' indexes 0 to 2, and a Count of 0 gives a zero-length array. The other sections are
            ' sized the same way.
            ReDim msInPayment.HeaderRemarks(mobjHeaderRemarks.Count - 1)

            lindex = 0
            For Each lobjHeaderRemark As HeaderRemarks In mobjHeaderRemarks
                ' A new instance is created for every element, so no element starts with fields
                ' left over from the previous one.
                lstructHeaderRemark = New structHeaderRemarks

                lstructHeaderRemark.JobNumber = lobjHeaderRemark.JobNumber
                lstructHeaderRemark.CRNumber = lobjHeaderRemark.CRNumber
                lstructHeaderRemark.UserID = lobjHeaderRemark.UserID

                lstructHeaderRemark.SequenceNumber = lobjHeaderRemark.SequenceNumber
                lstructHeaderRemark.Remarks = lobjHeaderRemark.Remarks

                lstructHeaderRemark.CompleteIndicator = lobjHeaderRemark.CompleteIndicator
                lstructHeaderRemark.TaskID = lobjHeaderRemark.TaskID
                lstructHeaderRemark.TimeStamp = lobjHeaderRemark.TimeStamp

                msInPayment.HeaderRemarks(lindex) = lstructHeaderRemark
                lstructHeaderRemark = Nothing

                lindex = lindex + 1
            Next


            Dim lstructHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode
            Dim lobjHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
            Dim lstructHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode
            Dim lobjHeaderCustomsProcessingCode As HeaderCustomsProcessingCode

            Dim lindexParent As Integer
            Dim lindexChild As Integer


            lstructHeaderRemark = Nothing

            lindexChild = 0
            ' The array is sized from the full collection count, including any Nothing entries
            ' that the loop below skips.
            ReDim msInPayment.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)

            lindexParent = 0
            For Each lobjHeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes
                ' Nothing entries are skipped without advancing lindexParent. The procedure codes
                ' that are copied therefore stay packed from index 0, in collection order.
                If lobjHeaderCustomsProcedureCode IsNot Nothing Then
                    lstructHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode

                    lstructHeaderCustomsProcedureCode.JobNumber = lobjHeaderCustomsProcedureCode.JobNumber
                    lstructHeaderCustomsProcedureCode.CRNumber = lobjHeaderCustomsProcedureCode.CRNumber
                    lstructHeaderCustomsProcedureCode.UserID = lobjHeaderCustomsProcedureCode.UserID

                    lstructHeaderCustomsProcedureCode.SequenceNumber = lobjHeaderCustomsProcedureCode.SequenceNumber
                    lstructHeaderCustomsProcedureCode.AdditionalProcedureCode = lobjHeaderCustomsProcedureCode.AdditionalProcedureCode
                    lstructHeaderCustomsProcedureCode.CustomsProcedureCode = lobjHeaderCustomsProcedureCode.CustomsProcedureCode

                    lstructHeaderCustomsProcedureCode.CustomsProcedureShortCode = lobjHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    lstructHeaderCustomsProcedureCode.Description = lobjHeaderCustomsProcedureCode.Description

                    ' The child array is sized from the parent object's
                    ' HeaderCustomsProcessingCodes count. A count of 0 makes ReDim give an empty
                    ' array, not Nothing.
                    ReDim lstructHeaderCustomsProcedureCode.CustomsProcessingCodes(lobjHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)

                    ' lindexChild restarts at 0 for every procedure code, so each parent's
                    ' CustomsProcessingCodes array is filled from index 0.
                    lindexChild = 0
                    For Each lobjHeaderCustomsProcessingCode In lobjHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes
                        If lobjHeaderCustomsProcessingCode IsNot Nothing Then
                            ' In Visual Basic, comparing a string to "" with = is also true when
                            ' the string is Nothing. So a processing code is dropped when any of
                            ' its three key fields is Nothing or empty. And is used rather than
                            ' AndAlso, so all three comparisons run.
                            If Not lobjHeaderCustomsProcessingCode.JobNumber = "" And Not lobjHeaderCustomsProcessingCode.CRNumber = "" And Not lobjHeaderCustomsProcessingCode.UserID = "" Then
                                lstructHeaderCustomsProcessingCode = New structHeaderCustomsProcessingCode
                                lstructHeaderCustomsProcessingCode.JobNumber = lobjHeaderCustomsProcessingCode.JobNumber
                                lstructHeaderCustomsProcessingCode.CRNumber = lobjHeaderCustomsProcessingCode.CRNumber
                                lstructHeaderCustomsProcessingCode.UserID = lobjHeaderCustomsProcessingCode.UserID

                                ' SequenceNumber and CustomsProcedureCode come from the parent
                                ' procedure-code struct, not from the processing-code object. This
                                ' ties each processing code to its parent row, so these lines must
                                ' stay after the parent's fields are set above.
                                lstructHeaderCustomsProcessingCode.SequenceNumber = lstructHeaderCustomsProcedureCode.SequenceNumber
                                lstructHeaderCustomsProcessingCode.CustomsProcedureCode = lstructHeaderCustomsProcedureCode.CustomsProcedureCode
                                lstructHeaderCustomsProcessingCode.AdditionalSequenceNumber = lobjHeaderCustomsProcessingCode.AdditionalSequenceNumber
                                lstructHeaderCustomsProcessingCode.ProcessingCodeOne = lobjHeaderCustomsProcessingCode.ProcessingCodeOne
                                lstructHeaderCustomsProcessingCode.ProcessingCodeTwo = lobjHeaderCustomsProcessingCode.ProcessingCodeTwo
                                lstructHeaderCustomsProcessingCode.ProcessingCodeThree = lobjHeaderCustomsProcessingCode.ProcessingCodeThree
                                lstructHeaderCustomsProcessingCode.CompleteIndicator = lobjHeaderCustomsProcessingCode.CompleteIndicator
                                lstructHeaderCustomsProcessingCode.TaskID = lobjHeaderCustomsProcessingCode.TaskID
                                lstructHeaderCustomsProcessingCode.TimeStamp = lobjHeaderCustomsProcessingCode.TimeStamp

                                lstructHeaderCustomsProcedureCode.CustomsProcessingCodes(lindexChild) = lstructHeaderCustomsProcessingCode
                                lstructHeaderCustomsProcessingCode = Nothing

                                lindexChild = lindexChild + 1
                            End If
                        End If
                    Next

                    ' These three fields are filled after the child loop, but they are read only
                    ' from the procedure-code object. Moving them does not change the result.
                    lstructHeaderCustomsProcedureCode.CompleteIndicator = lobjHeaderCustomsProcedureCode.CompleteIndicator
                    lstructHeaderCustomsProcedureCode.TaskID = lobjHeaderCustomsProcedureCode.TaskID
                    lstructHeaderCustomsProcedureCode.TimeStamp = lobjHeaderCustomsProcedureCode.TimeStamp

                    msInPayment.HeaderCustomsProcedureCode(lindexParent) = lstructHeaderCustomsProcedureCode
                    lstructHeaderCustomsProcedureCode = Nothing

                    lindexParent = lindexParent + 1
                End If
            Next

            lstructHeaderCustomsProcedureCode = Nothing


            ' Cargo is a single record, not an array, so it is assigned directly without a ReDim.
            msInPayment.Cargo.JobNumber = mobjCargo.JobNumber
            msInPayment.Cargo.CRNumber = mobjCargo.CRNumber
            msInPayment.Cargo.UserID = mobjCargo.UserID

            msInPayment.Cargo.CargoPackingType = mobjCargo.CargoPackingType
            msInPayment.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            msInPayment.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msInPayment.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msInPayment.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory
            msInPayment.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            msInPayment.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msInPayment.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msInPayment.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory
            msInPayment.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            msInPayment.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msInPayment.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory
            msInPayment.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            msInPayment.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msInPayment.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msInPayment.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msInPayment.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msInPayment.Cargo.TaskID = mobjCargo.TaskID
            msInPayment.Cargo.TimeStamp = mobjCargo.TimeStamp

            Dim lstructCargoTransportEquipment As structCargoTransportEquipment
            ' Transport equipment rows are copied without a filter. Each collection element fills
            ' the next slot from index 0.
            ReDim msInPayment.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)
            lindex = 0
            For Each lobjCargoTransportEquipment As CargoTransportEquipment In mobjCargoTransportEquipments
                lstructCargoTransportEquipment = New structCargoTransportEquipment

                lstructCargoTransportEquipment.JobNumber = lobjCargoTransportEquipment.JobNumber
                lstructCargoTransportEquipment.CRNumber = lobjCargoTransportEquipment.CRNumber
                lstructCargoTransportEquipment.UserID = lobjCargoTransportEquipment.UserID

                lstructCargoTransportEquipment.SequenceNumber = lobjCargoTransportEquipment.SequenceNumber
                lstructCargoTransportEquipment.EquipmentID = lobjCargoTransportEquipment.EquipmentID
                lstructCargoTransportEquipment.TypeCode = lobjCargoTransportEquipment.TypeCode
                lstructCargoTransportEquipment.SizeCode = lobjCargoTransportEquipment.SizeCode
                lstructCargoTransportEquipment.SizeTypeCode = lobjCargoTransportEquipment.SizeTypeCode
                lstructCargoTransportEquipment.EquipmentWeightMeasureNumeric = lobjCargoTransportEquipment.EquipmentWeightMeasureNumeric
                lstructCargoTransportEquipment.TransportEquipmentSealID = lobjCargoTransportEquipment.TransportEquipmentSealID

                lstructCargoTransportEquipment.CompleteIndicator = lobjCargoTransportEquipment.CompleteIndicator
                lstructCargoTransportEquipment.TaskID = lobjCargoTransportEquipment.TaskID
                lstructCargoTransportEquipment.TimeStamp = lobjCargoTransportEquipment.TimeStamp

                msInPayment.CargoTransportEquipments(lindex) = lstructCargoTransportEquipment
                lstructCargoTransportEquipment = Nothing

                lindex = lindex + 1
            Next

            lstructCargoTransportEquipment = Nothing


            Dim lstructTransport As structTransport
            ' Every transport entry is copied, one slot per element in collection order.
            ReDim msInPayment.Transports(mobjTransports.Count - 1)
            lindex = 0
            For Each lobjTransport As Transport In mobjTransports
                lstructTransport = New structTransport

                lstructTransport.JobNumber = lobjTransport.JobNumber
                lstructTransport.CRNumber = lobjTransport.CRNumber
                lstructTransport.UserID = lobjTransport.UserID

                lstructTransport.SequenceNumber = lobjTransport.SequenceNumber
                lstructTransport.Direction = lobjTransport.Direction
                lstructTransport.TransportModeCode = lobjTransport.TransportModeCode
                lstructTransport.TransportID = lobjTransport.TransportID
                lstructTransport.VesselName = lobjTransport.VesselName
                lstructTransport.MAWBOUCROBLNumber = lobjTransport.MAWBOUCROBLNumber
                lstructTransport.VesselLocationShortCode = lobjTransport.VesselLocationShortCode
                lstructTransport.VesselLocationCode = lobjTransport.VesselLocationCode
                lstructTransport.VesselLocationName = lobjTransport.VesselLocationName
                lstructTransport.ArrivalDate = lobjTransport.ArrivalDate
                lstructTransport.LoadingPort = lobjTransport.LoadingPort
                lstructTransport.VesselType = lobjTransport.VesselType
                lstructTransport.NetRegisterTonnage = lobjTransport.NetRegisterTonnage
                lstructTransport.VesselNationality = lobjTransport.VesselNationality
                lstructTransport.TowingVesselID = lobjTransport.TowingVesselID
                lstructTransport.TowingVesselName = lobjTransport.TowingVesselName
                lstructTransport.LoadingNextPort = lobjTransport.LoadingNextPort
                lstructTransport.LoadingFinalPort = lobjTransport.LoadingFinalPort
                lstructTransport.DepartureDate = lobjTransport.DepartureDate
                lstructTransport.DischargePort = lobjTransport.DischargePort
                lstructTransport.FinalDestinationCountry = lobjTransport.FinalDestinationCountry

                lstructTransport.CompleteIndicator = lobjTransport.CompleteIndicator
                lstructTransport.TaskID = lobjTransport.TaskID
                lstructTransport.TimeStamp = lobjTransport.TimeStamp

                msInPayment.Transports(lindex) = lstructTransport
                lstructTransport = Nothing

                lindex = lindex + 1
            Next

            lstructTransport = Nothing


            Dim lstructParty As structParty
            ' Parties are copied without a key check, one slot per element in the collection.
            ReDim msInPayment.Parties(mobjParties.Count - 1)
            lindex = 0
            For Each lobjParty As Party In mobjParties
                lstructParty = New structParty

                lstructParty.JobNumber = lobjParty.JobNumber
                lstructParty.CRNumber = lobjParty.CRNumber
                lstructParty.UserID = lobjParty.UserID
                lstructParty.Type = lobjParty.Type
                lstructParty.ShortCode = lobjParty.ShortCode
                lstructParty.ICNumber = lobjParty.ICNumber
                lstructParty.Name1 = lobjParty.Name1
                lstructParty.Name2 = lobjParty.Name2
                lstructParty.Name3 = lobjParty.Name3
                lstructParty.TelephoneNumber = lobjParty.TelephoneNumber
                lstructParty.PartyCRNumber = lobjParty.PartyCRNumber
                lstructParty.PartyName1 = lobjParty.PartyName1
                lstructParty.PartyName2 = lobjParty.PartyName2
                lstructParty.PartyName3 = lobjParty.PartyName3
                lstructParty.PartyAddress1 = lobjParty.PartyAddress1
                lstructParty.PartyAddress2 = lobjParty.PartyAddress2
                lstructParty.PartyAddress3 = lobjParty.PartyAddress3
                lstructParty.CityName = lobjParty.CityName
                lstructParty.CountrySubentityCode = lobjParty.CountrySubentityCode
                lstructParty.CountrySubentity = lobjParty.CountrySubentity
                lstructParty.PostalZone = lobjParty.PostalZone
                lstructParty.CountryCode = lobjParty.CountryCode
                lstructParty.CompleteIndicator = lobjParty.CompleteIndicator
                lstructParty.TaskID = lobjParty.TaskID
                lstructParty.TimeStamp = lobjParty.TimeStamp

                msInPayment.Parties(lindex) = lstructParty
                lstructParty = Nothing

                lindex = lindex + 1
            Next

            lstructParty = Nothing


            Dim lstructLicence As structLicence
            ReDim msInPayment.Licences(mobjLicences.Count - 1)
            lindex = 0
            For Each lobjLicence As Licence In mobjLicences
                ' A licence is kept only when JobNumber, CRNumber, UserID and IDNumber are all
                ' non-Nothing and not blank after trimming. lindex advances only for kept
                ' licences.
                If lobjLicence.JobNumber IsNot Nothing And lobjLicence.CRNumber IsNot Nothing And lobjLicence.UserID IsNot Nothing And lobjLicence.IDNumber IsNot Nothing Then
                    If Not Len(Trim(lobjLicence.JobNumber)) = 0 And Not Len(Trim(lobjLicence.CRNumber)) = 0 And Not Len(Trim(lobjLicence.UserID)) = 0 And Not Len(Trim(lobjLicence.IDNumber)) = 0 Then
                        lstructLicence = New structLicence

                        lstructLicence.JobNumber = lobjLicence.JobNumber
                        lstructLicence.CRNumber = lobjLicence.CRNumber
                        lstructLicence.UserID = lobjLicence.UserID

                        lstructLicence.SequenceNumber = lobjLicence.SequenceNumber
                        lstructLicence.IDNumber = lobjLicence.IDNumber

                        lstructLicence.CompleteIndicator = lobjLicence.CompleteIndicator
                        lstructLicence.TaskID = lobjLicence.TaskID
                        lstructLicence.TimeStamp = lobjLicence.TimeStamp

                        msInPayment.Licences(lindex) = lstructLicence
                        lstructLicence = Nothing

                        lindex = lindex + 1
                    End If
                End If
            Next

            lstructLicence = Nothing


            Dim lstructSupportingDocumentReference As structSupportingDocumentReference

            ReDim msInPayment.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            lindex = 0

            For Each lobjSupportingDocRef As SupportingDocRef In mobjSupportingDocRefs
                ' The same two-stage filter applies here, with DocumentID in the place that
                ' IDNumber has for licences. An entry with a blank key field is left out of
                ' SupportingDocumentReferences.
                If lobjSupportingDocRef.JobNumber IsNot Nothing And lobjSupportingDocRef.CRNumber IsNot Nothing And lobjSupportingDocRef.UserID IsNot Nothing And lobjSupportingDocRef.DocumentID IsNot Nothing Then
                    If Not Len(Trim(lobjSupportingDocRef.JobNumber)) = 0 And Not Len(Trim(lobjSupportingDocRef.CRNumber)) = 0 And Not Len(Trim(lobjSupportingDocRef.UserID)) = 0 And Not Len(Trim(lobjSupportingDocRef.DocumentID)) = 0 Then
                        lstructSupportingDocumentReference = New structSupportingDocumentReference

                        lstructSupportingDocumentReference.JobNumber = lobjSupportingDocRef.JobNumber
                        lstructSupportingDocumentReference.CRNumber = lobjSupportingDocRef.CRNumber
                        lstructSupportingDocumentReference.UserID = lobjSupportingDocRef.UserID

                        lstructSupportingDocumentReference.SequenceNumber = lobjSupportingDocRef.SequenceNumber
                        lstructSupportingDocumentReference.DocumentID = lobjSupportingDocRef.DocumentID
                        lstructSupportingDocumentReference.FileName = lobjSupportingDocRef.FileName

                        lstructSupportingDocumentReference.CompleteIndicator = lobjSupportingDocRef.CompleteIndicator
                        lstructSupportingDocumentReference.TaskID = lobjSupportingDocRef.TaskID
                        lstructSupportingDocumentReference.TimeStamp = lobjSupportingDocRef.TimeStamp

                        msInPayment.SupportingDocumentReferences(lindex) = lstructSupportingDocumentReference
                        lstructSupportingDocumentReference = Nothing

                        lindex = lindex + 1
                    End If
                End If
            Next

            lstructSupportingDocumentReference = Nothing


            Dim lstructInvoice As structInvoice
            ' Every invoice is copied with all its charge amounts, currency codes, exchange rates
            ' and percentages. No totals are recalculated here.
            ReDim msInPayment.Invoices(mobjInvoices.Count - 1)
            lindex = 0
            For Each lobjInvoice As Invoice In mobjInvoices
                lstructInvoice = New structInvoice

                lstructInvoice.JobNumber = lobjInvoice.JobNumber
                lstructInvoice.CRNumber = lobjInvoice.CRNumber
                lstructInvoice.UserID = lobjInvoice.UserID

                lstructInvoice.SequenceNumber = lobjInvoice.SequenceNumber
                lstructInvoice.InvoiceNumber = lobjInvoice.InvoiceNumber
                lstructInvoice.InvoiceDate = lobjInvoice.InvoiceDate
                lstructInvoice.InvoiceDateText = lobjInvoice.InvoiceDateText
                lstructInvoice.AdValoremRateIndicator = lobjInvoice.AdValoremRateIndicator
                lstructInvoice.SupplierImporterRelationshipOtherThanOrdinary = lobjInvoice.SupplierImporterRelationshipOtherThanOrdinary
                lstructInvoice.SupplierManufacturerShortCode = lobjInvoice.SupplierManufacturerShortCode
                lstructInvoice.SupplierManufacturerCode = lobjInvoice.SupplierManufacturerCode
                lstructInvoice.SupplierManufacturerName1 = lobjInvoice.SupplierManufacturerName1
                lstructInvoice.SupplierManufacturerName2 = lobjInvoice.SupplierManufacturerName2
                lstructInvoice.SupplierManufacturerName3 = lobjInvoice.SupplierManufacturerName3
                lstructInvoice.UnitPriceTermType = lobjInvoice.UnitPriceTermType
                lstructInvoice.TotalInvoiceAmount = lobjInvoice.TotalInvoiceAmount
                lstructInvoice.TotalInvoiceCurrencyCode = lobjInvoice.TotalInvoiceCurrencyCode
                lstructInvoice.TotalInvoiceExchangeRate = lobjInvoice.TotalInvoiceExchangeRate
                lstructInvoice.OptionalItemChargeAmount = lobjInvoice.OptionalItemChargeAmount
                lstructInvoice.OptionalItemChargeCurrencyCode = lobjInvoice.OptionalItemChargeCurrencyCode
                lstructInvoice.OptionalItemChargeExchangeRate = lobjInvoice.OptionalItemChargeExchangeRate
                lstructInvoice.FreightChargeAmount = lobjInvoice.FreightChargeAmount
                lstructInvoice.FreightChargeCurrencyCode = lobjInvoice.FreightChargeCurrencyCode
                lstructInvoice.FreightChargeExchangeRate = lobjInvoice.FreightChargeExchangeRate
                lstructInvoice.FreightChargePercent = lobjInvoice.FreightChargePercent
                lstructInvoice.InsuranceChargeAmount = lobjInvoice.InsuranceChargeAmount
                lstructInvoice.InsuranceChargeCurrencyCode = lobjInvoice.InsuranceChargeCurrencyCode
                lstructInvoice.InsuranceChargeExchangeRate = lobjInvoice.InsuranceChargeExchangeRate
                lstructInvoice.InsuranceChargePercent = lobjInvoice.InsuranceChargePercent
                lstructInvoice.OtherTaxableChargeAmount = lobjInvoice.OtherTaxableChargeAmount
                lstructInvoice.OtherTaxableChargeCurrencyCode = lobjInvoice.OtherTaxableChargeCurrencyCode
                lstructInvoice.OtherTaxableChargeExchangeRate = lobjInvoice.OtherTaxableChargeExchangeRate
                lstructInvoice.OtherTaxableChargePercent = lobjInvoice.OtherTaxableChargePercent
                lstructInvoice.OtherTaxableCommissionChargeAmount = lobjInvoice.OtherTaxableCommissionChargeAmount
                lstructInvoice.OtherTaxableCommissionChargeCurrencyCode = lobjInvoice.OtherTaxableCommissionChargeCurrencyCode
                lstructInvoice.OtherTaxableCommissionChargeExchangeRate = lobjInvoice.OtherTaxableCommissionChargeExchangeRate
                lstructInvoice.OtherTaxableCommissionChargePercent = lobjInvoice.OtherTaxableCommissionChargePercent

                lstructInvoice.OtherTaxableDiscountChargeAmount = lobjInvoice.OtherTaxableDiscountChargeAmount
                lstructInvoice.OtherTaxableDiscountChargeCurrencyCode = lobjInvoice.OtherTaxableDiscountChargeCurrencyCode
                lstructInvoice.OtherTaxableDiscountChargeExchangeRate = lobjInvoice.OtherTaxableDiscountChargeExchangeRate
                lstructInvoice.OtherTaxableDiscountChargePercent = lobjInvoice.OtherTaxableDiscountChargePercent
                lstructInvoice.OtherTaxableOthersChargeAmount = lobjInvoice.OtherTaxableOthersChargeAmount
                lstructInvoice.OtherTaxableOthersChargeCurrencyCode = lobjInvoice.OtherTaxableOthersChargeCurrencyCode
                lstructInvoice.OtherTaxableOthersChargeExchangeRate = lobjInvoice.OtherTaxableOthersChargeExchangeRate
                lstructInvoice.OtherTaxableOthersChargePercent = lobjInvoice.OtherTaxableOthersChargePercent

                lstructInvoice.FOBAmount = lobjInvoice.FOBAmount
                lstructInvoice.CAndFAmount = lobjInvoice.CAndFAmount
                lstructInvoice.CIFAmount = lobjInvoice.CIFAmount
                lstructInvoice.CustomValue = lobjInvoice.CustomValue
                lstructInvoice.UseInvoiceIndicator = lobjInvoice.UseInvoiceIndicator
                lstructInvoice.VehicleIndicator = lobjInvoice.VehicleIndicator

                lstructInvoice.CompleteIndicator = lobjInvoice.CompleteIndicator
                lstructInvoice.TaskID = lobjInvoice.TaskID
                lstructInvoice.TimeStamp = lobjInvoice.TimeStamp

                msInPayment.Invoices(lindex) = lstructInvoice
                lstructInvoice = Nothing

                lindex = lindex + 1
            Next

            lstructInvoice = Nothing


            Dim lstructItem As structItem
            Dim lobjItem As Item

            Dim lstructItemDescription As structItemDescription
            Dim lobjItemDescription As ItemDescription
            Dim lstructItemMarksAndNumbers As structItemMarksAndNumbers
            Dim lobjItemMarksAndNumbers As ItemMarksAndNumbers
            Dim lstructItemCASCProduct As structItemCASCProduct
            Dim lobjItemCASCProduct As ItemCASCProduct
            Dim lstructItemCASCProductAdditional As structItemCASCProductAdditional
            Dim lobjItemCASCProductAdditional As ItemCASCProductAdditional

            ' The items array is sized from TotalItemCount rather than Count, unlike every other
            ' section. For example, a TotalItemCount of 5 gives Items(0) to Items(4).
            ReDim msInPayment.Items(mobjItems.TotalItemCount - 1)
            lindex = 0
            lindexParent = 0
            lindexChild = 0

            For Each lobjItem In mobjItems
                If lobjItem IsNot Nothing Then
                    ' An item is copied only when JobNumber, CRNumber, UserID and HSCode are all
                    ' set. This first test rules out Nothing, and the next one rules out values
                    ' that are blank after trimming.
                    If lobjItem.JobNumber IsNot Nothing And lobjItem.CRNumber IsNot Nothing And lobjItem.UserID IsNot Nothing And lobjItem.HSCode IsNot Nothing Then
                        ' lindexParent advances only for items that pass both tests. Copied items
                        ' therefore sit at consecutive positions from 0, in the collection's
                        ' order.
                        If Not Len(Trim(lobjItem.JobNumber)) = 0 And Not Len(Trim(lobjItem.CRNumber)) = 0 And Not Len(Trim(lobjItem.UserID)) = 0 And Not Len(Trim(lobjItem.HSCode)) = 0 Then
                            lstructItem = New structItem

                            lstructItem.JobNumber = lobjItem.JobNumber
                            lstructItem.CRNumber = lobjItem.CRNumber
                            lstructItem.UserID = lobjItem.UserID

                            lstructItem.SequenceNumber = lobjItem.SequenceNumber
                            lstructItem.HSCode = lobjItem.HSCode
                            lstructItem.ShortCode = lobjItem.ShortCode
                            lstructItem.HSType = lobjItem.HSType
                            lstructItem.DutyRateType = lobjItem.DutyRateType
                            lstructItem.ControlledIndicator = lobjItem.ControlledIndicator
                            lstructItem.DutiableIndicator = lobjItem.DutiableIndicator
                            lstructItem.ItemQuantity = lobjItem.ItemQuantity
                            lstructItem.ItemUOM = lobjItem.ItemUOM
                            lstructItem.TotalDutiableQuantity = lobjItem.TotalDutiableQuantity
                            lstructItem.TotalDutiableUOM = lobjItem.TotalDutiableUOM
                            lstructItem.DutiableQuantity = lobjItem.DutiableQuantity
                            lstructItem.DutiableUOM = lobjItem.DutiableUOM
                            lstructItem.AlcoholPercentQuantity = lobjItem.AlcoholPercentQuantity
                            lstructItem.AlcoholPercentUOM = lobjItem.AlcoholPercentUOM
                            lstructItem.CountryOrigin = lobjItem.CountryOrigin
                            lstructItem.CIFFOBAmount = lobjItem.CIFFOBAmount
                            lstructItem.LastSellingPriceAmount = lobjItem.LastSellingPriceAmount
                            lstructItem.UnitPriceAmount = lobjItem.UnitPriceAmount
                            lstructItem.UnitPriceCurrencyCode = lobjItem.UnitPriceCurrencyCode
                            lstructItem.UnitPriceExchangeRate = lobjItem.UnitPriceExchangeRate
                            lstructItem.OptionalItemChargeAmount = lobjItem.OptionalItemChargeAmount
                            lstructItem.OptionalItemChargeCurrencyCode = lobjItem.OptionalItemChargeCurrencyCode
                            lstructItem.OptionalItemChargeExchangeRate = lobjItem.OptionalItemChargeExchangeRate
                            lstructItem.BrandName = lobjItem.BrandName
                            lstructItem.ModelDescription = lobjItem.ModelDescription
                            lstructItem.DangerousGoodsIndicator = lobjItem.DangerousGoodsIndicator
                            lstructItem.OuterPackQuantity = lobjItem.OuterPackQuantity
                            lstructItem.OuterPackUOM = lobjItem.OuterPackUOM
                            lstructItem.InPackQuantity = lobjItem.InPackQuantity
                            lstructItem.InPackUOM = lobjItem.InPackUOM
                            lstructItem.InnerPackQuantity = lobjItem.InnerPackQuantity
                            lstructItem.InnerPackUOM = lobjItem.InnerPackUOM
                            lstructItem.InmostPackQuantity = lobjItem.InmostPackQuantity
                            lstructItem.InmostPackUOM = lobjItem.InmostPackUOM
                            lstructItem.CurrentLotNumber = lobjItem.CurrentLotNumber
                            lstructItem.PreviousLotNumber = lobjItem.PreviousLotNumber
                            lstructItem.Marking = lobjItem.Marking
                            lstructItem.InMAWBOUCROBLNumber = lobjItem.InMAWBOUCROBLNumber
                            lstructItem.OutMAWBOUCROBLNumber = lobjItem.OutMAWBOUCROBLNumber
                            lstructItem.InHAWBHUCRHBLNumber = lobjItem.InHAWBHUCRHBLNumber
                            lstructItem.OutHAWBHUCRHBLNumber = lobjItem.OutHAWBHUCRHBLNumber
                            lstructItem.ItemInvoiceNumber = lobjItem.ItemInvoiceNumber
                            lstructItem.EngineCapacityValue = lobjItem.EngineCapacityValue
                            lstructItem.EngineCapacityCode = lobjItem.EngineCapacityCode
                            lstructItem.VehicleType = lobjItem.VehicleType
                            lstructItem.VehicleRegistrationNumber = lobjItem.VehicleRegistrationNumber
                            lstructItem.OriginalRegistrationDate = lobjItem.OriginalRegistrationDate
                            lstructItem.PreferentialCode = lobjItem.PreferentialCode
                            lstructItem.GoodsServicesTaxPercent = lobjItem.GoodsServicesTaxPercent
                            lstructItem.GoodsServicesTaxAmount = lobjItem.GoodsServicesTaxAmount
                            lstructItem.ExciseDutyRateValue = lobjItem.ExciseDutyRateValue
                            lstructItem.ExciseDutyRateUOM = lobjItem.ExciseDutyRateUOM
                            lstructItem.ExciseDutyRateAmount = lobjItem.ExciseDutyRateAmount
                            lstructItem.CustomsDutyRateValue = lobjItem.CustomsDutyRateValue
                            lstructItem.CustomsDutyRateUOM = lobjItem.CustomsDutyRateUOM
                            lstructItem.CustomsDutyRateAmount = lobjItem.CustomsDutyRateAmount
                            lstructItem.OtherTaxRateValue = lobjItem.OtherTaxRateValue
                            lstructItem.OtherTaxRateUOM = lobjItem.OtherTaxRateUOM
                            lstructItem.OtherTaxAmount = lobjItem.OtherTaxAmount
                            lstructItem.GoodsServicesTaxRefundAmount = lobjItem.GoodsServicesTaxRefundAmount
                            lstructItem.ExciseDutyRefundAmount = lobjItem.ExciseDutyRefundAmount
                            lstructItem.CustomsDutyRefundAmount = lobjItem.CustomsDutyRefundAmount
                            lstructItem.OtherTaxRefundAmount = lobjItem.OtherTaxRefundAmount

                            lindexChild = 0
                            ' lindexChild restarts at 0 for each item's descriptions, since it was
                            ' last used by the previous item's CASC products.
                            ReDim lstructItem.ItemDescriptions(lobjItem.ItemDescriptions.Count - 1)
                            For Each lobjItemDescription In lobjItem.ItemDescriptions
                                ' Unlike the licence and item filters, this check has no Trim, so
                                ' a field holding only spaces still passes. Len of Nothing is 0 in
                                ' Visual Basic, so a Nothing field drops the description just as
                                ' an empty string does.
                                If Not Len(lobjItemDescription.JobNumber) = 0 And Not Len(lobjItemDescription.CRNumber) = 0 And Not Len(lobjItemDescription.UserID) = 0 And Not Len(lobjItemDescription.DescriptionType) = 0 And Not Len(lobjItemDescription.Description1) = 0 Then
                                    lstructItemDescription = New structItemDescription

                                    lstructItemDescription.JobNumber = lobjItemDescription.JobNumber
                                    lstructItemDescription.CRNumber = lobjItemDescription.CRNumber
                                    lstructItemDescription.UserID = lobjItemDescription.UserID
                                    ' ItemNumber is the parent item's SequenceNumber, not a value
                                    ' held on the description. This links each child row back to
                                    ' its item; the marks, CASC product and CASC additional rows
                                    ' below follow the same rule.
                                    lstructItemDescription.ItemNumber = lobjItem.SequenceNumber

                                    lstructItemDescription.DescriptionType = lobjItemDescription.DescriptionType
                                    lstructItemDescription.SequenceNumber = lobjItemDescription.SequenceNumber
                                    lstructItemDescription.Description1 = lobjItemDescription.Description1
                                    lstructItemDescription.Description2 = lobjItemDescription.Description2
                                    lstructItemDescription.Description3 = lobjItemDescription.Description3
                                    lstructItemDescription.Description4 = lobjItemDescription.Description4
                                    lstructItemDescription.Description5 = lobjItemDescription.Description5
                                    lstructItemDescription.Description6 = lobjItemDescription.Description6
                                    lstructItemDescription.Description7 = lobjItemDescription.Description7
                                    lstructItemDescription.Description8 = lobjItemDescription.Description8
                                    lstructItemDescription.Description9 = lobjItemDescription.Description9
                                    lstructItemDescription.Description10 = lobjItemDescription.Description10
                                    lstructItemDescription.Description11 = lobjItemDescription.Description11

                                    lstructItemDescription.CompleteIndicator = lobjItemDescription.CompleteIndicator
                                    lstructItemDescription.TaskID = lobjItemDescription.TaskID
                                    lstructItemDescription.TimeStamp = lobjItemDescription.TimeStamp

                                    lstructItem.ItemDescriptions(lindexChild) = lstructItemDescription
                                    lstructItemDescription = Nothing

                                    lindexChild = lindexChild + 1
                                End If
                            Next
                            lindexChild = 0
                            ' Marks-and-numbers entries are not filtered. Every entry in the
                            ' collection is copied, one slot each.
                            ReDim lstructItem.ItemMarksAndNumbers(lobjItem.ItemMarksAndNumbers.Count - 1)
                            For Each lobjItemMarksAndNumbers In lobjItem.ItemMarksAndNumbers
                                lstructItemMarksAndNumbers = New structItemMarksAndNumbers

                                lstructItemMarksAndNumbers.JobNumber = lobjItemMarksAndNumbers.JobNumber
                                lstructItemMarksAndNumbers.CRNumber = lobjItemMarksAndNumbers.CRNumber
                                lstructItemMarksAndNumbers.UserID = lobjItemMarksAndNumbers.UserID
                                lstructItemMarksAndNumbers.ItemNumber = lobjItem.SequenceNumber

                                lstructItemMarksAndNumbers.SequenceNumber = lobjItemMarksAndNumbers.SequenceNumber
                                lstructItemMarksAndNumbers.MarksAndNumbers = lobjItemMarksAndNumbers.MarksAndNumbers
                                lstructItemMarksAndNumbers.CompleteIndicator = lobjItemMarksAndNumbers.CompleteIndicator
                                lstructItemMarksAndNumbers.TaskID = lobjItemMarksAndNumbers.TaskID
                                lstructItemMarksAndNumbers.TimeStamp = lobjItemMarksAndNumbers.TimeStamp

                                lstructItem.ItemMarksAndNumbers(lindexChild) = lstructItemMarksAndNumbers
                                lstructItemMarksAndNumbers = Nothing

                                lindexChild = lindexChild + 1
                            Next

                            lindexChild = 0
                            ' CASC products are copied without a filter. lindexChild restarts at 0
                            ' so that this array is indexed apart from the marks array above.
                            ReDim lstructItem.ItemCASCProducts(lobjItem.ItemCASCProducts.Count - 1)
                            For Each lobjItemCASCProduct In lobjItem.ItemCASCProducts
                                lstructItemCASCProduct = New structItemCASCProduct

                                lstructItemCASCProduct.JobNumber = lobjItemCASCProduct.JobNumber
                                lstructItemCASCProduct.CRNumber = lobjItemCASCProduct.CRNumber
                                lstructItemCASCProduct.UserID = lobjItemCASCProduct.UserID
                                lstructItemCASCProduct.ItemNumber = lobjItem.SequenceNumber

                                lstructItemCASCProduct.SequenceNumber = lobjItemCASCProduct.SequenceNumber
                                lstructItemCASCProduct.CASCProductCode = lobjItemCASCProduct.CASCProductCode
                                lstructItemCASCProduct.CASCProductQuantity = lobjItemCASCProduct.CASCProductQuantity
                                lstructItemCASCProduct.CASCProductUOM = lobjItemCASCProduct.CASCProductUOM

                                ' lindex is reused here as the index into the additionals of the
                                ' current CASC product. It is reset for each product, and no
                                ' earlier loop reads it after this point, so reusing it does not
                                ' disturb the top-level sections.
                                lindex = 0
                                ReDim lstructItemCASCProduct.ItemCASCProductAdditionals(lobjItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                                For Each lobjItemCASCProductAdditional In lobjItemCASCProduct.ItemCASCProductAdditionals
                                    lstructItemCASCProductAdditional = New structItemCASCProductAdditional

                                    lstructItemCASCProductAdditional.JobNumber = lobjItemCASCProductAdditional.JobNumber
                                    lstructItemCASCProductAdditional.CRNumber = lobjItemCASCProductAdditional.CRNumber
                                    lstructItemCASCProductAdditional.UserID = lobjItemCASCProductAdditional.UserID
                                    lstructItemCASCProductAdditional.ItemNumber = lobjItem.SequenceNumber

                                    ' SequenceNumber is taken from the owning CASC product, while
                                    ' CASCProductCode comes from the additional entry itself. An
                                    ' additional is therefore keyed by item number plus its parent
                                    ' product's sequence.
                                    lstructItemCASCProductAdditional.SequenceNumber = lobjItemCASCProduct.SequenceNumber
                                    lstructItemCASCProductAdditional.CASCProductCode = lobjItemCASCProductAdditional.CASCProductCode

                                    lstructItemCASCProductAdditional.AdditionalSequenceNumber = lobjItemCASCProductAdditional.AdditionalSequenceNumber
                                    lstructItemCASCProductAdditional.CASCCodeOne = lobjItemCASCProductAdditional.CASCCodeOne
                                    lstructItemCASCProductAdditional.CASCCodeTwo = lobjItemCASCProductAdditional.CASCCodeTwo
                                    lstructItemCASCProductAdditional.CASCCodeThree = lobjItemCASCProductAdditional.CASCCodeThree

                                    lstructItemCASCProductAdditional.EndUseDescription1 = lobjItemCASCProductAdditional.EndUseDescription1
                                    lstructItemCASCProductAdditional.EndUseDescription2 = lobjItemCASCProductAdditional.EndUseDescription2
                                    lstructItemCASCProductAdditional.EndUseDescription3 = lobjItemCASCProductAdditional.EndUseDescription3

                                    lstructItemCASCProductAdditional.CompleteIndicator = lobjItemCASCProductAdditional.CompleteIndicator
                                    lstructItemCASCProductAdditional.TaskID = lobjItemCASCProductAdditional.TaskID
                                    lstructItemCASCProductAdditional.TimeStamp = lobjItemCASCProductAdditional.TimeStamp

                                    lstructItemCASCProduct.ItemCASCProductAdditionals(lindex) = lstructItemCASCProductAdditional
                                    lstructItemCASCProductAdditional = Nothing

                                    lindex = lindex + 1
                                Next

                                ' CompleteIndicator, TaskID and TimeStamp are set after the
                                ' additionals loop. Their values do not depend on that loop.
                                lstructItemCASCProduct.CompleteIndicator = lobjItemCASCProduct.CompleteIndicator
                                lstructItemCASCProduct.TaskID = lobjItemCASCProduct.TaskID
                                lstructItemCASCProduct.TimeStamp = lobjItemCASCProduct.TimeStamp

                                lstructItem.ItemCASCProducts(lindexChild) = lstructItemCASCProduct
                                lstructItemCASCProduct = Nothing

                                lindexChild = lindexChild + 1
                            Next


                            lstructItem.CompleteIndicator = lobjItem.CompleteIndicator
                            lstructItem.TaskID = lobjItem.TaskID
                            lstructItem.TimeStamp = lobjItem.TimeStamp

                            msInPayment.Items(lindexParent) = lstructItem
                            lstructItem = Nothing

                            lindexParent = lindexParent + 1
                        End If
                    End If
                End If
            Next
            lstructItem = Nothing


            ' The summary totals are copied exactly as they are held on mobjSummary. They are not
            ' recalculated from the items copied above.
            msInPayment.Summary.JobNumber = mobjSummary.JobNumber
            msInPayment.Summary.CRNumber = mobjSummary.CRNumber
            msInPayment.Summary.UserID = mobjSummary.UserID

            msInPayment.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msInPayment.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msInPayment.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msInPayment.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msInPayment.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msInPayment.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msInPayment.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msInPayment.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msInPayment.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msInPayment.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msInPayment.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msInPayment.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msInPayment.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msInPayment.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msInPayment.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount

            msInPayment.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msInPayment.Summary.TaskID = mobjSummary.TaskID
            msInPayment.Summary.TimeStamp = mobjSummary.TimeStamp

            ' The record is stored through the IInPayment interface of a new InPaymentDC instance.
            ' The key passed with it comes from the TradeNetMessage object, not from the header or
            ' any section.
            With CType(New QuareVel.DC.InPaymentDC, IInPayment)
                ' The last four arguments are the message's JobNumber, CRNumber, UserID and
                ' MessageType, matching what was copied into msInPayment.TradeNetMessage above.
                .Update(msInPayment, _
                    mobjTradeNetMessage.JobNumber, _
                    mobjTradeNetMessage.CRNumber, _
                    mobjTradeNetMessage.UserID, _
                    mobjTradeNetMessage.MessageType)
            End With

            ' The change is reported as All because every section of the record was rewritten.
            ' This line runs only if the data-layer Update above returned without an exception.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))

            ' The dirty flag is cleared last. If building the record, storing it or raising the
            ' event throws, the flag stays set and the object still counts as unsaved.
            mblnDirty = False

        Catch lobjException As Exception
            Throw lobjException
        End Try
    End Sub

#End Region

End Class
