Imports QuareVel.DC
Imports CALNORIX.Utilities

Partial Public Class InPayment
    Inherits TradEConnectUC.BusinessBase

#Region " Methods "

    ''' <summary>
    ''' Rebuilds every business object of the declaration from msInPayment, the message received
    ''' from the customs authority. Each object is either replaced with a new instance or cleared
    ''' and refilled, so data from an earlier load survives only when a step throws before reaching
    ''' it. msInPayment and its TradeNetMessage, Header, Cargo and Summary must be non-null, because
    ''' their members are read without a check. The collection arrays may be Nothing.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        ' Copied with no key check, unlike Header, Cargo and Summary, so
        ' msInPayment.TradeNetMessage must be non-null.
        mobjTradeNetMessage = New TradeNetMessage()
        mobjTradeNetMessage.JobNumber = msInPayment.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msInPayment.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msInPayment.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msInPayment.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msInPayment.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msInPayment.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msInPayment.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msInPayment.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msInPayment.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msInPayment.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msInPayment.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msInPayment.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msInPayment.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msInPayment.TradeNetMessage.TimeStamp
        mobjTradeNetMessage.PermitPrintIndicator = msInPayment.TradeNetMessage.PermitPrintIndicator

        ' Created before the key check, so an incomplete key leaves an empty Header rather than
        ' the one from an earlier load.
        mobjHeader = New Header()
        ' Fields are copied only when JobNumber, CRNumber and UserID are all present; if any one
        ' key is missing, nothing of the header is taken. And evaluates all three tests, which is
        ' harmless here because they are plain null checks.
        If (msInPayment.Header.JobNumber IsNot Nothing) And
            (msInPayment.Header.CRNumber IsNot Nothing) And
            (msInPayment.Header.UserID IsNot Nothing) Then
            mobjHeader.JobNumber = msInPayment.Header.JobNumber
            mobjHeader.CRNumber = msInPayment.Header.CRNumber
            mobjHeader.UserID = msInPayment.Header.UserID
            mobjHeader.MessageReference = msInPayment.Header.MessageReference
            mobjHeader.UCRID = msInPayment.Header.UCRID
            mobjHeader.UCRDate = msInPayment.Header.UCRDate
            mobjHeader.UCRSequence = msInPayment.Header.UCRSequence
            mobjHeader.DeclarantID = msInPayment.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msInPayment.Header.IssuingAuthorityID
            mobjHeader.MessageType = msInPayment.Header.MessageType
            mobjHeader.DeclarationType = msInPayment.Header.DeclarationType
            mobjHeader.ApplicationType = msInPayment.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msInPayment.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msInPayment.Header.PreviousPermitNumber
            mobjHeader.CertificateAdditionalInformation1 = msInPayment.Header.CertificateAdditionalInformation1
            mobjHeader.CertificateAdditionalInformation2 = msInPayment.Header.CertificateAdditionalInformation2
            mobjHeader.CertificateAdditionalInformation3 = msInPayment.Header.CertificateAdditionalInformation3
            mobjHeader.CertificateAdditionalInformation4 = msInPayment.Header.CertificateAdditionalInformation4
            mobjHeader.CertificateAdditionalInformation5 = msInPayment.Header.CertificateAdditionalInformation5
            mobjHeader.AdditionalRecipientID1 = msInPayment.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msInPayment.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msInPayment.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msInPayment.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msInPayment.Header.CancellationReasonCode
            mobjHeader.StrategicGoodsIndicator = msInPayment.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msInPayment.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msInPayment.Header.WithCOIndicator
            mobjHeader.SubmissionDatetime = msInPayment.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msInPayment.Header.CompleteIndicator
            mobjHeader.TaskID = msInPayment.Header.TaskID
            mobjHeader.TimeStamp = msInPayment.Header.TimeStamp
        End If

        ' Cleared first so a reload replaces the remarks instead of appending to them. When the
        ' array is Nothing the collection stays empty. An empty array gives the same result, since
        ' the loop then runs zero times.
        mobjHeaderRemarks.Clear()
        If msInPayment.HeaderRemarks IsNot Nothing Then
            ' Entries keep the order of the received array. Nothing is sorted, renumbered or
            ' checked for duplicate SequenceNumber values here.
            For i As Integer = 0 To msInPayment.HeaderRemarks.Length - 1
                Dim oHeaderRemarks As New HeaderRemarks
                oHeaderRemarks.JobNumber = msInPayment.HeaderRemarks(i).JobNumber
                oHeaderRemarks.CRNumber = msInPayment.HeaderRemarks(i).CRNumber
                oHeaderRemarks.UserID = msInPayment.HeaderRemarks(i).UserID
                oHeaderRemarks.SequenceNumber = msInPayment.HeaderRemarks(i).SequenceNumber
                oHeaderRemarks.Remarks = msInPayment.HeaderRemarks(i).Remarks
                oHeaderRemarks.CompleteIndicator = msInPayment.HeaderRemarks(i).CompleteIndicator
                oHeaderRemarks.TaskID = msInPayment.HeaderRemarks(i).TaskID
                oHeaderRemarks.TimeStamp = msInPayment.HeaderRemarks(i).TimeStamp
                mobjHeaderRemarks.Add(oHeaderRemarks)
                ' Only the local variable is cleared; whatever Add stored is not affected. The Dim
                ' with New runs on each pass, so every entry is a separate object.
                oHeaderRemarks = Nothing
            Next
        End If

        ' Same replace-not-append rule as the remarks. Each procedure code also carries its own
        ' processing codes, which are rebuilt below.
        mobjHeaderCustomsProcedureCodes.Clear()
        If msInPayment.HeaderCustomsProcedureCode IsNot Nothing Then
            For i As Integer = 0 To msInPayment.HeaderCustomsProcedureCode.Length - 1
                Dim oHeaderCustomProcedureCode As New HeaderCustomsProcedureCode
                oHeaderCustomProcedureCode.JobNumber = msInPayment.HeaderCustomsProcedureCode(i).JobNumber
                oHeaderCustomProcedureCode.CRNumber = msInPayment.HeaderCustomsProcedureCode(i).CRNumber
                oHeaderCustomProcedureCode.UserID = msInPayment.HeaderCustomsProcedureCode(i).UserID
                oHeaderCustomProcedureCode.SequenceNumber = msInPayment.HeaderCustomsProcedureCode(i).SequenceNumber
                oHeaderCustomProcedureCode.AdditionalProcedureCode = msInPayment.HeaderCustomsProcedureCode(i).AdditionalProcedureCode
                oHeaderCustomProcedureCode.CustomsProcedureCode = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcedureCode
                oHeaderCustomProcedureCode.CustomsProcedureShortCode = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcedureShortCode
                oHeaderCustomProcedureCode.Description = msInPayment.HeaderCustomsProcedureCode(i).Description
                ' The child list of the new procedure code is cleared before filling, so it holds
                ' exactly the processing codes of entry i.
                oHeaderCustomProcedureCode.HeaderCustomsProcessingCodes.Clear()
                If msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes IsNot Nothing Then
                    ' Processing codes stay grouped under the procedure code they arrived with.
                    ' Their SequenceNumber and AdditionalSequenceNumber are copied as received,
                    ' not renumbered.
                    For j As Integer = 0 To msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes.Length - 1
                        If msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes.Length = 0 Then Exit For
                        Dim oHeaderCustomsProcessingCode As New HeaderCustomsProcessingCode
                        oHeaderCustomsProcessingCode.JobNumber = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).JobNumber
                        oHeaderCustomsProcessingCode.CRNumber = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).CRNumber
                        oHeaderCustomsProcessingCode.UserID = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).UserID
                        oHeaderCustomsProcessingCode.SequenceNumber = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).SequenceNumber
                        oHeaderCustomsProcessingCode.CustomsProcedureCode = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).CustomsProcedureCode
                        oHeaderCustomsProcessingCode.AdditionalSequenceNumber = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).AdditionalSequenceNumber
                        oHeaderCustomsProcessingCode.ProcessingCodeOne = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).ProcessingCodeOne
                        oHeaderCustomsProcessingCode.ProcessingCodeTwo = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).ProcessingCodeTwo
                        oHeaderCustomsProcessingCode.ProcessingCodeThree = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).ProcessingCodeThree
                        oHeaderCustomsProcessingCode.CompleteIndicator = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).CompleteIndicator
                        oHeaderCustomsProcessingCode.TaskID = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).TaskID
                        oHeaderCustomsProcessingCode.TimeStamp = msInPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).TimeStamp
                        oHeaderCustomProcedureCode.HeaderCustomsProcessingCodes.Add(oHeaderCustomsProcessingCode)
                        oHeaderCustomsProcessingCode = Nothing
                    Next
                End If
                oHeaderCustomProcedureCode.CompleteIndicator = msInPayment.HeaderCustomsProcedureCode(i).CompleteIndicator
                oHeaderCustomProcedureCode.TaskID = msInPayment.HeaderCustomsProcedureCode(i).TaskID
                oHeaderCustomProcedureCode.TimeStamp = msInPayment.HeaderCustomsProcedureCode(i).TimeStamp

                mobjHeaderCustomsProcedureCodes.Add(oHeaderCustomProcedureCode)
                oHeaderCustomProcedureCode = Nothing
            Next
        End If

        ' Same rule as the header: Cargo fields are copied only when all three keys are non-null.
        ' Otherwise an empty Cargo replaces the previous one.
        mobjCargo = New Cargo()
        If (msInPayment.Cargo.JobNumber IsNot Nothing) And
            (msInPayment.Cargo.CRNumber IsNot Nothing) And
            (msInPayment.Cargo.UserID IsNot Nothing) Then
            mobjCargo.JobNumber = msInPayment.Cargo.JobNumber
            mobjCargo.CRNumber = msInPayment.Cargo.CRNumber
            mobjCargo.UserID = msInPayment.Cargo.UserID

            mobjCargo.CargoPackingType = msInPayment.Cargo.CargoPackingType
            mobjCargo.ReleaseLocationShortCode = msInPayment.Cargo.ReleaseLocationShortCode
            mobjCargo.ReleaseLocationCode = msInPayment.Cargo.ReleaseLocationCode
            mobjCargo.ReleaseLocationNameAddress = msInPayment.Cargo.ReleaseLocationNameAddress
            mobjCargo.ReleaseLocationCategory = msInPayment.Cargo.ReleaseLocationCategory
            mobjCargo.ReceiptLocationShortCode = msInPayment.Cargo.ReceiptLocationShortCode
            mobjCargo.ReceiptLocationCode = msInPayment.Cargo.ReceiptLocationCode
            mobjCargo.ReceiptLocationNameAddress = msInPayment.Cargo.ReceiptLocationNameAddress
            mobjCargo.ReceiptLocationCategory = msInPayment.Cargo.ReceiptLocationCategory
            mobjCargo.StorageLocationShortCode = msInPayment.Cargo.StorageLocationShortCode
            mobjCargo.StorageLocationCode = msInPayment.Cargo.StorageLocationCode
            mobjCargo.StorageLocationCategory = msInPayment.Cargo.StorageLocationCategory
            mobjCargo.SupplyIndicator = msInPayment.Cargo.SupplyIndicator
            mobjCargo.ExhibitionTemporaryImportPeriod = msInPayment.Cargo.ExhibitionTemporaryImportPeriod
            mobjCargo.ExhibitionTemporaryImportPeriodStart = msInPayment.Cargo.ExhibitionTemporaryImportPeriodStart
            mobjCargo.RemovalStartDate = msInPayment.Cargo.RemovalStartDate
            mobjCargo.CompleteIndicator = msInPayment.Cargo.CompleteIndicator
            mobjCargo.TaskID = msInPayment.Cargo.TaskID
            mobjCargo.TimeStamp = msInPayment.Cargo.TimeStamp
        End If

        ' Equipment entries are cleared and refilled in array order. A Nothing array leaves no
        ' equipment rather than the earlier list.
        mobjCargoTransportEquipments.Clear()
        If msInPayment.CargoTransportEquipments IsNot Nothing Then
            For i As Integer = 0 To msInPayment.CargoTransportEquipments.Length - 1
                Dim oCargoTransportEquipment As New CargoTransportEquipment
                oCargoTransportEquipment.JobNumber = msInPayment.CargoTransportEquipments(i).JobNumber
                oCargoTransportEquipment.CRNumber = msInPayment.CargoTransportEquipments(i).CRNumber
                oCargoTransportEquipment.UserID = msInPayment.CargoTransportEquipments(i).UserID
                oCargoTransportEquipment.SequenceNumber = msInPayment.CargoTransportEquipments(i).SequenceNumber
                oCargoTransportEquipment.EquipmentID = msInPayment.CargoTransportEquipments(i).EquipmentID
                oCargoTransportEquipment.TypeCode = msInPayment.CargoTransportEquipments(i).TypeCode
                oCargoTransportEquipment.SizeCode = msInPayment.CargoTransportEquipments(i).SizeCode
                oCargoTransportEquipment.SizeTypeCode = msInPayment.CargoTransportEquipments(i).SizeTypeCode
                oCargoTransportEquipment.EquipmentWeightMeasureNumeric = msInPayment.CargoTransportEquipments(i).EquipmentWeightMeasureNumeric
                oCargoTransportEquipment.TransportEquipmentSealID = msInPayment.CargoTransportEquipments(i).TransportEquipmentSealID
                oCargoTransportEquipment.CompleteIndicator = msInPayment.CargoTransportEquipments(i).CompleteIndicator
                oCargoTransportEquipment.TaskID = msInPayment.CargoTransportEquipments(i).TaskID
                oCargoTransportEquipment.TimeStamp = msInPayment.CargoTransportEquipments(i).TimeStamp
                mobjCargoTransportEquipments.Add(oCargoTransportEquipment)
                oCargoTransportEquipment = Nothing
            Next
        End If

        ' Transports of every Direction share this one list, in array order. Direction is copied
        ' as received and not used to split or filter the entries.
        mobjTransports.Clear()
        If msInPayment.Transports IsNot Nothing Then
            For i As Integer = 0 To msInPayment.Transports.Length - 1
                Dim oTransport As New Transport
                oTransport.JobNumber = msInPayment.Transports(i).JobNumber
                oTransport.CRNumber = msInPayment.Transports(i).CRNumber
                oTransport.UserID = msInPayment.Transports(i).UserID
                oTransport.SequenceNumber = msInPayment.Transports(i).SequenceNumber
                oTransport.Direction = msInPayment.Transports(i).Direction
                oTransport.TransportModeCode = msInPayment.Transports(i).TransportModeCode
                oTransport.TransportID = msInPayment.Transports(i).TransportID
                oTransport.VesselName = msInPayment.Transports(i).VesselName
                oTransport.MAWBOUCROBLNumber = msInPayment.Transports(i).MAWBOUCROBLNumber
                oTransport.VesselLocationShortCode = msInPayment.Transports(i).VesselLocationShortCode
                oTransport.VesselLocationCode = msInPayment.Transports(i).VesselLocationCode
                oTransport.VesselLocationName = msInPayment.Transports(i).VesselLocationName
                oTransport.ArrivalDate = msInPayment.Transports(i).ArrivalDate
                oTransport.LoadingPort = msInPayment.Transports(i).LoadingPort
                oTransport.VesselType = msInPayment.Transports(i).VesselType
                oTransport.NetRegisterTonnage = msInPayment.Transports(i).NetRegisterTonnage
                oTransport.VesselNationality = msInPayment.Transports(i).VesselNationality
                oTransport.TowingVesselID = msInPayment.Transports(i).TowingVesselID
                oTransport.TowingVesselName = msInPayment.Transports(i).TowingVesselName
                oTransport.LoadingNextPort = msInPayment.Transports(i).LoadingNextPort
                oTransport.LoadingFinalPort = msInPayment.Transports(i).LoadingFinalPort
                oTransport.DepartureDate = msInPayment.Transports(i).DepartureDate
                oTransport.DischargePort = msInPayment.Transports(i).DischargePort
                oTransport.FinalDestinationCountry = msInPayment.Transports(i).FinalDestinationCountry
                oTransport.CompleteIndicator = msInPayment.Transports(i).CompleteIndicator
                oTransport.TaskID = msInPayment.Transports(i).TaskID
                oTransport.TimeStamp = msInPayment.Transports(i).TimeStamp
                mobjTransports.Add(oTransport)
                oTransport = Nothing
            Next
        End If

        ' Parties are not merged by Type. A message with several parties of the same Type gives
        ' several entries.
        mobjParties.Clear()
        If msInPayment.Parties IsNot Nothing Then
            For i As Integer = 0 To msInPayment.Parties.Length - 1
                Dim oParty As New Party
                oParty.JobNumber = msInPayment.Parties(i).JobNumber
                oParty.CRNumber = msInPayment.Parties(i).CRNumber
                oParty.UserID = msInPayment.Parties(i).UserID
                oParty.Type = msInPayment.Parties(i).Type
                oParty.ShortCode = msInPayment.Parties(i).ShortCode
                oParty.ICNumber = msInPayment.Parties(i).ICNumber
                oParty.Name1 = msInPayment.Parties(i).Name1
                oParty.Name2 = msInPayment.Parties(i).Name2
                oParty.Name3 = msInPayment.Parties(i).Name3
                oParty.TelephoneNumber = msInPayment.Parties(i).TelephoneNumber
                oParty.PartyCRNumber = msInPayment.Parties(i).PartyCRNumber
                oParty.PartyName1 = msInPayment.Parties(i).PartyName1
                oParty.PartyName2 = msInPayment.Parties(i).PartyName2
                oParty.PartyName3 = msInPayment.Parties(i).PartyName3
                oParty.PartyAddress1 = msInPayment.Parties(i).PartyAddress1
                oParty.PartyAddress2 = msInPayment.Parties(i).PartyAddress2
                oParty.PartyAddress3 = msInPayment.Parties(i).PartyAddress3
                oParty.CityName = msInPayment.Parties(i).CityName
                oParty.CountrySubentityCode = msInPayment.Parties(i).CountrySubentityCode
                oParty.CountrySubentity = msInPayment.Parties(i).CountrySubentity
                oParty.PostalZone = msInPayment.Parties(i).PostalZone
                oParty.CountryCode = msInPayment.Parties(i).CountryCode
                oParty.CompleteIndicator = msInPayment.Parties(i).CompleteIndicator
                oParty.TaskID = msInPayment.Parties(i).TaskID
                oParty.TimeStamp = msInPayment.Parties(i).TimeStamp
                mobjParties.Add(oParty)
                oParty = Nothing
            Next
        End If

        ' Licences are cleared and refilled. A Nothing array means the declaration ends up with no
        ' licences.
        mobjLicences.Clear()
        If msInPayment.Licences IsNot Nothing Then
            For i As Integer = 0 To msInPayment.Licences.Length - 1
                Dim oLicence As New Licence
                oLicence.JobNumber = msInPayment.Licences(i).JobNumber
                oLicence.CRNumber = msInPayment.Licences(i).CRNumber
                oLicence.UserID = msInPayment.Licences(i).UserID
                oLicence.SequenceNumber = msInPayment.Licences(i).SequenceNumber
                oLicence.IDNumber = msInPayment.Licences(i).IDNumber
                oLicence.CompleteIndicator = msInPayment.Licences(i).CompleteIndicator
                oLicence.TaskID = msInPayment.Licences(i).TaskID
                oLicence.TimeStamp = msInPayment.Licences(i).TimeStamp
                mobjLicences.Add(oLicence)
                oLicence = Nothing
            Next
        End If

        ' Supporting document references are cleared and refilled. Only the DocumentID and
        ' FileName values are copied; no file is read here.
        mobjSupportingDocRefs.Clear()
        If msInPayment.SupportingDocumentReferences IsNot Nothing Then
            For i As Integer = 0 To msInPayment.SupportingDocumentReferences.Length - 1
                Dim oSupportingDocRef As New SupportingDocRef
                oSupportingDocRef.JobNumber = msInPayment.SupportingDocumentReferences(i).JobNumber
                oSupportingDocRef.CRNumber = msInPayment.SupportingDocumentReferences(i).CRNumber
                oSupportingDocRef.UserID = msInPayment.SupportingDocumentReferences(i).UserID
                oSupportingDocRef.SequenceNumber = msInPayment.SupportingDocumentReferences(i).SequenceNumber
                oSupportingDocRef.DocumentID = msInPayment.SupportingDocumentReferences(i).DocumentID
                oSupportingDocRef.FileName = msInPayment.SupportingDocumentReferences(i).FileName
                oSupportingDocRef.CompleteIndicator = msInPayment.SupportingDocumentReferences(i).CompleteIndicator
                oSupportingDocRef.TaskID = msInPayment.SupportingDocumentReferences(i).TaskID
                oSupportingDocRef.TimeStamp = msInPayment.SupportingDocumentReferences(i).TimeStamp
                mobjSupportingDocRefs.Add(oSupportingDocRef)
                oSupportingDocRef = Nothing
            Next
        End If

        ' Invoices are cleared before the loop. If a trimmed field throws, this list stays partly
        ' filled and the later sections are not reached.
        mobjInvoices.Clear()
        If msInPayment.Invoices IsNot Nothing Then
            For i As Integer = 0 To msInPayment.Invoices.Length - 1
                Dim oInvoice As New Invoice
                oInvoice.JobNumber = msInPayment.Invoices(i).JobNumber
                oInvoice.CRNumber = msInPayment.Invoices(i).CRNumber
                oInvoice.UserID = msInPayment.Invoices(i).UserID
                oInvoice.SequenceNumber = msInPayment.Invoices(i).SequenceNumber
                oInvoice.InvoiceNumber = msInPayment.Invoices(i).InvoiceNumber
                oInvoice.InvoiceDate = msInPayment.Invoices(i).InvoiceDate
                oInvoice.InvoiceDateText = msInPayment.Invoices(i).InvoiceDateText
                oInvoice.AdValoremRateIndicator = msInPayment.Invoices(i).AdValoremRateIndicator
                oInvoice.SupplierImporterRelationshipOtherThanOrdinary = msInPayment.Invoices(i).SupplierImporterRelationshipOtherThanOrdinary
                oInvoice.SupplierManufacturerShortCode = msInPayment.Invoices(i).SupplierManufacturerShortCode
                oInvoice.SupplierManufacturerCode = msInPayment.Invoices(i).SupplierManufacturerCode
                oInvoice.SupplierManufacturerName1 = msInPayment.Invoices(i).SupplierManufacturerName1
                oInvoice.SupplierManufacturerName2 = msInPayment.Invoices(i).SupplierManufacturerName2
                oInvoice.SupplierManufacturerName3 = msInPayment.Invoices(i).SupplierManufacturerName3
                ' Trim is called on the received value, so UnitPriceTermType must not be Nothing.
                ' If it is, the load throws part-way. At that point mobjInvoices holds only the
                ' invoices copied before this one, while items and summary still hold whatever
                ' they held before the call. The same applies to TotalInvoiceCurrencyCode; the
                ' charge currency codes below are trimmed only when present.
                oInvoice.UnitPriceTermType = msInPayment.Invoices(i).UnitPriceTermType.Trim
                oInvoice.TotalInvoiceAmount = msInPayment.Invoices(i).TotalInvoiceAmount
                ' Trim strips padding from the code, so "USD " is stored as "USD".
                oInvoice.TotalInvoiceCurrencyCode = msInPayment.Invoices(i).TotalInvoiceCurrencyCode.Trim
                oInvoice.TotalInvoiceExchangeRate = msInPayment.Invoices(i).TotalInvoiceExchangeRate
                oInvoice.FreightChargeAmount = msInPayment.Invoices(i).FreightChargeAmount
                oInvoice.FreightChargeCurrencyCode = If(msInPayment.Invoices(i).FreightChargeCurrencyCode Is Nothing, Nothing, msInPayment.Invoices(i).FreightChargeCurrencyCode.Trim)
                oInvoice.FreightChargeExchangeRate = msInPayment.Invoices(i).FreightChargeExchangeRate
                oInvoice.FreightChargePercent = msInPayment.Invoices(i).FreightChargePercent
                oInvoice.InsuranceChargeAmount = msInPayment.Invoices(i).InsuranceChargeAmount
                oInvoice.InsuranceChargeCurrencyCode = If(msInPayment.Invoices(i).InsuranceChargeCurrencyCode Is Nothing, Nothing, msInPayment.Invoices(i).InsuranceChargeCurrencyCode.Trim)
                oInvoice.InsuranceChargeExchangeRate = msInPayment.Invoices(i).InsuranceChargeExchangeRate
                oInvoice.InsuranceChargePercent = msInPayment.Invoices(i).InsuranceChargePercent

                oInvoice.OtherTaxableChargeAmount = msInPayment.Invoices(i).OtherTaxableChargeAmount
                oInvoice.OtherTaxableChargeCurrencyCode = If(msInPayment.Invoices(i).OtherTaxableChargeCurrencyCode Is Nothing, Nothing, msInPayment.Invoices(i).OtherTaxableChargeCurrencyCode.Trim)
                oInvoice.OtherTaxableChargeExchangeRate = msInPayment.Invoices(i).OtherTaxableChargeExchangeRate
                oInvoice.OtherTaxableChargePercent = msInPayment.Invoices(i).OtherTaxableChargePercent

                oInvoice.OtherTaxableCommissionChargeAmount = msInPayment.Invoices(i).OtherTaxableCommissionChargeAmount
                ' The commission, discount and others currency codes are copied as received,
                ' without Trim. Padding is kept, and a Nothing is accepted rather than throwing.
                oInvoice.OtherTaxableCommissionChargeCurrencyCode = msInPayment.Invoices(i).OtherTaxableCommissionChargeCurrencyCode
                oInvoice.OtherTaxableCommissionChargeExchangeRate = msInPayment.Invoices(i).OtherTaxableCommissionChargeExchangeRate
                oInvoice.OtherTaxableCommissionChargePercent = msInPayment.Invoices(i).OtherTaxableCommissionChargePercent

                oInvoice.OtherTaxableDiscountChargeAmount = msInPayment.Invoices(i).OtherTaxableDiscountChargeAmount
                oInvoice.OtherTaxableDiscountChargeCurrencyCode = msInPayment.Invoices(i).OtherTaxableDiscountChargeCurrencyCode
                oInvoice.OtherTaxableDiscountChargeExchangeRate = msInPayment.Invoices(i).OtherTaxableDiscountChargeExchangeRate
                oInvoice.OtherTaxableDiscountChargePercent = msInPayment.Invoices(i).OtherTaxableDiscountChargePercent

                oInvoice.OtherTaxableOthersChargeAmount = msInPayment.Invoices(i).OtherTaxableOthersChargeAmount
                oInvoice.OtherTaxableOthersChargeCurrencyCode = msInPayment.Invoices(i).OtherTaxableOthersChargeCurrencyCode
                oInvoice.OtherTaxableOthersChargeExchangeRate = msInPayment.Invoices(i).OtherTaxableOthersChargeExchangeRate
                oInvoice.OtherTaxableOthersChargePercent = msInPayment.Invoices(i).OtherTaxableOthersChargePercent

                ' These amounts are copied as received. FOB, C and F, CIF and customs value are
                ' not recomputed here from the charges above.
                oInvoice.FOBAmount = msInPayment.Invoices(i).FOBAmount
                oInvoice.CAndFAmount = msInPayment.Invoices(i).CAndFAmount
                oInvoice.CIFAmount = msInPayment.Invoices(i).CIFAmount
                oInvoice.CustomValue = msInPayment.Invoices(i).CustomValue
                oInvoice.UseInvoiceIndicator = msInPayment.Invoices(i).UseInvoiceIndicator
                oInvoice.VehicleIndicator = msInPayment.Invoices(i).VehicleIndicator
                oInvoice.CompleteIndicator = msInPayment.Invoices(i).CompleteIndicator
                oInvoice.TaskID = msInPayment.Invoices(i).TaskID
                oInvoice.TimeStamp = msInPayment.Invoices(i).TimeStamp
                mobjInvoices.Add(oInvoice)
                oInvoice = Nothing
            Next
        End If

        ' Items are cleared and refilled. Each item's descriptions, marks and numbers and CASC
        ' products are rebuilt from scratch below.
        mobjItems.Clear()
        If msInPayment.Items IsNot Nothing Then
            For i As Integer = 0 To msInPayment.Items.Length - 1
                Dim oItem As New Item
                oItem.JobNumber = msInPayment.Items(i).JobNumber
                oItem.CRNumber = msInPayment.Items(i).CRNumber
                oItem.UserID = msInPayment.Items(i).UserID
                oItem.SequenceNumber = msInPayment.Items(i).SequenceNumber
                oItem.HSCode = msInPayment.Items(i).HSCode
                oItem.ShortCode = msInPayment.Items(i).ShortCode
                oItem.HSType = msInPayment.Items(i).HSType
                oItem.DutyRateType = msInPayment.Items(i).DutyRateType
                oItem.ItemQuantity = msInPayment.Items(i).ItemQuantity
                oItem.DutiableIndicator = msInPayment.Items(i).DutiableIndicator
                oItem.ControlledIndicator = msInPayment.Items(i).ControlledIndicator
                oItem.ItemUOM = msInPayment.Items(i).ItemUOM
                oItem.TotalDutiableQuantity = msInPayment.Items(i).TotalDutiableQuantity
                oItem.TotalDutiableUOM = msInPayment.Items(i).TotalDutiableUOM
                oItem.DutiableQuantity = msInPayment.Items(i).DutiableQuantity
                oItem.DutiableUOM = msInPayment.Items(i).DutiableUOM
                oItem.AlcoholPercentQuantity = msInPayment.Items(i).AlcoholPercentQuantity
                oItem.AlcoholPercentUOM = msInPayment.Items(i).AlcoholPercentUOM
                oItem.CountryOrigin = msInPayment.Items(i).CountryOrigin
                oItem.CIFFOBAmount = msInPayment.Items(i).CIFFOBAmount
                oItem.LastSellingPriceAmount = msInPayment.Items(i).LastSellingPriceAmount
                oItem.UnitPriceAmount = msInPayment.Items(i).UnitPriceAmount
                oItem.UnitPriceCurrencyCode = msInPayment.Items(i).UnitPriceCurrencyCode
                oItem.UnitPriceExchangeRate = msInPayment.Items(i).UnitPriceExchangeRate

                oItem.OptionalItemChargeAmount = msInPayment.Items(i).OptionalItemChargeAmount
                oItem.OptionalItemChargeCurrencyCode = msInPayment.Items(i).OptionalItemChargeCurrencyCode
                oItem.OptionalItemChargeExchangeRate = msInPayment.Items(i).OptionalItemChargeExchangeRate

                oItem.BrandName = msInPayment.Items(i).BrandName
                oItem.ModelDescription = msInPayment.Items(i).ModelDescription
                oItem.DangerousGoodsIndicator = msInPayment.Items(i).DangerousGoodsIndicator
                oItem.OuterPackQuantity = msInPayment.Items(i).OuterPackQuantity
                oItem.OuterPackUOM = msInPayment.Items(i).OuterPackUOM
                oItem.InPackQuantity = msInPayment.Items(i).InPackQuantity
                oItem.InPackUOM = msInPayment.Items(i).InPackUOM
                oItem.InnerPackQuantity = msInPayment.Items(i).InnerPackQuantity
                oItem.InnerPackUOM = msInPayment.Items(i).InnerPackUOM
                oItem.InmostPackQuantity = msInPayment.Items(i).InmostPackQuantity
                oItem.InmostPackUOM = msInPayment.Items(i).InmostPackUOM
                oItem.CurrentLotNumber = msInPayment.Items(i).CurrentLotNumber
                oItem.PreviousLotNumber = msInPayment.Items(i).PreviousLotNumber
                oItem.Marking = msInPayment.Items(i).Marking
                oItem.InMAWBOUCROBLNumber = msInPayment.Items(i).InMAWBOUCROBLNumber
                oItem.OutMAWBOUCROBLNumber = msInPayment.Items(i).OutMAWBOUCROBLNumber
                oItem.InHAWBHUCRHBLNumber = msInPayment.Items(i).InHAWBHUCRHBLNumber
                oItem.OutHAWBHUCRHBLNumber = msInPayment.Items(i).OutHAWBHUCRHBLNumber
                oItem.ItemInvoiceNumber = msInPayment.Items(i).ItemInvoiceNumber
                oItem.EngineCapacityValue = msInPayment.Items(i).EngineCapacityValue
                oItem.EngineCapacityCode = msInPayment.Items(i).EngineCapacityCode
                oItem.VehicleType = msInPayment.Items(i).VehicleType
                oItem.VehicleRegistrationNumber = msInPayment.Items(i).VehicleRegistrationNumber
                oItem.OriginalRegistrationDate = msInPayment.Items(i).OriginalRegistrationDate
                oItem.PreferentialCode = msInPayment.Items(i).PreferentialCode
                oItem.GoodsServicesTaxPercent = msInPayment.Items(i).GoodsServicesTaxPercent
                oItem.GoodsServicesTaxAmount = msInPayment.Items(i).GoodsServicesTaxAmount
                oItem.ExciseDutyRateValue = msInPayment.Items(i).ExciseDutyRateValue
                oItem.ExciseDutyRateUOM = msInPayment.Items(i).ExciseDutyRateUOM
                oItem.ExciseDutyRateAmount = msInPayment.Items(i).ExciseDutyRateAmount
                oItem.CustomsDutyRateValue = msInPayment.Items(i).CustomsDutyRateValue
                oItem.CustomsDutyRateUOM = msInPayment.Items(i).CustomsDutyRateUOM
                oItem.CustomsDutyRateAmount = msInPayment.Items(i).CustomsDutyRateAmount
                oItem.OtherTaxRateValue = msInPayment.Items(i).OtherTaxRateValue
                oItem.OtherTaxRateUOM = msInPayment.Items(i).OtherTaxRateUOM
                oItem.OtherTaxAmount = msInPayment.Items(i).OtherTaxAmount
                oItem.GoodsServicesTaxRefundAmount = msInPayment.Items(i).GoodsServicesTaxRefundAmount
                oItem.ExciseDutyRefundAmount = msInPayment.Items(i).ExciseDutyRefundAmount
                oItem.CustomsDutyRefundAmount = msInPayment.Items(i).CustomsDutyRefundAmount
                oItem.OtherTaxRefundAmount = msInPayment.Items(i).OtherTaxRefundAmount
                oItem.CompleteIndicator = msInPayment.Items(i).CompleteIndicator
                oItem.TaskID = msInPayment.Items(i).TaskID
                oItem.TimeStamp = msInPayment.Items(i).TimeStamp

                ' Cleared before filling so the item holds only the descriptions of entry i.
                oItem.ItemDescriptions.Clear()
                If msInPayment.Items(i).ItemDescriptions IsNot Nothing Then
                    For j As Integer = 0 To msInPayment.Items(i).ItemDescriptions.Length - 1
                        ' A description whose Description1 is Nothing or empty is skipped. The
                        ' entries after it are still loaded.
                        If (msInPayment.Items(i).ItemDescriptions.Length = 0) Then Exit For
                        If String.IsNullOrEmpty(msInPayment.Items(i).ItemDescriptions(j).Description1) Then Continue For
                        Dim oItemDescription As New ItemDescription
                        oItemDescription.JobNumber = msInPayment.Items(i).ItemDescriptions(j).JobNumber
                        oItemDescription.CRNumber = msInPayment.Items(i).ItemDescriptions(j).CRNumber
                        oItemDescription.UserID = msInPayment.Items(i).ItemDescriptions(j).UserID
                        oItemDescription.ItemNumber = msInPayment.Items(i).ItemDescriptions(j).ItemNumber
                        oItemDescription.DescriptionType = msInPayment.Items(i).ItemDescriptions(j).DescriptionType
                        oItemDescription.SequenceNumber = msInPayment.Items(i).ItemDescriptions(j).SequenceNumber
                        oItemDescription.Description1 = msInPayment.Items(i).ItemDescriptions(j).Description1
                        oItemDescription.Description2 = msInPayment.Items(i).ItemDescriptions(j).Description2
                        oItemDescription.Description3 = msInPayment.Items(i).ItemDescriptions(j).Description3
                        oItemDescription.Description4 = msInPayment.Items(i).ItemDescriptions(j).Description4
                        oItemDescription.Description5 = msInPayment.Items(i).ItemDescriptions(j).Description5
                        oItemDescription.Description6 = msInPayment.Items(i).ItemDescriptions(j).Description6
                        oItemDescription.Description7 = msInPayment.Items(i).ItemDescriptions(j).Description7
                        oItemDescription.Description8 = msInPayment.Items(i).ItemDescriptions(j).Description8
                        oItemDescription.Description9 = msInPayment.Items(i).ItemDescriptions(j).Description9
                        oItemDescription.Description10 = msInPayment.Items(i).ItemDescriptions(j).Description10
                        oItemDescription.Description11 = msInPayment.Items(i).ItemDescriptions(j).Description11
                        oItemDescription.CompleteIndicator = msInPayment.Items(i).ItemDescriptions(j).CompleteIndicator
                        oItemDescription.TaskID = msInPayment.Items(i).ItemDescriptions(j).TaskID
                        oItemDescription.TimeStamp = msInPayment.Items(i).ItemDescriptions(j).TimeStamp
                        ' This is assigned on every pass, so after the loop it holds only the last
                        ' copied description, not a join of all of them. Only Description1 to
                        ' Description5 are joined; Description6 to Description11 are left out. The
                        ' & operator turns a Nothing part into an empty string, so "STEEL " and
                        ' "PIPES" with the other three Nothing give "STEEL PIPES". When no
                        ' description is copied, the value is not set here at all.
                        oItem.ItemGDSDescriptions = oItemDescription.Description1 & oItemDescription.Description2 & oItemDescription.Description3 & oItemDescription.Description4 & oItemDescription.Description5
                        oItem.ItemDescriptions.Add(oItemDescription)
                        oItemDescription = Nothing
                    Next
                End If

                ' Unlike the descriptions, every marks-and-numbers entry is copied; no entry ends
                ' this loop early.
                oItem.ItemMarksAndNumbers.Clear()
                If msInPayment.Items(i).ItemMarksAndNumbers IsNot Nothing Then
                    For j As Integer = 0 To msInPayment.Items(i).ItemMarksAndNumbers.Length - 1
                        Dim oItemMarksAndNumbers As New ItemMarksAndNumbers
                        oItemMarksAndNumbers.JobNumber = msInPayment.Items(i).ItemMarksAndNumbers(j).JobNumber
                        oItemMarksAndNumbers.CRNumber = msInPayment.Items(i).ItemMarksAndNumbers(j).CRNumber
                        oItemMarksAndNumbers.UserID = msInPayment.Items(i).ItemMarksAndNumbers(j).UserID
                        oItemMarksAndNumbers.ItemNumber = msInPayment.Items(i).ItemMarksAndNumbers(j).ItemNumber
                        oItemMarksAndNumbers.SequenceNumber = msInPayment.Items(i).ItemMarksAndNumbers(j).SequenceNumber
                        oItemMarksAndNumbers.MarksAndNumbers = msInPayment.Items(i).ItemMarksAndNumbers(j).MarksAndNumbers
                        oItemMarksAndNumbers.CompleteIndicator = msInPayment.Items(i).ItemMarksAndNumbers(j).CompleteIndicator
                        oItemMarksAndNumbers.TaskID = msInPayment.Items(i).ItemMarksAndNumbers(j).TaskID
                        oItemMarksAndNumbers.TimeStamp = msInPayment.Items(i).ItemMarksAndNumbers(j).TimeStamp
                        oItem.ItemMarksAndNumbers.Add(oItemMarksAndNumbers)
                        oItemMarksAndNumbers = Nothing
                    Next
                End If

                ' CASC products have a third level of nesting. The source is addressed by item i,
                ' product j and additional k.
                oItem.ItemCASCProducts.Clear()
                If msInPayment.Items(i).ItemCASCProducts IsNot Nothing Then
                    For j As Integer = 0 To msInPayment.Items(i).ItemCASCProducts.Length - 1
                        Dim oItemCASCProduct As New ItemCASCProduct
                        oItemCASCProduct.JobNumber = msInPayment.Items(i).ItemCASCProducts(j).JobNumber
                        oItemCASCProduct.CRNumber = msInPayment.Items(i).ItemCASCProducts(j).CRNumber
                        oItemCASCProduct.UserID = msInPayment.Items(i).ItemCASCProducts(j).UserID
                        oItemCASCProduct.ItemNumber = msInPayment.Items(i).ItemCASCProducts(j).ItemNumber
                        oItemCASCProduct.SequenceNumber = msInPayment.Items(i).ItemCASCProducts(j).SequenceNumber
                        oItemCASCProduct.CASCProductCode = msInPayment.Items(i).ItemCASCProducts(j).CASCProductCode
                        oItemCASCProduct.CASCProductQuantity = msInPayment.Items(i).ItemCASCProducts(j).CASCProductQuantity
                        oItemCASCProduct.CASCProductUOM = msInPayment.Items(i).ItemCASCProducts(j).CASCProductUOM
                        oItemCASCProduct.CompleteIndicator = msInPayment.Items(i).ItemCASCProducts(j).CompleteIndicator
                        oItemCASCProduct.TaskID = msInPayment.Items(i).ItemCASCProducts(j).TaskID
                        oItemCASCProduct.TimeStamp = msInPayment.Items(i).ItemCASCProducts(j).TimeStamp
                        ' Additionals are rebuilt under their own CASC product and are never
                        ' shared between products.
                        oItemCASCProduct.ItemCASCProductAdditionals.Clear()
                        If msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals IsNot Nothing Then
                            For k As Integer = 0 To msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals.Length - 1
                                Dim oItemCASCProductAdditional As New ItemCASCProductAdditional
                                oItemCASCProductAdditional.JobNumber = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).JobNumber
                                oItemCASCProductAdditional.CRNumber = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CRNumber
                                oItemCASCProductAdditional.UserID = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).UserID
                                oItemCASCProductAdditional.ItemNumber = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).ItemNumber
                                oItemCASCProductAdditional.SequenceNumber = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).SequenceNumber
                                oItemCASCProductAdditional.CASCProductCode = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCProductCode
                                oItemCASCProductAdditional.AdditionalSequenceNumber = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).AdditionalSequenceNumber
                                oItemCASCProductAdditional.CASCCodeOne = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCCodeOne
                                oItemCASCProductAdditional.CASCCodeTwo = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCCodeTwo
                                oItemCASCProductAdditional.CASCCodeThree = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCCodeThree
                                oItemCASCProductAdditional.EndUseDescription1 = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).EndUseDescription1
                                oItemCASCProductAdditional.EndUseDescription2 = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).EndUseDescription2
                                oItemCASCProductAdditional.EndUseDescription3 = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).EndUseDescription3
                                oItemCASCProductAdditional.CompleteIndicator = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CompleteIndicator
                                oItemCASCProductAdditional.TaskID = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).TaskID
                                oItemCASCProductAdditional.TimeStamp = msInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).TimeStamp
                                oItemCASCProduct.ItemCASCProductAdditionals.Add(oItemCASCProductAdditional)
                                oItemCASCProductAdditional = Nothing
                            Next
                        End If
                        oItem.ItemCASCProducts.Add(oItemCASCProduct)
                        oItemCASCProduct = Nothing
                    Next
                End If

                ' The item is added after all its child lists are built.
                mobjItems.Add(oItem)
                oItem = Nothing
            Next
        End If

        ' Same rule as header and cargo: totals are copied only when all three keys are non-null.
        ' Otherwise an empty Summary replaces the previous one.
        mobjSummary = New Summary()
        If (msInPayment.Summary.JobNumber IsNot Nothing) And
            (msInPayment.Summary.CRNumber IsNot Nothing) And
            (msInPayment.Summary.UserID IsNot Nothing) Then
            mobjSummary.JobNumber = msInPayment.Summary.JobNumber
            mobjSummary.CRNumber = msInPayment.Summary.CRNumber
            mobjSummary.UserID = msInPayment.Summary.UserID
            ' NumberOfItems is taken from the message, not counted from mobjItems.
            mobjSummary.NumberOfItems = msInPayment.Summary.NumberOfItems
            mobjSummary.TotalCIFFOBAmount = msInPayment.Summary.TotalCIFFOBAmount

            mobjSummary.TotalOuterPackValue = msInPayment.Summary.TotalOuterPackValue
            mobjSummary.TotalOuterPackUOM = msInPayment.Summary.TotalOuterPackUOM

            mobjSummary.TotalGrossWeightValue = msInPayment.Summary.TotalGrossWeightValue
            mobjSummary.TotalGrossWeightUOM = msInPayment.Summary.TotalGrossWeightUOM

            mobjSummary.TotalGoodsServicesTaxAmount = msInPayment.Summary.TotalGoodsServicesTaxAmount
            mobjSummary.TotalExciseDutyAmount = msInPayment.Summary.TotalExciseDutyAmount
            mobjSummary.TotalCustomsDutyAmount = msInPayment.Summary.TotalCustomsDutyAmount
            ' TotalAmountPayable is copied as received, not summed here from the tax and duty
            ' totals.
            mobjSummary.TotalAmountPayable = msInPayment.Summary.TotalAmountPayable
            mobjSummary.TotalGoodsServicesTaxRefundAmount = msInPayment.Summary.TotalGoodsServicesTaxRefundAmount
            mobjSummary.TotalExciseDutyRefundAmount = msInPayment.Summary.TotalExciseDutyRefundAmount
            mobjSummary.TotalCustomsDutyRefundAmount = msInPayment.Summary.TotalCustomsDutyRefundAmount

            mobjSummary.TotalOtherTaxAmount = msInPayment.Summary.TotalOtherTaxAmount
            mobjSummary.TotalOtherTaxRefundAmount = msInPayment.Summary.TotalOtherTaxRefundAmount
            mobjSummary.CompleteIndicator = msInPayment.Summary.CompleteIndicator
            mobjSummary.TaskID = msInPayment.Summary.TaskID
            mobjSummary.TimeStamp = msInPayment.Summary.TimeStamp
        End If

    End Sub

#End Region

End Class
