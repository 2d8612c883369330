Option Explicit On

Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports TradEConnectUC

Partial Public Class InNonPayment
    Inherits BusinessBase


    ''' <summary>
    ''' Rebuilds every section of msInNonPayment from the business objects, saves it through the
    ''' data layer, raises a Save change and then clears the dirty flag. Each section array is
    ''' reallocated with ReDim without Preserve, so entries from an earlier call never survive into
    ''' this one. Header, cargo and summary fields not assigned here keep whatever value
    ''' msInNonPayment already held.
    ''' </summary>
    Public Sub Update_MessageType()

        ' The working structures are shared across sections. Each loop creates a fresh instance
        ' per entry and resets the variable after the section, so no values leak from one section
        ' to the next.
        Dim lobjInNonPayment As Interfaces.IInNonPayment
        Dim lintArrayCounter As Integer
        Dim lintItemDescCounter As Integer
        Dim lintItemMarksNumCounter As Integer
        Dim lintItemCASCProductCounter As Integer
        Dim lintItemCASCProdAddCounter As Integer
        Dim lintHeaderCustomsProcessingCodeCounter As Integer

        Dim lstructCargoTransportEquipment As structCargoTransportEquipment
        Dim lstructHeaderCustomsProcedureCode As structHeaderCustomsProcedureCode
        Dim lstructHeaderCustomsProcessingCode As structHeaderCustomsProcessingCode
        Dim lstructHeaderRemarks As structHeaderRemarks
        Dim lstructInvoice As structInvoice
        Dim lstructItem As structItem
        Dim lstructItemCASCProduct As structItemCASCProduct
        Dim lstructItemCASCProductAdditional As structItemCASCProductAdditional
        Dim lstructItemDescription As structItemDescription
        Dim lstructItemMarksAndNumbers As structItemMarksAndNumbers
        Dim lstructLicence As structLicence
        Dim lstructParty As structParty
        Dim lstructSupportingDocumentReference As structSupportingDocumentReference
        Dim lstructTransport As structTransport

        Try

            '--------------------------------------------------------------
            '--- Updates the structure from the Business Class Values ---'
            '--------------------------------------------------------------

#Region "Update structures with business object values - manual"

            ' The TradeNetMessage JobNumber, CRNumber and UserID are also the keys passed to the
            ' data layer when saving, not the Header copies.
            msInNonPayment.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msInNonPayment.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msInNonPayment.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msInNonPayment.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msInNonPayment.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msInNonPayment.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msInNonPayment.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msInNonPayment.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msInNonPayment.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msInNonPayment.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msInNonPayment.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msInNonPayment.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msInNonPayment.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msInNonPayment.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            msInNonPayment.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            ' Header fields are copied one by one. A header field missing from this list keeps its
            ' earlier value in msInNonPayment.
            msInNonPayment.Header.JobNumber = mobjHeader.JobNumber
            msInNonPayment.Header.CRNumber = mobjHeader.CRNumber
            msInNonPayment.Header.UserID = mobjHeader.UserID
            msInNonPayment.Header.MessageReference = mobjHeader.MessageReference
            msInNonPayment.Header.UCRID = mobjHeader.UCRID
            msInNonPayment.Header.UCRDate = mobjHeader.UCRDate
            msInNonPayment.Header.UCRSequence = mobjHeader.UCRSequence
            msInNonPayment.Header.DeclarantID = mobjHeader.DeclarantID
            msInNonPayment.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msInNonPayment.Header.MessageType = mobjHeader.MessageType
            msInNonPayment.Header.DeclarationType = mobjHeader.DeclarationType
            msInNonPayment.Header.ApplicationType = mobjHeader.ApplicationType
            msInNonPayment.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msInNonPayment.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            msInNonPayment.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msInNonPayment.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msInNonPayment.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msInNonPayment.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msInNonPayment.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msInNonPayment.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msInNonPayment.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msInNonPayment.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msInNonPayment.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msInNonPayment.Header.TaskID = mobjHeader.TaskID
            msInNonPayment.Header.TimeStamp = mobjHeader.TimeStamp
            msInNonPayment.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msInNonPayment.Header.DutyExemptionIndicator = mobjHeader.DutyExemptionIndicator

            'Header Remarks
            ReDim msInNonPayment.HeaderRemarks(0 To mobjHeaderRemarks.Count - 1)

            ' Remarks are copied without filtering, in collection order. The array length equals
            ' mobjHeaderRemarks.Count. An empty collection gives a zero-length array, so callers
            ' can read Length without a Nothing check.
            lintArrayCounter = 0

            For Each lobjHeaderRemarks As HeaderRemarks In mobjHeaderRemarks

                ' A new structure per entry ensures no field from the previous entry carries into
                ' a member this loop does not assign.
                lstructHeaderRemarks = New structHeaderRemarks

                lstructHeaderRemarks.JobNumber = lobjHeaderRemarks.JobNumber
                lstructHeaderRemarks.CRNumber = lobjHeaderRemarks.CRNumber
                lstructHeaderRemarks.UserID = lobjHeaderRemarks.UserID
                lstructHeaderRemarks.SequenceNumber = lobjHeaderRemarks.SequenceNumber
                lstructHeaderRemarks.Remarks = lobjHeaderRemarks.Remarks
                lstructHeaderRemarks.CompleteIndicator = lobjHeaderRemarks.CompleteIndicator
                lstructHeaderRemarks.TaskID = lobjHeaderRemarks.TaskID
                lstructHeaderRemarks.TimeStamp = lobjHeaderRemarks.TimeStamp

                msInNonPayment.HeaderRemarks(lintArrayCounter) = lstructHeaderRemarks
                lstructHeaderRemarks = New structHeaderRemarks
                lintArrayCounter += 1
            Next

            ' The working variable is cleared after the section so that nothing later reuses the
            ' last remark copied.
            lstructHeaderRemarks = New structHeaderRemarks

            ' Header Customs Procedure Code
            lintHeaderCustomsProcessingCodeCounter = 0

            ReDim msInNonPayment.HeaderCustomsProcedureCode(0 To mobjHeaderCustomsProcedureCodes.Count - 1)
            lintArrayCounter = 0

            For Each lobjHeaderCustomsProcedureCode As HeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes
                ' Nothing entries are skipped but still counted in the array size, so each one
                ' leaves a default structure at the end of HeaderCustomsProcedureCode.
                ' lintArrayCounter advances only for entries actually stored.
                If Not lobjHeaderCustomsProcedureCode Is Nothing Then

                    lstructHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode
                    lstructHeaderCustomsProcedureCode.JobNumber = lobjHeaderCustomsProcedureCode.JobNumber
                    lstructHeaderCustomsProcedureCode.CRNumber = lobjHeaderCustomsProcedureCode.CRNumber
                    lstructHeaderCustomsProcedureCode.UserID = lobjHeaderCustomsProcedureCode.UserID
                    lstructHeaderCustomsProcedureCode.SequenceNumber = lobjHeaderCustomsProcedureCode.SequenceNumber
                    lstructHeaderCustomsProcedureCode.AdditionalProcedureCode = lobjHeaderCustomsProcedureCode.AdditionalProcedureCode
                    lstructHeaderCustomsProcedureCode.CustomsProcedureCode = lobjHeaderCustomsProcedureCode.CustomsProcedureCode
                    lstructHeaderCustomsProcedureCode.CustomsProcedureShortCode = lobjHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    lstructHeaderCustomsProcedureCode.Description = lobjHeaderCustomsProcedureCode.Description

                    ' The array is sized to the full child count before filtering. Kept codes are
                    ' packed from index 0, and rejected ones leave default structures at the end.
                    ' Example: three processing codes, the second with a blank UserID, give length
                    ' 3 with slots 0 and 1 filled and slot 2 at its default. A count of 0 gives
                    ' ReDim 0 To -1, which is a zero-length array rather than Nothing.
                    ReDim lstructHeaderCustomsProcedureCode.CustomsProcessingCodes(0 To lobjHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)

                    ' The counter restarts for each procedure code because every procedure code
                    ' owns its own CustomsProcessingCodes array.
                    lintHeaderCustomsProcessingCodeCounter = 0

                    For Each lobjHeaderCustomsProcessingCode As HeaderCustomsProcessingCode In lobjHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes

                        ' Nothing entries are skipped, and AndAlso keeps the member reads from
                        ' running on Nothing. In Visual Basic a Nothing string compares equal to
                        ' "", so a null JobNumber, CRNumber or UserID counts as blank and the
                        ' entry is dropped. The three key tests use And, so all three are
                        ' evaluated.
                        If Not lobjHeaderCustomsProcessingCode Is Nothing _
                            AndAlso (lobjHeaderCustomsProcessingCode.JobNumber <> "" _
                            And lobjHeaderCustomsProcessingCode.CRNumber <> "" _
                            And lobjHeaderCustomsProcessingCode.UserID <> "") Then

                            lstructHeaderCustomsProcessingCode = New structHeaderCustomsProcessingCode
                            lstructHeaderCustomsProcessingCode.JobNumber = lobjHeaderCustomsProcessingCode.JobNumber
                            lstructHeaderCustomsProcessingCode.CRNumber = lobjHeaderCustomsProcessingCode.CRNumber
                            lstructHeaderCustomsProcessingCode.UserID = lobjHeaderCustomsProcessingCode.UserID
                            ' SequenceNumber and CustomsProcedureCode are taken from the parent
                            ' procedure-code structure, not from the processing-code object, so
                            ' every processing code carries the keys of the procedure code that
                            ' owns it. The parent's SequenceNumber and CustomsProcedureCode
                            ' assignments must therefore stay above this loop. If they moved below
                            ' it, these keys would be copied while still at their defaults.
                            lstructHeaderCustomsProcessingCode.SequenceNumber = lstructHeaderCustomsProcedureCode.SequenceNumber
                            lstructHeaderCustomsProcessingCode.CustomsProcedureCode = lstructHeaderCustomsProcedureCode.CustomsProcedureCode
                            lstructHeaderCustomsProcessingCode.AdditionalSequenceNumber = lobjHeaderCustomsProcessingCode.AdditionalSequenceNumber
                            lstructHeaderCustomsProcessingCode.ProcessingCodeOne = lobjHeaderCustomsProcessingCode.ProcessingCodeOne
                            lstructHeaderCustomsProcessingCode.ProcessingCodeTwo = lobjHeaderCustomsProcessingCode.ProcessingCodeTwo
                            lstructHeaderCustomsProcessingCode.ProcessingCodeThree = lobjHeaderCustomsProcessingCode.ProcessingCodeThree
                            lstructHeaderCustomsProcessingCode.CompleteIndicator = lobjHeaderCustomsProcessingCode.CompleteIndicator
                            lstructHeaderCustomsProcessingCode.TaskID = lobjHeaderCustomsProcessingCode.TaskID
                            lstructHeaderCustomsProcessingCode.TimeStamp = lobjHeaderCustomsProcessingCode.TimeStamp

                            lstructHeaderCustomsProcedureCode.CustomsProcessingCodes(lintHeaderCustomsProcessingCodeCounter) = lstructHeaderCustomsProcessingCode
                            lstructHeaderCustomsProcessingCode = New structHeaderCustomsProcessingCode
                            lintHeaderCustomsProcessingCodeCounter += 1
                        End If
                    Next

                    ' The procedure code is stored only after its own fields and all its
                    ' processing codes are set, so the stored entry is complete.
                    lstructHeaderCustomsProcedureCode.CompleteIndicator = lobjHeaderCustomsProcedureCode.CompleteIndicator
                    lstructHeaderCustomsProcedureCode.TaskID = lobjHeaderCustomsProcedureCode.TaskID
                    lstructHeaderCustomsProcedureCode.TimeStamp = lobjHeaderCustomsProcedureCode.TimeStamp

                    msInNonPayment.HeaderCustomsProcedureCode(lintArrayCounter) = lstructHeaderCustomsProcedureCode
                    lstructHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode
                    lintArrayCounter += 1
                End If
            Next

            lstructHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode

            ' Cargo
            msInNonPayment.Cargo.JobNumber = mobjCargo.JobNumber
            ' Cargo is a single record copied field by field. Cargo fields not listed here keep
            ' their earlier value in msInNonPayment.
            msInNonPayment.Cargo.CRNumber = mobjCargo.CRNumber
            msInNonPayment.Cargo.UserID = mobjCargo.UserID
            msInNonPayment.Cargo.CargoPackingType = mobjCargo.CargoPackingType

            msInNonPayment.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            msInNonPayment.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msInNonPayment.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msInNonPayment.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory

            msInNonPayment.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            msInNonPayment.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msInNonPayment.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msInNonPayment.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory

            msInNonPayment.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            msInNonPayment.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msInNonPayment.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory

            msInNonPayment.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            msInNonPayment.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msInNonPayment.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msInNonPayment.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate

            msInNonPayment.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msInNonPayment.Cargo.TaskID = mobjCargo.TaskID
            msInNonPayment.Cargo.TimeStamp = mobjCargo.TimeStamp

            'Cargo Transport Equipments
            ReDim msInNonPayment.CargoTransportEquipments(0 To mobjCargoTransportEquipments.Count - 1)
            ' Transport equipment is copied unfiltered, so every slot is filled. Transports,
            ' parties and invoices follow the same pattern.
            lintArrayCounter = 0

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

                msInNonPayment.CargoTransportEquipments(lintArrayCounter) = lstructCargoTransportEquipment
                lstructCargoTransportEquipment = New structCargoTransportEquipment
                lintArrayCounter += 1
            Next

            lstructCargoTransportEquipment = New structCargoTransportEquipment

            ' Transports
            ReDim msInNonPayment.Transports(0 To mobjTransports.Count - 1)
            lintArrayCounter = 0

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

                msInNonPayment.Transports(lintArrayCounter) = lstructTransport
                lstructTransport = New structTransport
                lintArrayCounter += 1
            Next

            lstructTransport = New structTransport

            ' Parties
            ReDim msInNonPayment.Parties(0 To mobjParties.Count - 1)
            lintArrayCounter = 0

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

                msInNonPayment.Parties(lintArrayCounter) = lstructParty
                lstructParty = New structParty
                lintArrayCounter += 1
            Next

            lstructParty = New structParty

            ' Licences
            ReDim msInNonPayment.Licences(0 To mobjLicences.Count - 1)
            ' The array is sized by the full licence count, but only accepted licences advance
            ' lintArrayCounter. Example: four licences where the second has a blank IDNumber give
            ' slots 0 to 2 holding the first, third and fourth, and slot 3 at its default.
            lintArrayCounter = 0

            For Each lobjLicence As Licence In mobjLicences

                ' A licence is kept only if JobNumber, CRNumber, UserID and IDNumber are all
                ' non-null and also non-blank after Trim. And evaluates all four terms, so the
                ' null test and the blank test are kept in separate If blocks.
                If Not lobjLicence.JobNumber Is Nothing _
                    And Not lobjLicence.CRNumber Is Nothing _
                    And Not lobjLicence.UserID Is Nothing _
                    And Not lobjLicence.IDNumber Is Nothing Then

                    If Len(Trim(lobjLicence.JobNumber)) <> 0 _
                        And Len(Trim(lobjLicence.CRNumber)) <> 0 _
                        And Len(Trim(lobjLicence.UserID)) <> 0 _
                        And Len(Trim(lobjLicence.IDNumber)) <> 0 Then


                        lstructLicence = New structLicence
                        lstructLicence.JobNumber = lobjLicence.JobNumber
                        lstructLicence.CRNumber = lobjLicence.CRNumber
                        lstructLicence.UserID = lobjLicence.UserID
                        lstructLicence.SequenceNumber = lobjLicence.SequenceNumber
                        lstructLicence.IDNumber = lobjLicence.IDNumber
                        lstructLicence.CompleteIndicator = lobjLicence.CompleteIndicator
                        lstructLicence.TaskID = lobjLicence.TaskID
                        lstructLicence.TimeStamp = lobjLicence.TimeStamp

                        msInNonPayment.Licences(lintArrayCounter) = lstructLicence
                        lstructLicence = New structLicence
                        lintArrayCounter += 1
                    End If
                End If
            Next

            lstructLicence = New structLicence

            ' Supporting Doc Refs
            ReDim msInNonPayment.SupportingDocumentReferences(0 To mobjSupportingDocRefs.Count - 1)
            lintArrayCounter = 0

            For Each lobjSupportingDocRef As SupportingDocRef In mobjSupportingDocRefs

                ' This uses the same keep rule as licences, with DocumentID in place of IDNumber.
                ' Rejected references leave default structures at the end of
                ' SupportingDocumentReferences.
                If Not lobjSupportingDocRef.JobNumber Is Nothing _
                    And Not lobjSupportingDocRef.CRNumber Is Nothing _
                    And Not lobjSupportingDocRef.UserID Is Nothing _
                    And Not lobjSupportingDocRef.DocumentID Is Nothing Then

                    If Len(Trim(lobjSupportingDocRef.JobNumber)) <> 0 _
                        And Len(Trim(lobjSupportingDocRef.CRNumber)) <> 0 _
                        And Len(Trim(lobjSupportingDocRef.UserID)) <> 0 _
                        And Len(Trim(lobjSupportingDocRef.DocumentID)) <> 0 Then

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

                        msInNonPayment.SupportingDocumentReferences(lintArrayCounter) = lstructSupportingDocumentReference
                        lstructSupportingDocumentReference = New structSupportingDocumentReference
                        lintArrayCounter += 1
                    End If
                End If
            Next

            lstructSupportingDocumentReference = New structSupportingDocumentReference

            ' Invoices
            ReDim msInNonPayment.Invoices(0 To mobjInvoices.Count - 1)
            lintArrayCounter = 0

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

                msInNonPayment.Invoices(lintArrayCounter) = lstructInvoice
                lstructInvoice = New structInvoice
                lintArrayCounter += 1
            Next

            lstructInvoice = New structInvoice

            ' Items
            ReDim msInNonPayment.Items(0 To mobjItems.TotalItemCount - 1)

            ' Items is sized by TotalItemCount, not Count. That value must be at least the number
            ' of items that pass the checks below. Otherwise the store into
            ' Items(lintArrayCounter) throws IndexOutOfRangeException, the exception is rethrown
            ' and nothing is saved. If TotalItemCount is larger, the extra slots stay as default
            ' structures.
            lintArrayCounter = 0
            lintItemDescCounter = 0
            lintItemCASCProductCounter = 0

            For Each lobjItem As Item In mobjItems
                ' Items are filtered in three steps. A Nothing item is skipped first, so no member
                ' read below runs on Nothing. The four keys must then be non-null, and finally
                ' non-blank after Trim. An HSCode made only of spaces is rejected, and the item
                ' takes no slot in Items.
                If Not lobjItem Is Nothing Then
                    If Not lobjItem.JobNumber Is Nothing _
                        And Not lobjItem.CRNumber Is Nothing _
                        And Not lobjItem.UserID Is Nothing _
                        And Not lobjItem.HSCode Is Nothing Then

                        If Len(Trim(lobjItem.JobNumber)) <> 0 _
                        And Len(Trim(lobjItem.CRNumber)) <> 0 _
                        And Len(Trim(lobjItem.UserID)) <> 0 _
                        And Len(Trim(lobjItem.HSCode)) <> 0 Then


                            lstructItem = New structItem
                            lstructItem.JobNumber = lobjItem.JobNumber
                            lstructItem.CRNumber = lobjItem.CRNumber
                            lstructItem.UserID = lobjItem.UserID
                            lstructItem.SequenceNumber = lobjItem.SequenceNumber
                            lstructItem.HSCode = lobjItem.HSCode
                            lstructItem.ShortCode = lobjItem.ShortCode
                            lstructItem.HSType = lobjItem.HSType
                            ' Items copy duty, tax and refund amounts as they stand. No amount is
                            ' derived or checked in this method.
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
                            ' The counter restarts for each item because each item owns its own
                            ' ItemDescriptions array. Rejected descriptions leave default entries
                            ' at the tail of that array, sized by ItemDescriptions.Count.
                            lintItemDescCounter = 0
                            ReDim lstructItem.ItemDescriptions(0 To lobjItem.ItemDescriptions.Count - 1)

                            For Each lobjItemDescription As ItemDescription In lobjItem.ItemDescriptions

                                ' Unlike the licence and item checks, this test uses Len without
                                ' Trim, so a field holding only spaces passes. Len of Nothing is
                                ' 0, so a null key is rejected without a separate Nothing check.
                                ' All five fields must be non-empty, including DescriptionType and
                                ' Description1.
                                If Len(lobjItemDescription.JobNumber) <> 0 _
                                    And Len(lobjItemDescription.CRNumber) <> 0 _
                                    And Len(lobjItemDescription.UserID) <> 0 _
                                    And Len(lobjItemDescription.DescriptionType) <> 0 _
                                    And Len(lobjItemDescription.Description1) <> 0 Then

                                    lstructItemDescription = New structItemDescription
                                    lstructItemDescription.JobNumber = lobjItemDescription.JobNumber
                                    lstructItemDescription.CRNumber = lobjItemDescription.CRNumber
                                    lstructItemDescription.UserID = lobjItemDescription.UserID
                                    ' ItemNumber comes from the owning item's SequenceNumber, not
                                    ' from the description object. This ties every description to
                                    ' its item. Marks and numbers, CASC products and CASC
                                    ' additionals follow the same rule.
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

                                    lstructItem.ItemDescriptions(lintItemDescCounter) = lstructItemDescription
                                    lstructItemDescription = New structItemDescription
                                    lintItemDescCounter += 1
                                End If

                            Next

                            lintItemMarksNumCounter = 0
                            ReDim lstructItem.ItemMarksAndNumbers(0 To lobjItem.ItemMarksAndNumbers.Count - 1)

                            ' Marks and numbers are copied without any key check, so every entry
                            ' fills a slot and the array length equals the collection count.
                            For Each lobjItemMarksAndNumbers As ItemMarksAndNumbers In lobjItem.ItemMarksAndNumbers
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

                                lstructItem.ItemMarksAndNumbers(lintItemMarksNumCounter) = lstructItemMarksAndNumbers
                                lstructItemMarksAndNumbers = New structItemMarksAndNumbers
                                lintItemMarksNumCounter += 1
                            Next

                            ' The counter restarts per item. CASC products, like marks and
                            ' numbers, are copied unfiltered, so their array is fully populated.
                            lintItemCASCProductCounter = 0
                            ReDim lstructItem.ItemCASCProducts(0 To lobjItem.ItemCASCProducts.Count - 1)

                            For Each lobjItemCASCProduct As ItemCASCProduct In lobjItem.ItemCASCProducts
                                lstructItemCASCProduct = New structItemCASCProduct
                                lstructItemCASCProduct.JobNumber = lobjItemCASCProduct.JobNumber
                                lstructItemCASCProduct.CRNumber = lobjItemCASCProduct.CRNumber
                                lstructItemCASCProduct.UserID = lobjItemCASCProduct.UserID
                                lstructItemCASCProduct.ItemNumber = lobjItem.SequenceNumber
                                lstructItemCASCProduct.SequenceNumber = lobjItemCASCProduct.SequenceNumber
                                lstructItemCASCProduct.CASCProductCode = lobjItemCASCProduct.CASCProductCode
                                lstructItemCASCProduct.CASCProductQuantity = lobjItemCASCProduct.CASCProductQuantity
                                lstructItemCASCProduct.CASCProductUOM = lobjItemCASCProduct.CASCProductUOM

                                ' The counter restarts per CASC product because each product owns
                                ' its own additionals array. Every additional is copied without a
                                ' key check.
                                lintItemCASCProdAddCounter = 0
                                ReDim lstructItemCASCProduct.ItemCASCProductAdditionals(0 To lobjItemCASCProduct.ItemCASCProductAdditionals.Count - 1)

                                For Each lobjItemCASCProductAdditional As ItemCASCProductAdditional In lobjItemCASCProduct.ItemCASCProductAdditionals
                                    lstructItemCASCProductAdditional = New structItemCASCProductAdditional
                                    lstructItemCASCProductAdditional.JobNumber = lobjItemCASCProductAdditional.JobNumber
                                    lstructItemCASCProductAdditional.CRNumber = lobjItemCASCProductAdditional.CRNumber
                                    lstructItemCASCProductAdditional.UserID = lobjItemCASCProductAdditional.UserID
                                    lstructItemCASCProductAdditional.ItemNumber = lobjItem.SequenceNumber
                                    ' SequenceNumber here is the parent CASC product's sequence,
                                    ' while the additional's own position goes in
                                    ' AdditionalSequenceNumber. Each additional therefore carries
                                    ' the item number and product sequence of the product it
                                    ' belongs to.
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

                                    lstructItemCASCProduct.ItemCASCProductAdditionals(lintItemCASCProdAddCounter) = lstructItemCASCProductAdditional
                                    lstructItemCASCProductAdditional = New structItemCASCProductAdditional
                                    lintItemCASCProdAddCounter += 1
                                Next

                                lstructItemCASCProduct.CompleteIndicator = lobjItemCASCProduct.CompleteIndicator
                                lstructItemCASCProduct.TaskID = lobjItemCASCProduct.TaskID
                                lstructItemCASCProduct.TimeStamp = lobjItemCASCProduct.TimeStamp

                                lstructItem.ItemCASCProducts(lintItemCASCProductCounter) = lstructItemCASCProduct
                                lstructItemCASCProduct = New structItemCASCProduct
                                lintItemCASCProductCounter += 1
                            Next

                            lstructItem.CompleteIndicator = lobjItem.CompleteIndicator
                            lstructItem.TaskID = lobjItem.TaskID
                            lstructItem.TimeStamp = lobjItem.TimeStamp

                            msInNonPayment.Items(lintArrayCounter) = lstructItem
                            lstructItem = New structItem
                            lintArrayCounter += 1
                        End If
                    End If
                End If
            Next

            lstructItem = New structItem

            ' Summary
            msInNonPayment.Summary.JobNumber = mobjSummary.JobNumber
            ' Summary values are copied as they stand and are not recomputed here. NumberOfItems
            ' and the totals therefore reflect the business summary even when items were dropped
            ' by the checks above.
            msInNonPayment.Summary.CRNumber = mobjSummary.CRNumber
            msInNonPayment.Summary.UserID = mobjSummary.UserID
            msInNonPayment.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msInNonPayment.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msInNonPayment.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msInNonPayment.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msInNonPayment.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msInNonPayment.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msInNonPayment.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msInNonPayment.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msInNonPayment.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msInNonPayment.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msInNonPayment.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msInNonPayment.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msInNonPayment.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msInNonPayment.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msInNonPayment.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msInNonPayment.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msInNonPayment.Summary.TaskID = mobjSummary.TaskID
            msInNonPayment.Summary.TimeStamp = mobjSummary.TimeStamp

#End Region

            '----------------------------------------------------------------------------
            '--- Creates a new instance of the data wrapper class ---'
            '----------------------------------------------------------------------------
            lobjInNonPayment = New DC.InNonPaymentDC

            '----------------------------------------------------------------------------
            '--- Inserts or updates the record in the database based on data wrapper ---'
            '----------------------------------------------------------------------------
            lobjInNonPayment.Update(msInNonPayment, mobjTradeNetMessage.JobNumber, mobjTradeNetMessage.CRNumber, mobjTradeNetMessage.UserID)

            '-----------------------------------
            '--- Raises the Changed event ---'
            '-----------------------------------
            lobjInNonPayment = Nothing

            ' The Changed event is raised only after the data-layer Update returns. If Update
            ' throws, no event fires and mblnDirty keeps its value. Handlers run before mblnDirty
            ' is cleared, so a handler reading it still sees the object as dirty.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))

            '----------------------------
            '--- Sets the state to unDirty ---'
            '----------------------------
            mblnDirty = False

        Catch excep As Exception
            ' Any failure during copying or saving reaches the caller. msInNonPayment may then
            ' hold sections already rebuilt in this call next to sections from before, and the
            ' dirty flag is left unchanged.
            Throw excep
        End Try
    End Sub

End Class
