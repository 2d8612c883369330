Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class Outward
    Inherits TradEConnectUC.BusinessBase

#Region "Methods"
    ''' <summary>
    ''' Copies the in-memory declaration into msOutward section by section, skipping records whose
    ''' required keys are Nothing or blank, then hands msOutward to the data layer. Arrays are
    ''' rebuilt on each call. Child records take their ItemNumber and parent sequence numbers from
    ''' the parent being copied.
    ''' </summary>
    Public Sub Save()
        Try
            'Define Struct Elements
            Dim objOutward As IOutward
            ' These counters are shared across sections; each section resets the one it uses
            ' before its loop.
            Dim intParentLoopCounter As Integer = 0
            Dim intChildLoopCounter As Integer = 0
            ' This counter has no initializer; it is set to 0 before first use.
            Dim intGrandChildLoopCounter As Integer
            Dim objStructHeaderRemarks As structHeaderRemarks
            Dim objStructHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode
            Dim objStructHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode
            Dim objStructCertificateDetails As structCertificateDetails
            Dim objStructCertificateDetailsOthers As structCertificateDetailsOthers
            Dim objStructCargoTransportEquipment As structCargoTransportEquipment
            Dim objStructTransport As structTransport
            Dim objStructParty As structParty
            Dim objStructLicence As structLicence
            Dim objStructSupportingDocumentReference As structSupportingDocumentReference
            Dim objStructItem As structItem
            Dim objStructItemDescription As structItemDescription
            Dim objStructItemMarksAndNumbers As structItemMarksAndNumbers
            Dim objStructItemCASCProduct As structItemCASCProduct
            Dim objStructItemCASCProductAdditional As structItemCASCProductAdditional

            'Define Loop Elements
            Dim objLoopHeaderRemarks As HeaderRemarks
            Dim objLoopHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
            Dim objLoopHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
            Dim objLoopCertificateDetails As CertificateDetails
            Dim objLoopCertificateDetailsOthers As CertificateDetailsOthers
            Dim objLoopCargoTransportEquipment As CargoTransportEquipment
            Dim objLoopTransport As Transport
            Dim objLoopParty As Party
            Dim objLoopLicence As Licence
            Dim objLoopSupportingDocRef As SupportingDocRef
            Dim objLoopItem As Item
            Dim objLoopItemDescription As ItemDescription
            Dim objLoopItemMarksAndNumbers As ItemMarksAndNumbers
            Dim objLoopItemCASCProduct As ItemCASCProduct
            Dim objLoopItemCASCProductAdditional As ItemCASCProductAdditional

            'Declaration for Item Certificate
            Dim intCertDescLoopCounter As Integer
            ' Certificate descriptions reuse the item description struct type, filled from
            ' ItemCertificateDescription objects.
            Dim objStructItemCertDesc As structItemDescription
            Dim objLoopItemCertDesc As ItemCertificateDescription

            'Trade Net Message
            'Map UC to Struct before saving thru WCF
            msOutward.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            ' Single-record sections are overwritten field by field on every save, with no key
            ' check, so msOutward holds the latest values after this method.
            msOutward.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msOutward.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msOutward.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msOutward.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msOutward.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msOutward.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msOutward.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msOutward.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msOutward.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msOutward.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msOutward.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msOutward.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msOutward.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            msOutward.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            'Header
            msOutward.Header.JobNumber = mobjHeader.JobNumber
            msOutward.Header.CRNumber = mobjHeader.CRNumber
            msOutward.Header.UserID = mobjHeader.UserID
            msOutward.Header.MessageReference = mobjHeader.MessageReference
            msOutward.Header.UCRID = mobjHeader.UCRID
            msOutward.Header.UCRDate = mobjHeader.UCRDate
            msOutward.Header.UCRSequence = mobjHeader.UCRSequence
            msOutward.Header.DeclarantID = mobjHeader.DeclarantID
            msOutward.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msOutward.Header.MessageType = mobjHeader.MessageType
            msOutward.Header.DeclarationType = mobjHeader.DeclarationType
            msOutward.Header.ApplicationType = mobjHeader.ApplicationType
            msOutward.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msOutward.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            msOutward.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msOutward.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msOutward.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msOutward.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msOutward.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            msOutward.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msOutward.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msOutward.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msOutward.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msOutward.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msOutward.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msOutward.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msOutward.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msOutward.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msOutward.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msOutward.Header.TaskID = mobjHeader.TaskID
            msOutward.Header.TimeStamp = mobjHeader.TimeStamp

            'Header Remarks
            ReDim msOutward.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            ' Remarks are copied without any key check, so the array length equals the collection
            ' count. For an empty collection, ReDim to -1 makes a zero-length array rather than
            ' failing. ReDim without Preserve drops the array from any earlier save.
            intParentLoopCounter = 0
            For Each objLoopHeaderRemarks In mobjHeaderRemarks
                objStructHeaderRemarks = New structHeaderRemarks
                objStructHeaderRemarks.JobNumber = objLoopHeaderRemarks.JobNumber
                objStructHeaderRemarks.CRNumber = objLoopHeaderRemarks.CRNumber
                objStructHeaderRemarks.UserID = objLoopHeaderRemarks.UserID
                objStructHeaderRemarks.SequenceNumber = objLoopHeaderRemarks.SequenceNumber
                objStructHeaderRemarks.Remarks = objLoopHeaderRemarks.Remarks
                objStructHeaderRemarks.CompleteIndicator = objLoopHeaderRemarks.CompleteIndicator
                objStructHeaderRemarks.TaskID = objLoopHeaderRemarks.TaskID
                objStructHeaderRemarks.TimeStamp = objLoopHeaderRemarks.TimeStamp
                msOutward.HeaderRemarks(intParentLoopCounter) = objStructHeaderRemarks
                objStructHeaderRemarks = Nothing
                intParentLoopCounter += 1
            Next objLoopHeaderRemarks
            objStructHeaderRemarks = Nothing

            '************************************************************
            'Header Customs Procedure Code
            'Header Customs Processing Code
            '************************************************************
            intChildLoopCounter = 0
            ' The array is sized to every procedure code before the key check, and
            ' intParentLoopCounter advances only for kept ones. Kept codes are packed from index 0
            ' and the remaining slots keep their default value. For example, 5 codes with 2
            ' rejected give an array of length 5, with indices 0 to 2 filled and 3 to 4 left at
            ' default.
            ReDim msOutward.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)
            intParentLoopCounter = 0
            For Each objLoopHeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes
                ' A Nothing entry is skipped before its fields are read. The length test has no
                ' Trim, so keys made only of spaces are kept here, unlike licences and items.
                If Not objLoopHeaderCustomsProcedureCode Is Nothing AndAlso _
                        (Not objLoopHeaderCustomsProcedureCode.JobNumber Is Nothing And _
                        Not objLoopHeaderCustomsProcedureCode.CRNumber Is Nothing And _
                        Not objLoopHeaderCustomsProcedureCode.UserID Is Nothing) AndAlso _
                        Not (Len(objLoopHeaderCustomsProcedureCode.JobNumber) = 0 Or _
                        Len(objLoopHeaderCustomsProcedureCode.CRNumber) = 0 Or _
                        Len(objLoopHeaderCustomsProcedureCode.UserID) = 0) Then

                    objStructHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode
                    'Map UC to Struct and save thru WCF
                    objStructHeaderCustomsProcedureCode.JobNumber = objLoopHeaderCustomsProcedureCode.JobNumber
                    objStructHeaderCustomsProcedureCode.CRNumber = objLoopHeaderCustomsProcedureCode.CRNumber
                    objStructHeaderCustomsProcedureCode.UserID = objLoopHeaderCustomsProcedureCode.UserID
                    objStructHeaderCustomsProcedureCode.SequenceNumber = objLoopHeaderCustomsProcedureCode.SequenceNumber
                    objStructHeaderCustomsProcedureCode.AdditionalProcedureCode = objLoopHeaderCustomsProcedureCode.AdditionalProcedureCode
                    objStructHeaderCustomsProcedureCode.CustomsProcedureCode = objLoopHeaderCustomsProcedureCode.CustomsProcedureCode
                    objStructHeaderCustomsProcedureCode.CustomsProcedureShortCode = objLoopHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    objStructHeaderCustomsProcedureCode.Description = objLoopHeaderCustomsProcedureCode.Description
                    ReDim objStructHeaderCustomsProcedureCode.CustomsProcessingCodes(objLoopHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)
                    ' Restarting at 0 for each procedure code packs every code's processing codes
                    ' from index 0 of its own array. If the count carried over from the previous
                    ' code, writes would go past the end of this array.
                    intChildLoopCounter = 0
                    For Each objLoopHeaderCustomsProcessingCode In objLoopHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes
                        If Not objLoopHeaderCustomsProcessingCode Is Nothing AndAlso _
                            (Not objLoopHeaderCustomsProcessingCode.JobNumber Is Nothing And _
                            Not objLoopHeaderCustomsProcessingCode.CRNumber Is Nothing And _
                            Not objLoopHeaderCustomsProcessingCode.UserID Is Nothing) AndAlso _
                            Not (Len(objLoopHeaderCustomsProcessingCode.JobNumber) = 0 Or _
                            Len(objLoopHeaderCustomsProcessingCode.CRNumber) = 0 Or _
                            Len(objLoopHeaderCustomsProcessingCode.UserID) = 0) Then

                            objStructHeaderCustomsProcessingCode = New structHeaderCustomsProcessingCode
                            'Map UC to Struct and save thru WCF
                            objStructHeaderCustomsProcessingCode.JobNumber = objLoopHeaderCustomsProcessingCode.JobNumber
                            objStructHeaderCustomsProcessingCode.CRNumber = objLoopHeaderCustomsProcessingCode.CRNumber
                            objStructHeaderCustomsProcessingCode.UserID = objLoopHeaderCustomsProcessingCode.UserID
                            ' SequenceNumber and CustomsProcedureCode come from the parent struct,
                            ' not from the processing code's own source object. Both must be
                            ' assigned on the parent before this loop starts; if those parent
                            ' assignments moved below the loop, every processing code would store
                            ' default values here.
                            objStructHeaderCustomsProcessingCode.SequenceNumber = objStructHeaderCustomsProcedureCode.SequenceNumber
                            objStructHeaderCustomsProcessingCode.CustomsProcedureCode = objStructHeaderCustomsProcedureCode.CustomsProcedureCode
                            objStructHeaderCustomsProcessingCode.AdditionalSequenceNumber = objLoopHeaderCustomsProcessingCode.AdditionalSequenceNumber
                            objStructHeaderCustomsProcessingCode.ProcessingCodeOne = objLoopHeaderCustomsProcessingCode.ProcessingCodeOne
                            objStructHeaderCustomsProcessingCode.ProcessingCodeTwo = objLoopHeaderCustomsProcessingCode.ProcessingCodeTwo
                            objStructHeaderCustomsProcessingCode.ProcessingCodeThree = objLoopHeaderCustomsProcessingCode.ProcessingCodeThree
                            objStructHeaderCustomsProcessingCode.CompleteIndicator = objLoopHeaderCustomsProcessingCode.CompleteIndicator
                            objStructHeaderCustomsProcessingCode.TaskID = objLoopHeaderCustomsProcessingCode.TaskID
                            objStructHeaderCustomsProcessingCode.TimeStamp = objLoopHeaderCustomsProcessingCode.TimeStamp
                            ' Rejected processing codes leave no gap before later kept ones;
                            ' unused slots at the end keep their default value.
                            objStructHeaderCustomsProcedureCode.CustomsProcessingCodes(intChildLoopCounter) = objStructHeaderCustomsProcessingCode
                            objStructHeaderCustomsProcessingCode = Nothing
                            intChildLoopCounter += 1
                        End If
                    Next objLoopHeaderCustomsProcessingCode

                    objStructHeaderCustomsProcedureCode.CompleteIndicator = objLoopHeaderCustomsProcedureCode.CompleteIndicator
                    objStructHeaderCustomsProcedureCode.TaskID = objLoopHeaderCustomsProcedureCode.TaskID
                    objStructHeaderCustomsProcedureCode.TimeStamp = objLoopHeaderCustomsProcedureCode.TimeStamp
                    ' Stored only after its processing codes and remaining fields are set. The
                    ' index advances only for kept codes.
                    msOutward.HeaderCustomsProcedureCode(intParentLoopCounter) = objStructHeaderCustomsProcedureCode
                    objStructHeaderCustomsProcedureCode = Nothing
                    intParentLoopCounter += 1
                End If
            Next objLoopHeaderCustomsProcedureCode
            objStructHeaderCustomsProcedureCode = Nothing

            '************************************************************
            'Certificate
            'Certificate Details
            'Certificate Details Others
            '************************************************************
            'Certificate
            msOutward.Certificate.JobNumber = mobjCertificate.JobNumber
            ' The certificate is copied as held, with no key check.
            msOutward.Certificate.CRNumber = mobjCertificate.CRNumber
            msOutward.Certificate.UserID = mobjCertificate.UserID
            msOutward.Certificate.ApplicationProductType = mobjCertificate.ApplicationProductType
            msOutward.Certificate.CurrencyCode = mobjCertificate.CurrencyCode
            msOutward.Certificate.EntryYear = mobjCertificate.EntryYear
            msOutward.Certificate.GSPDonorCountry = mobjCertificate.GSPDonorCountry
            msOutward.Certificate.PreferenceContentPercent = mobjCertificate.PreferenceContentPercent
            msOutward.Certificate.CompleteIndicator = mobjCertificate.CompleteIndicator
            msOutward.Certificate.TaskID = mobjCertificate.TaskID
            msOutward.Certificate.TimeStamp = mobjCertificate.TimeStamp

            'Certificate Details
            ReDim msOutward.Certificate.CertificateDetails(mobjCertificate.CertificateDetails.Count - 1)
            ' Every certificate detail is copied, so the array is filled end to end.
            intParentLoopCounter = 0
            For Each objLoopCertificateDetails In mobjCertificate.CertificateDetails
                ' Unlike the other loops, no New is called here. Each record starts from the value
                ' left by the reset at the end of the previous pass, so that reset must stay if
                ' fields are ever left unassigned below.
                objStructCertificateDetails.CertificateType = objLoopCertificateDetails.CertificateType
                objStructCertificateDetails.CompleteIndicator = objLoopCertificateDetails.CompleteIndicator
                objStructCertificateDetails.CopiesNumeric = objLoopCertificateDetails.CopiesNumeric
                objStructCertificateDetails.CRNumber = objLoopCertificateDetails.CRNumber
                objStructCertificateDetails.JobNumber = objLoopCertificateDetails.JobNumber
                objStructCertificateDetails.SequenceNumber = objLoopCertificateDetails.SequenceNumber
                objStructCertificateDetails.TaskID = objLoopCertificateDetails.TaskID
                objStructCertificateDetails.TimeStamp = objLoopCertificateDetails.TimeStamp
                objStructCertificateDetails.UserID = objLoopCertificateDetails.UserID
                msOutward.Certificate.CertificateDetails(intParentLoopCounter) = objStructCertificateDetails
                objStructCertificateDetails = Nothing
                intParentLoopCounter += 1
            Next objLoopCertificateDetails
            objStructCertificateDetails = Nothing

            'Certificate Details Others
            ReDim msOutward.Certificate.CertificateDetailsOthers(mobjCertificate.CertificateDetailsOthers.Count - 1)
            ' As with the details above, every entry is copied with no key check and no New.
            intParentLoopCounter = 0
            For Each objLoopCertificateDetailsOthers In mobjCertificate.CertificateDetailsOthers
                objStructCertificateDetailsOthers.JobNumber = objLoopCertificateDetailsOthers.JobNumber
                objStructCertificateDetailsOthers.CRNumber = objLoopCertificateDetailsOthers.CRNumber
                objStructCertificateDetailsOthers.UserID = objLoopCertificateDetailsOthers.UserID
                objStructCertificateDetailsOthers.DetailsType = objLoopCertificateDetailsOthers.DetailsType
                objStructCertificateDetailsOthers.SequenceNumber = objLoopCertificateDetailsOthers.SequenceNumber
                objStructCertificateDetailsOthers.DetailsItem = objLoopCertificateDetailsOthers.DetailsItem
                objStructCertificateDetailsOthers.CompleteIndicator = objLoopCertificateDetailsOthers.CompleteIndicator
                objStructCertificateDetailsOthers.TaskID = objLoopCertificateDetailsOthers.TaskID
                objStructCertificateDetailsOthers.TimeStamp = objLoopCertificateDetailsOthers.TimeStamp
                msOutward.Certificate.CertificateDetailsOthers(intParentLoopCounter) = objStructCertificateDetailsOthers
                objStructCertificateDetailsOthers = Nothing
                intParentLoopCounter += 1
            Next objLoopCertificateDetailsOthers
            objStructCertificateDetailsOthers = Nothing

            '************************************************************
            'Cargo
            '************************************************************
            'Cargo Details
            msOutward.Cargo.JobNumber = mobjCargo.JobNumber
            ' Cargo is a single record copied without a key check.
            msOutward.Cargo.CRNumber = mobjCargo.CRNumber
            msOutward.Cargo.UserID = mobjCargo.UserID
            msOutward.Cargo.CargoPackingType = mobjCargo.CargoPackingType
            msOutward.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            msOutward.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msOutward.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msOutward.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory
            msOutward.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            msOutward.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msOutward.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msOutward.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory
            msOutward.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            msOutward.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msOutward.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory
            msOutward.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            msOutward.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msOutward.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msOutward.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msOutward.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msOutward.Cargo.TaskID = mobjCargo.TaskID
            msOutward.Cargo.TimeStamp = mobjCargo.TimeStamp

            'Cargo Transport Equipments
            ReDim msOutward.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)
            ' Every equipment entry is copied, so the array is filled end to end. An empty
            ' collection gives a zero-length array.
            intParentLoopCounter = 0
            For Each objLoopCargoTransportEquipment In mobjCargoTransportEquipments
                objStructCargoTransportEquipment = New structCargoTransportEquipment
                objStructCargoTransportEquipment.JobNumber = objLoopCargoTransportEquipment.JobNumber
                objStructCargoTransportEquipment.CRNumber = objLoopCargoTransportEquipment.CRNumber
                objStructCargoTransportEquipment.UserID = objLoopCargoTransportEquipment.UserID
                objStructCargoTransportEquipment.SequenceNumber = objLoopCargoTransportEquipment.SequenceNumber
                objStructCargoTransportEquipment.EquipmentID = objLoopCargoTransportEquipment.EquipmentID
                objStructCargoTransportEquipment.TypeCode = objLoopCargoTransportEquipment.TypeCode
                objStructCargoTransportEquipment.SizeCode = objLoopCargoTransportEquipment.SizeCode
                objStructCargoTransportEquipment.SizeTypeCode = objLoopCargoTransportEquipment.SizeTypeCode
                objStructCargoTransportEquipment.EquipmentWeightMeasureNumeric = objLoopCargoTransportEquipment.EquipmentWeightMeasureNumeric
                objStructCargoTransportEquipment.TransportEquipmentSealID = objLoopCargoTransportEquipment.TransportEquipmentSealID
                objStructCargoTransportEquipment.CompleteIndicator = objLoopCargoTransportEquipment.CompleteIndicator
                objStructCargoTransportEquipment.TaskID = objLoopCargoTransportEquipment.TaskID
                objStructCargoTransportEquipment.TimeStamp = objLoopCargoTransportEquipment.TimeStamp
                msOutward.CargoTransportEquipments(intParentLoopCounter) = objStructCargoTransportEquipment
                objStructCargoTransportEquipment = Nothing
                intParentLoopCounter += 1
            Next objLoopCargoTransportEquipment
            objStructCargoTransportEquipment = Nothing

            '************************************************************
            'Transport
            '************************************************************
            'Initialize Transports
            ReDim msOutward.Transports(mobjTransports.Count - 1)

            ' Transports are copied in collection order without a key check.
            intParentLoopCounter = 0
            For Each objLoopTransport In mobjTransports
                objStructTransport = New structTransport
                objStructTransport.JobNumber = objLoopTransport.JobNumber
                objStructTransport.CRNumber = objLoopTransport.CRNumber
                objStructTransport.UserID = objLoopTransport.UserID
                objStructTransport.SequenceNumber = objLoopTransport.SequenceNumber
                objStructTransport.Direction = objLoopTransport.Direction
                objStructTransport.TransportModeCode = objLoopTransport.TransportModeCode
                objStructTransport.TransportID = objLoopTransport.TransportID
                objStructTransport.VesselName = objLoopTransport.VesselName
                objStructTransport.MAWBOUCROBLNumber = objLoopTransport.MAWBOUCROBLNumber
                objStructTransport.VesselLocationShortCode = objLoopTransport.VesselLocationShortCode
                objStructTransport.VesselLocationCode = objLoopTransport.VesselLocationCode
                objStructTransport.VesselLocationName = objLoopTransport.VesselLocationName
                objStructTransport.ArrivalDate = objLoopTransport.ArrivalDate
                objStructTransport.LoadingPort = objLoopTransport.LoadingPort
                objStructTransport.VesselType = objLoopTransport.VesselType
                objStructTransport.NetRegisterTonnage = objLoopTransport.NetRegisterTonnage
                objStructTransport.VesselNationality = objLoopTransport.VesselNationality
                objStructTransport.TowingVesselID = objLoopTransport.TowingVesselID
                objStructTransport.TowingVesselName = objLoopTransport.TowingVesselName
                objStructTransport.LoadingNextPort = objLoopTransport.LoadingNextPort
                objStructTransport.LoadingFinalPort = objLoopTransport.LoadingFinalPort
                objStructTransport.DepartureDate = objLoopTransport.DepartureDate
                objStructTransport.DischargePort = objLoopTransport.DischargePort
                objStructTransport.FinalDestinationCountry = objLoopTransport.FinalDestinationCountry
                objStructTransport.CompleteIndicator = objLoopTransport.CompleteIndicator
                objStructTransport.TaskID = objLoopTransport.TaskID
                objStructTransport.TimeStamp = objLoopTransport.TimeStamp
                msOutward.Transports(intParentLoopCounter) = objStructTransport
                objStructTransport = Nothing
                intParentLoopCounter += 1
            Next objLoopTransport
            objStructTransport = Nothing
            '************************************************************

            '************************************************************
            'Party
            '************************************************************
            ReDim msOutward.Parties(mobjParties.Count - 1)
            ' Parties are copied in collection order without a key check.
            intParentLoopCounter = 0
            For Each objLoopParty In mobjParties
                objStructParty = New structParty
                objStructParty.JobNumber = objLoopParty.JobNumber
                objStructParty.CRNumber = objLoopParty.CRNumber
                objStructParty.UserID = objLoopParty.UserID
                objStructParty.Type = objLoopParty.Type
                objStructParty.ShortCode = objLoopParty.ShortCode
                objStructParty.ICNumber = objLoopParty.ICNumber
                objStructParty.Name1 = objLoopParty.Name1
                objStructParty.Name2 = objLoopParty.Name2
                objStructParty.Name3 = objLoopParty.Name3
                objStructParty.TelephoneNumber = objLoopParty.TelephoneNumber
                objStructParty.PartyCRNumber = objLoopParty.PartyCRNumber
                objStructParty.PartyName1 = objLoopParty.PartyName1
                objStructParty.PartyName2 = objLoopParty.PartyName2
                objStructParty.PartyName3 = objLoopParty.PartyName3
                objStructParty.PartyAddress1 = objLoopParty.PartyAddress1
                objStructParty.PartyAddress2 = objLoopParty.PartyAddress2
                objStructParty.PartyAddress3 = objLoopParty.PartyAddress3
                objStructParty.CityName = objLoopParty.CityName
                objStructParty.CountrySubentityCode = objLoopParty.CountrySubentityCode
                objStructParty.CountrySubentity = objLoopParty.CountrySubentity
                objStructParty.PostalZone = objLoopParty.PostalZone
                objStructParty.CountryCode = objLoopParty.CountryCode
                objStructParty.CompleteIndicator = objLoopParty.CompleteIndicator
                objStructParty.TaskID = objLoopParty.TaskID
                objStructParty.TimeStamp = objLoopParty.TimeStamp
                msOutward.Parties(intParentLoopCounter) = objStructParty
                objStructParty = Nothing
                intParentLoopCounter += 1
            Next objLoopParty
            objStructParty = Nothing

            '************************************************************
            'Licences
            '************************************************************
            ReDim msOutward.Licences(mobjLicences.Count - 1)
            intParentLoopCounter = 0
            For Each objLoopLicence In mobjLicences
                ' Trim makes a value of only spaces count as blank, so such a licence is skipped.
                ' The licence itself is read without a Nothing guard, so every element of
                ' mobjLicences must be an object. And and Or evaluate every operand, but Len and
                ' Trim accept Nothing, so that does no harm here.
                If (Not objLoopLicence.JobNumber Is Nothing And Not _
                    objLoopLicence.CRNumber Is Nothing And _
                    Not objLoopLicence.UserID Is Nothing And _
                    Not objLoopLicence.IDNumber Is Nothing) AndAlso _
                Not (Len(Trim(objLoopLicence.JobNumber)) = 0 Or _
                Len(Trim(objLoopLicence.CRNumber)) = 0 Or _
                Len(Trim(objLoopLicence.UserID)) = 0 Or _
                Len(Trim(objLoopLicence.IDNumber)) = 0) Then
                    objStructLicence = New structLicence
                    objStructLicence.JobNumber = objLoopLicence.JobNumber
                    objStructLicence.CRNumber = objLoopLicence.CRNumber
                    objStructLicence.UserID = objLoopLicence.UserID
                    objStructLicence.SequenceNumber = objLoopLicence.SequenceNumber
                    objStructLicence.IDNumber = objLoopLicence.IDNumber
                    objStructLicence.CompleteIndicator = objLoopLicence.CompleteIndicator
                    objStructLicence.TaskID = objLoopLicence.TaskID
                    objStructLicence.TimeStamp = objLoopLicence.TimeStamp
                    msOutward.Licences(intParentLoopCounter) = objStructLicence
                    objStructLicence = Nothing
                    intParentLoopCounter += 1
                End If
            Next objLoopLicence
            objStructLicence = Nothing

            '************************************************************
            'Supporting Document
            '************************************************************
            ReDim msOutward.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            ' Same rule as licences, with DocumentID as the fourth required key. Whitespace-only
            ' keys count as blank, and each element must not be Nothing.
            intParentLoopCounter = 0
            For Each objLoopSupportingDocRef In mobjSupportingDocRefs
                If (Not objLoopSupportingDocRef.JobNumber Is Nothing And Not _
                    objLoopSupportingDocRef.CRNumber Is Nothing And _
                    Not objLoopSupportingDocRef.UserID Is Nothing And _
                    Not objLoopSupportingDocRef.DocumentID Is Nothing) AndAlso _
                Not (Len(Trim(objLoopSupportingDocRef.JobNumber)) = 0 Or _
                Len(Trim(objLoopSupportingDocRef.CRNumber)) = 0 Or _
                Len(Trim(objLoopSupportingDocRef.UserID)) = 0 Or _
                Len(Trim(objLoopSupportingDocRef.DocumentID)) = 0) Then
                    objStructSupportingDocumentReference = New structSupportingDocumentReference
                    objStructSupportingDocumentReference.JobNumber = objLoopSupportingDocRef.JobNumber
                    objStructSupportingDocumentReference.CRNumber = objLoopSupportingDocRef.CRNumber
                    objStructSupportingDocumentReference.UserID = objLoopSupportingDocRef.UserID
                    objStructSupportingDocumentReference.SequenceNumber = objLoopSupportingDocRef.SequenceNumber
                    objStructSupportingDocumentReference.DocumentID = objLoopSupportingDocRef.DocumentID
                    objStructSupportingDocumentReference.FileName = objLoopSupportingDocRef.FileName
                    objStructSupportingDocumentReference.CompleteIndicator = objLoopSupportingDocRef.CompleteIndicator
                    objStructSupportingDocumentReference.TaskID = objLoopSupportingDocRef.TaskID
                    objStructSupportingDocumentReference.TimeStamp = objLoopSupportingDocRef.TimeStamp
                    msOutward.SupportingDocumentReferences(intParentLoopCounter) = objStructSupportingDocumentReference
                    objStructSupportingDocumentReference = Nothing
                    intParentLoopCounter += 1
                End If
            Next objLoopSupportingDocRef
            objStructSupportingDocumentReference = Nothing

            'Items
            '**************************
            'Items
            'Item Descriptions
            'Item Marks And Numbers
            'Item CASC Products
            'Item CASC Product Additionals
            '*****************
            ' Required attributes for saving must not be cleared/blank
            ' Going to be firm on this this entity, by not saving this record with blank required info
            ' Valid Cases: Item (HSCode), ItemDesc (JobNumber,Descriptiontype, Description1)
            '*****************
            ReDim msOutward.Items(mobjItems.TotalItemCount - 1)
            ' The items array is sized from TotalItemCount rather than Count, and the index below
            ' advances only for items that pass the key check. Writing past the last slot throws
            ' IndexOutOfRangeException, so TotalItemCount must be at least the number of kept
            ' items. Any extra slots keep their default value.
            intParentLoopCounter = 0

            intChildLoopCounter = 0
            intGrandChildLoopCounter = 0

            For Each objLoopItem In mobjItems
                ' The element check comes first with AndAlso, so no member is read from a Nothing
                ' item. JobNumber, CRNumber, UserID and HSCode are trimmed. An item whose HSCode
                ' is only spaces is skipped together with all its descriptions, marks, CASC
                ' products and certificate.
                If Not objLoopItem Is Nothing AndAlso _
                    (Not objLoopItem.JobNumber Is Nothing And Not _
                    objLoopItem.CRNumber Is Nothing And _
                    Not objLoopItem.UserID Is Nothing And _
                    Not objLoopItem.HSCode Is Nothing) AndAlso _
                Not (Len(Trim(objLoopItem.JobNumber)) = 0 Or _
                Len(Trim(objLoopItem.CRNumber)) = 0 Or _
                Len(Trim(objLoopItem.UserID)) = 0 Or _
                Len(Trim(objLoopItem.HSCode)) = 0) Then
                    ' A new struct for each kept item keeps the child arrays and ItemCertificate
                    ' of the previous item from carrying over.
                    objStructItem = New structItem
                    'Item level
                    objStructItem.JobNumber = objLoopItem.JobNumber
                    objStructItem.CRNumber = objLoopItem.CRNumber
                    objStructItem.UserID = objLoopItem.UserID
                    objStructItem.SequenceNumber = objLoopItem.SequenceNumber
                    objStructItem.HSCode = objLoopItem.HSCode
                    objStructItem.ShortCode = objLoopItem.ShortCode
                    objStructItem.HSType = objLoopItem.HSType
                    objStructItem.DutyRateType = objLoopItem.DutyRateType
                    objStructItem.DutiableIndicator = objLoopItem.DutiableIndicator
                    objStructItem.ControlledIndicator = objLoopItem.ControlledIndicator
                    objStructItem.ItemQuantity = objLoopItem.ItemQuantity
                    objStructItem.ItemUOM = objLoopItem.ItemUOM
                    objStructItem.TotalDutiableQuantity = objLoopItem.TotalDutiableQuantity
                    objStructItem.TotalDutiableUOM = objLoopItem.TotalDutiableUOM
                    objStructItem.DutiableQuantity = objLoopItem.DutiableQuantity
                    objStructItem.DutiableUOM = objLoopItem.DutiableUOM
                    objStructItem.AlcoholPercentQuantity = objLoopItem.AlcoholPercentQuantity
                    objStructItem.AlcoholPercentUOM = objLoopItem.AlcoholPercentUOM
                    objStructItem.CountryOrigin = objLoopItem.CountryOrigin
                    objStructItem.CIFFOBAmount = objLoopItem.CIFFOBAmount
                    objStructItem.LastSellingPriceAmount = objLoopItem.LastSellingPriceAmount
                    objStructItem.UnitPriceAmount = objLoopItem.UnitPriceAmount
                    objStructItem.UnitPriceCurrencyCode = objLoopItem.UnitPriceCurrencyCode
                    objStructItem.UnitPriceExchangeRate = objLoopItem.UnitPriceExchangeRate
                    objStructItem.OptionalItemChargeAmount = objLoopItem.OptionalItemChargeAmount
                    objStructItem.OptionalItemChargeCurrencyCode = objLoopItem.OptionalItemChargeCurrencyCode
                    objStructItem.OptionalItemChargeExchangeRate = objLoopItem.OptionalItemChargeExchangeRate
                    objStructItem.BrandName = objLoopItem.BrandName
                    objStructItem.ModelDescription = objLoopItem.ModelDescription
                    objStructItem.DangerousGoodsIndicator = objLoopItem.DangerousGoodsIndicator
                    objStructItem.OuterPackQuantity = objLoopItem.OuterPackQuantity
                    objStructItem.OuterPackUOM = objLoopItem.OuterPackUOM
                    objStructItem.InPackQuantity = objLoopItem.InPackQuantity
                    objStructItem.InPackUOM = objLoopItem.InPackUOM
                    objStructItem.InnerPackQuantity = objLoopItem.InnerPackQuantity
                    objStructItem.InnerPackUOM = objLoopItem.InnerPackUOM
                    objStructItem.InmostPackQuantity = objLoopItem.InmostPackQuantity
                    objStructItem.InmostPackUOM = objLoopItem.InmostPackUOM
                    objStructItem.CurrentLotNumber = objLoopItem.CurrentLotNumber
                    objStructItem.PreviousLotNumber = objLoopItem.PreviousLotNumber
                    objStructItem.Marking = objLoopItem.Marking
                    objStructItem.InMAWBOUCROBLNumber = objLoopItem.InMAWBOUCROBLNumber
                    objStructItem.OutMAWBOUCROBLNumber = objLoopItem.OutMAWBOUCROBLNumber
                    objStructItem.InHAWBHUCRHBLNumber = objLoopItem.InHAWBHUCRHBLNumber
                    objStructItem.OutHAWBHUCRHBLNumber = objLoopItem.OutHAWBHUCRHBLNumber
                    objStructItem.ItemInvoiceNumber = objLoopItem.ItemInvoiceNumber
                    objStructItem.EngineCapacityValue = objLoopItem.EngineCapacityValue
                    objStructItem.EngineCapacityCode = objLoopItem.EngineCapacityCode
                    objStructItem.VehicleType = objLoopItem.VehicleType
                    objStructItem.VehicleRegistrationNumber = objLoopItem.VehicleRegistrationNumber
                    objStructItem.OriginalRegistrationDate = objLoopItem.OriginalRegistrationDate
                    objStructItem.PreferentialCode = objLoopItem.PreferentialCode
                    objStructItem.GoodsServicesTaxPercent = objLoopItem.GoodsServicesTaxPercent
                    objStructItem.GoodsServicesTaxAmount = objLoopItem.GoodsServicesTaxAmount
                    objStructItem.ExciseDutyRateValue = objLoopItem.ExciseDutyRateValue
                    objStructItem.ExciseDutyRateUOM = objLoopItem.ExciseDutyRateUOM
                    objStructItem.ExciseDutyRateAmount = objLoopItem.ExciseDutyRateAmount
                    objStructItem.CustomsDutyRateValue = objLoopItem.CustomsDutyRateValue
                    objStructItem.CustomsDutyRateUOM = objLoopItem.CustomsDutyRateUOM
                    objStructItem.CustomsDutyRateAmount = objLoopItem.CustomsDutyRateAmount
                    objStructItem.OtherTaxRateValue = objLoopItem.OtherTaxRateValue
                    objStructItem.OtherTaxRateUOM = objLoopItem.OtherTaxRateUOM
                    objStructItem.OtherTaxAmount = objLoopItem.OtherTaxAmount
                    objStructItem.GoodsServicesTaxRefundAmount = objLoopItem.GoodsServicesTaxRefundAmount
                    objStructItem.ExciseDutyRefundAmount = objLoopItem.ExciseDutyRefundAmount
                    objStructItem.CustomsDutyRefundAmount = objLoopItem.CustomsDutyRefundAmount
                    objStructItem.OtherTaxRefundAmount = objLoopItem.OtherTaxRefundAmount

                    'Item Description
                    intChildLoopCounter = 0
                    ' The description counter is restarted just above, so each item's descriptions
                    ' are packed from 0. Rejected descriptions leave default slots at the end of
                    ' this array.
                    ReDim objStructItem.ItemDescriptions(objLoopItem.ItemDescriptions.Count - 1)
                    For Each objLoopItemDescription In objLoopItem.ItemDescriptions
                        ' Len returns 0 for Nothing, so DescriptionType and Description1 are
                        ' rejected when Nothing or empty, even though only the first three fields
                        ' are null-checked. There is no Trim, so a value made only of spaces still
                        ' passes here, unlike the item check above.
                        If (Not objLoopItemDescription.JobNumber Is Nothing And Not _
                            objLoopItemDescription.CRNumber Is Nothing And _
                            Not objLoopItemDescription.UserID Is Nothing) AndAlso _
                        Not (Len(objLoopItemDescription.JobNumber) = 0 Or _
                        Len(objLoopItemDescription.CRNumber) = 0 Or _
                        Len(objLoopItemDescription.UserID) = 0 Or _
                        Len(objLoopItemDescription.DescriptionType) = 0 Or _
                        Len(objLoopItemDescription.Description1) = 0) Then
                            objStructItemDescription = New structItemDescription
                            objStructItemDescription.JobNumber = objLoopItemDescription.JobNumber
                            objStructItemDescription.CRNumber = objLoopItemDescription.CRNumber
                            objStructItemDescription.UserID = objLoopItemDescription.UserID
                            ' ItemNumber is the owning item's SequenceNumber, which ties the
                            ' description to its item. The description's own SequenceNumber counts
                            ' only within that item.
                            objStructItemDescription.ItemNumber = objLoopItem.SequenceNumber
                            objStructItemDescription.DescriptionType = objLoopItemDescription.DescriptionType
                            objStructItemDescription.SequenceNumber = objLoopItemDescription.SequenceNumber
                            objStructItemDescription.Description1 = objLoopItemDescription.Description1
                            objStructItemDescription.Description2 = objLoopItemDescription.Description2
                            objStructItemDescription.Description3 = objLoopItemDescription.Description3
                            objStructItemDescription.Description4 = objLoopItemDescription.Description4
                            objStructItemDescription.Description5 = objLoopItemDescription.Description5
                            objStructItemDescription.Description6 = objLoopItemDescription.Description6
                            objStructItemDescription.Description7 = objLoopItemDescription.Description7
                            objStructItemDescription.Description8 = objLoopItemDescription.Description8
                            objStructItemDescription.Description9 = objLoopItemDescription.Description9
                            objStructItemDescription.Description10 = objLoopItemDescription.Description10
                            objStructItemDescription.Description11 = objLoopItemDescription.Description11
                            objStructItemDescription.CompleteIndicator = objLoopItemDescription.CompleteIndicator
                            objStructItemDescription.TaskID = objLoopItemDescription.TaskID
                            objStructItemDescription.TimeStamp = objLoopItemDescription.TimeStamp
                            objStructItem.ItemDescriptions(intChildLoopCounter) = objStructItemDescription
                            objStructItemDescription = Nothing
                            intChildLoopCounter += 1
                        End If
                    Next objLoopItemDescription

                    'Item Marks And Numbers
                    intChildLoopCounter = 0
                    ' Marks and numbers are packed the same way. Only JobNumber, CRNumber and
                    ' UserID are required, without Trim.
                    ReDim objStructItem.ItemMarksAndNumbers(objLoopItem.ItemMarksAndNumbers.Count - 1)
                    For Each objLoopItemMarksAndNumbers In objLoopItem.ItemMarksAndNumbers
                        If (Not objLoopItemMarksAndNumbers.JobNumber Is Nothing And Not _
                            objLoopItemMarksAndNumbers.CRNumber Is Nothing And _
                            Not objLoopItemMarksAndNumbers.UserID Is Nothing) AndAlso _
                        Not (Len(objLoopItemMarksAndNumbers.JobNumber) = 0 Or _
                        Len(objLoopItemMarksAndNumbers.CRNumber) = 0 Or _
                        Len(objLoopItemMarksAndNumbers.UserID) = 0) Then
                            objStructItemMarksAndNumbers = New structItemMarksAndNumbers
                            objStructItemMarksAndNumbers.JobNumber = objLoopItemMarksAndNumbers.JobNumber
                            objStructItemMarksAndNumbers.CRNumber = objLoopItemMarksAndNumbers.CRNumber
                            objStructItemMarksAndNumbers.UserID = objLoopItemMarksAndNumbers.UserID
                            objStructItemMarksAndNumbers.ItemNumber = objLoopItem.SequenceNumber
                            objStructItemMarksAndNumbers.SequenceNumber = objLoopItemMarksAndNumbers.SequenceNumber
                            objStructItemMarksAndNumbers.MarksAndNumbers = objLoopItemMarksAndNumbers.MarksAndNumbers
                            objStructItemMarksAndNumbers.CompleteIndicator = objLoopItemMarksAndNumbers.CompleteIndicator
                            objStructItemMarksAndNumbers.TaskID = objLoopItemMarksAndNumbers.TaskID
                            objStructItemMarksAndNumbers.TimeStamp = objLoopItemMarksAndNumbers.TimeStamp
                            objStructItem.ItemMarksAndNumbers(intChildLoopCounter) = objStructItemMarksAndNumbers
                            objStructItemMarksAndNumbers = Nothing
                            intChildLoopCounter += 1
                        End If
                    Next objLoopItemMarksAndNumbers

                    'Item CASC Products
                    intChildLoopCounter = 0
                    ' CASC products need only the three keys. A rejected product drops all its
                    ' additionals with it.
                    ReDim objStructItem.ItemCASCProducts(objLoopItem.ItemCASCProducts.Count - 1)
                    For Each objLoopItemCASCProduct In objLoopItem.ItemCASCProducts
                        If (Not objLoopItemCASCProduct.JobNumber Is Nothing And Not _
                            objLoopItemCASCProduct.CRNumber Is Nothing And _
                            Not objLoopItemCASCProduct.UserID Is Nothing) AndAlso _
                        Not (Len(objLoopItemCASCProduct.JobNumber) = 0 Or _
                        Len(objLoopItemCASCProduct.CRNumber) = 0 Or _
                        Len(objLoopItemCASCProduct.UserID) = 0) Then
                            objStructItemCASCProduct = New structItemCASCProduct
                            objStructItemCASCProduct.JobNumber = objLoopItemCASCProduct.JobNumber
                            objStructItemCASCProduct.CRNumber = objLoopItemCASCProduct.CRNumber
                            objStructItemCASCProduct.UserID = objLoopItemCASCProduct.UserID
                            objStructItemCASCProduct.ItemNumber = objLoopItem.SequenceNumber
                            objStructItemCASCProduct.SequenceNumber = objLoopItemCASCProduct.SequenceNumber
                            objStructItemCASCProduct.CASCProductCode = objLoopItemCASCProduct.CASCProductCode
                            objStructItemCASCProduct.CASCProductQuantity = objLoopItemCASCProduct.CASCProductQuantity
                            objStructItemCASCProduct.CASCProductUOM = objLoopItemCASCProduct.CASCProductUOM
                            ' Item CASC Product Additional
                            intGrandChildLoopCounter = 0
                            ' Each CASC product gets its own array sized to all its additionals.
                            ' The grandchild counter is restarted just above, so packing starts at
                            ' 0 for each product.
                            ReDim objStructItemCASCProduct.ItemCASCProductAdditionals(objLoopItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                            For Each objLoopItemCASCProductAdditional In objLoopItemCASCProduct.ItemCASCProductAdditionals
                                If (Not objLoopItemCASCProductAdditional.JobNumber Is Nothing And Not _
                                    objLoopItemCASCProductAdditional.CRNumber Is Nothing And _
                                    Not objLoopItemCASCProductAdditional.UserID Is Nothing) AndAlso _
                                Not (Len(objLoopItemCASCProductAdditional.JobNumber) = 0 Or _
                                Len(objLoopItemCASCProductAdditional.CRNumber) = 0 Or _
                                Len(objLoopItemCASCProductAdditional.UserID) = 0) Then
                                    objStructItemCASCProductAdditional = New structItemCASCProductAdditional
                                    objStructItemCASCProductAdditional.JobNumber = objLoopItemCASCProductAdditional.JobNumber
                                    objStructItemCASCProductAdditional.CRNumber = objLoopItemCASCProductAdditional.CRNumber
                                    objStructItemCASCProductAdditional.UserID = objLoopItemCASCProductAdditional.UserID
                                    objStructItemCASCProductAdditional.ItemNumber = objLoopItem.SequenceNumber
                                    ' SequenceNumber is the parent CASC product's number and
                                    ' ItemNumber is the item's, so each additional carries the
                                    ' keys of both ancestors. Its own position within the product
                                    ' is AdditionalSequenceNumber.
                                    objStructItemCASCProductAdditional.SequenceNumber = objLoopItemCASCProduct.SequenceNumber
                                    objStructItemCASCProductAdditional.CASCProductCode = objLoopItemCASCProductAdditional.CASCProductCode
                                    objStructItemCASCProductAdditional.AdditionalSequenceNumber = objLoopItemCASCProductAdditional.AdditionalSequenceNumber
                                    objStructItemCASCProductAdditional.CASCCodeOne = objLoopItemCASCProductAdditional.CASCCodeOne
                                    objStructItemCASCProductAdditional.CASCCodeTwo = objLoopItemCASCProductAdditional.CASCCodeTwo
                                    objStructItemCASCProductAdditional.CASCCodeThree = objLoopItemCASCProductAdditional.CASCCodeThree
                                    objStructItemCASCProductAdditional.EndUseDescription1 = objLoopItemCASCProductAdditional.EndUseDescription1
                                    objStructItemCASCProductAdditional.EndUseDescription2 = objLoopItemCASCProductAdditional.EndUseDescription2
                                    objStructItemCASCProductAdditional.EndUseDescription3 = objLoopItemCASCProductAdditional.EndUseDescription3
                                    objStructItemCASCProductAdditional.CompleteIndicator = objLoopItemCASCProductAdditional.CompleteIndicator
                                    objStructItemCASCProductAdditional.TaskID = objLoopItemCASCProductAdditional.TaskID
                                    objStructItemCASCProductAdditional.TimeStamp = objLoopItemCASCProductAdditional.TimeStamp
                                    ' The index advances only for kept additionals.
                                    objStructItemCASCProduct.ItemCASCProductAdditionals(intGrandChildLoopCounter) = objStructItemCASCProductAdditional
                                    objStructItemCASCProductAdditional = Nothing
                                    intGrandChildLoopCounter += 1
                                End If
                            Next objLoopItemCASCProductAdditional
                            objStructItemCASCProduct.CompleteIndicator = objLoopItemCASCProduct.CompleteIndicator
                            objStructItemCASCProduct.TaskID = objLoopItemCASCProduct.TaskID
                            objStructItemCASCProduct.TimeStamp = objLoopItemCASCProduct.TimeStamp
                            objStructItem.ItemCASCProducts(intChildLoopCounter) = objStructItemCASCProduct
                            objStructItemCASCProduct = Nothing
                            intChildLoopCounter += 1
                        End If
                    Next objLoopItemCASCProduct

                    'Item Certificate
                    If Not objLoopItem.ItemCertificate Is Nothing Then
                        ' The item certificate is filled only when one is present; otherwise
                        ' ItemCertificate stays as New structItem left it. ItemNumber is again
                        ' taken from the item, not from the certificate.
                        objStructItem.ItemCertificate.JobNumber = objLoopItem.ItemCertificate.JobNumber
                        objStructItem.ItemCertificate.CRNumber = objLoopItem.ItemCertificate.CRNumber
                        objStructItem.ItemCertificate.UserID = objLoopItem.ItemCertificate.UserID
                        objStructItem.ItemCertificate.ItemNumber = objLoopItem.SequenceNumber
                        objStructItem.ItemCertificate.ItemCertificateQuantity = objLoopItem.ItemCertificate.ItemCertificateQuantity
                        objStructItem.ItemCertificate.ItemCertificateUOM = objLoopItem.ItemCertificate.ItemCertificateUOM
                        objStructItem.ItemCertificate.ItemValue = objLoopItem.ItemCertificate.ItemValue
                        objStructItem.ItemCertificate.CIFFOBAmount = objLoopItem.ItemCertificate.CIFFOBAmount
                        objStructItem.ItemCertificate.ManufacturingCostDate = objLoopItem.ItemCertificate.ManufacturingCostDate
                        objStructItem.ItemCertificate.TextileCategoryCode = objLoopItem.ItemCertificate.TextileCategoryCode
                        objStructItem.ItemCertificate.TextileQuotaQuantity = objLoopItem.ItemCertificate.TextileQuotaQuantity
                        objStructItem.ItemCertificate.TextileQuotaUOM = objLoopItem.ItemCertificate.TextileQuotaUOM
                        objStructItem.ItemCertificate.ItemInvoiceNumber = objLoopItem.ItemCertificate.ItemInvoiceNumber
                        objStructItem.ItemCertificate.ItemInvoiceDate = objLoopItem.ItemCertificate.ItemInvoiceDate
                        objStructItem.ItemCertificate.OriginCriterion1 = objLoopItem.ItemCertificate.OriginCriterion1
                        objStructItem.ItemCertificate.OriginCriterion2 = objLoopItem.ItemCertificate.OriginCriterion2
                        objStructItem.ItemCertificate.OriginCriterion3 = objLoopItem.ItemCertificate.OriginCriterion3
                        objStructItem.ItemCertificate.CertificateHSCode = objLoopItem.ItemCertificate.CertificateHSCode
                        objStructItem.ItemCertificate.ContentPercent = objLoopItem.ItemCertificate.ContentPercent
                        objStructItem.ItemCertificate.CompleteIndicator = objLoopItem.ItemCertificate.CompleteIndicator
                        objStructItem.ItemCertificate.TaskID = objLoopItem.ItemCertificate.TaskID
                        objStructItem.ItemCertificate.TimeStamp = objLoopItem.ItemCertificate.TimeStamp

                        'Item Certificate Description
                        ReDim objStructItem.ItemCertificate.ItemDescriptions(objLoopItem.ItemCertificate.ItemDescriptions.Count - 1)

                        ' The certificate description array is sized to all descriptions before
                        ' the key check, so rejected ones leave default slots at the end. It uses
                        ' its own counter so the item description count is not disturbed.
                        intCertDescLoopCounter = 0
                        For Each objLoopItemCertDesc In objLoopItem.ItemCertificate.ItemDescriptions
                            ' All five required fields are both null-checked and length-checked
                            ' here. No Trim is applied, so descriptions made only of spaces are
                            ' kept.
                            If (Not objLoopItemCertDesc.JobNumber Is Nothing And Not _
                            objLoopItemCertDesc.CRNumber Is Nothing And _
                            Not objLoopItemCertDesc.UserID Is Nothing And _
                             Not objLoopItemCertDesc.DescriptionType Is Nothing And _
                               Not objLoopItemCertDesc.Description1 Is Nothing) AndAlso _
                              Not (Len(objLoopItemCertDesc.JobNumber) = 0 Or _
                             Len(objLoopItemCertDesc.CRNumber) = 0 Or _
                            Len(objLoopItemCertDesc.UserID) = 0 Or _
                            Len(objLoopItemCertDesc.DescriptionType) = 0 Or _
                      Len(objLoopItemCertDesc.Description1) = 0) Then

                                objStructItemCertDesc = New structItemDescription

                                objStructItemCertDesc.JobNumber = objLoopItemCertDesc.JobNumber
                                objStructItemCertDesc.CRNumber = objLoopItemCertDesc.CRNumber
                                objStructItemCertDesc.UserID = objLoopItemCertDesc.UserID
                                objStructItemCertDesc.ItemNumber = objLoopItem.SequenceNumber
                                objStructItemCertDesc.SequenceNumber = objLoopItemCertDesc.SequenceNumber
                                objStructItemCertDesc.DescriptionType = objLoopItemCertDesc.DescriptionType
                                objStructItemCertDesc.Description1 = objLoopItemCertDesc.Description1
                                objStructItemCertDesc.Description2 = objLoopItemCertDesc.Description2
                                objStructItemCertDesc.Description3 = objLoopItemCertDesc.Description3
                                objStructItemCertDesc.Description4 = objLoopItemCertDesc.Description4
                                objStructItemCertDesc.Description5 = objLoopItemCertDesc.Description5
                                ' Certificate descriptions carry only Description1 to
                                ' Description5; Description6 to Description11 keep the defaults
                                ' from New. Item descriptions carry all eleven.
                                objStructItemCertDesc.CompleteIndicator = objLoopItemCertDesc.CompleteIndicator
                                objStructItemCertDesc.TaskID = objLoopItemCertDesc.TaskID
                                objStructItemCertDesc.TimeStamp = objLoopItemCertDesc.TimeStamp

                                'assign it
                                objStructItem.ItemCertificate.ItemDescriptions(intCertDescLoopCounter) = objStructItemCertDesc


                                objStructItemCertDesc = Nothing
                                intCertDescLoopCounter += 1
                            End If
                        Next objLoopItemCertDesc
                        objStructItemCertDesc = Nothing
                    End If

                    ' This indicator is copied whether or not an item certificate exists.
                    objStructItem.ItemCertficateCDSIndicator = objLoopItem.ItemCertficateCDSIndicator
                    objStructItem.CompleteIndicator = objLoopItem.CompleteIndicator
                    objStructItem.TaskID = objLoopItem.TaskID
                    objStructItem.TimeStamp = objLoopItem.TimeStamp

                    msOutward.Items(intParentLoopCounter) = objStructItem
                    objStructItem = Nothing
                    intParentLoopCounter += 1
                End If
            Next objLoopItem
            objStructItem = Nothing

            'Summary
            msOutward.Summary.JobNumber = mobjSummary.JobNumber
            ' Summary totals and NumberOfItems are copied as held, not recomputed from the items
            ' written above, so skipped items do not change them.
            msOutward.Summary.CRNumber = mobjSummary.CRNumber
            msOutward.Summary.UserID = mobjSummary.UserID
            msOutward.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msOutward.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msOutward.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msOutward.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msOutward.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msOutward.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msOutward.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msOutward.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msOutward.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msOutward.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msOutward.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msOutward.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msOutward.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msOutward.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msOutward.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msOutward.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msOutward.Summary.TaskID = mobjSummary.TaskID
            msOutward.Summary.TimeStamp = mobjSummary.TimeStamp

            ' Save receives msOutward with every section filled above.
            objOutward = New QuareVel.DC.OutwardDC()
            objOutward.Save(msOutward)
            objOutward = Nothing

            ' This runs only when Save returned without throwing. Handlers are called before the
            ' dirty flag is cleared below, so they still see mblnDirty as True.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
            'No outstanding changes
            mblnDirty = False
        Catch ex As Exception
            ' Any exception from mapping or saving goes back to the caller. In that case mblnDirty
            ' stays as it was and no changed event is raised.
            Throw ex
        End Try
    End Sub
#End Region

End Class
