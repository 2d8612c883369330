' Copies the in-memory state of an Outward object into the msOutward structure and passes that
' structure to an OutwardDC object through the IOutward interface. Update walks the object graph
' in a fixed order: trade message and header, header remarks, customs procedure codes with their
' nested processing codes, certificate with its two detail lists, cargo, transport equipment,
' transports, parties, licences, supporting document references, items with their four kinds of
' children, and last the summary. Each collection is copied into a newly ReDim'd array of
' value-type structures, using shared index counters and reusable structure locals that are reset
' with Nothing. Only after the OutwardDC update returns does it release mobjItems, raise the
' changed event and clear the dirty flag; an exception before that point is rethrown and leaves
' all three as they were.
Option Strict On
Option Explicit On

Imports TradEConnectUC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Partial Public Class Outward
    Inherits BusinessBase
#Region "Methods"
#Region "Updating"
    ''' <summary>
    ''' Rebuilds msOutward from the current child objects and then makes a single OutwardDC.Update
    ''' call with it. Nothing in msOutward is merged with earlier contents: each array is recreated
    ''' by ReDim and each scalar section is overwritten field by field. The order of the sections
    ''' does not affect the result, because no section reads from another, except that nested keys
    ''' are taken from their parent structure or parent object. The final DC call must come after
    ''' every section is filled, since it receives msOutward as a whole.
    ''' </summary>
    Public Sub Update()
        ' Write position in whichever top-level array is being filled; it is reset to 0 before
        ' each section and advances only when an element is actually stored, so filtered or
        ' skipped entries leave no gap between stored entries.
        Dim ix As Integer
        ' Write position for the three per-item child arrays (descriptions, marks and numbers,
        ' CASC products); reset to 0 before each of them, so it never carries a count from one
        ' child list into the next.
        Dim ip As Integer
        ' Write position inside the processing-code array of the current customs procedure code;
        ' reset for every parent so each parent's array starts at index 0.
        Dim ic As Integer
        ' Write position shared by two innermost arrays: the CASC product additionals of the
        ' current product and the certificate descriptions of the current item. It is reset before
        ' each of these loops.
        Dim iic As Integer
        ' Working copies for each structure kind. Because they are value types, assigning one into
        ' an array stores a copy, so the same local can be reset with Nothing and reused for the
        ' next element without altering what was already stored.
        Dim udtOutwardRN As structHeaderRemarks
        Dim udtOutwardCPC As structHeaderCustomsProcedureCode
        Dim udtOutwardPCH As structHeaderCustomsProcessingCode
        Dim udtOutwardCD As structCertificateDetails
        Dim udtOutwardCDO As structCertificateDetailsOthers
        Dim udtOutwardCASC As structCargoTransportEquipment
        Dim udtOutwardTV As structTransport
        Dim udtOutwardP As structParty
        Dim udtOutwardLC As structLicence
        Dim udtOutwardSDR As structSupportingDocumentReference
        Dim udtOutwardI As structItem
        Dim udtOutwardIDesc As structItemDescription
        Dim udtOutwardICN As structItemMarksAndNumbers
        Dim udtOutwardCP As structItemCASCProduct
        Dim udtOutwardCPA As structItemCASCProductAdditional

        ' The whole copy and the DC call sit in one Try block, so any exception from a property
        ' read, an array index or the DC call ends the method at the Catch below.
        Try
            ' save to TradeNetMessage structure
            msOutward.TradeNetMessage.JobNumber = Me.mobjTradeNetMessage.JobNumber
            ' The trade message fields are copied one by one from mobjTradeNetMessage; these same
            ' JobNumber, CRNumber, UserID and MessageType values are passed again as separate
            ' arguments to the DC call at the end.
            msOutward.TradeNetMessage.CRNumber = Me.mobjTradeNetMessage.CRNumber
            msOutward.TradeNetMessage.UserID = Me.mobjTradeNetMessage.UserID
            msOutward.TradeNetMessage.MessageType = Me.mobjTradeNetMessage.MessageType
            msOutward.TradeNetMessage.MessageStatus = Me.mobjTradeNetMessage.MessageStatus
            msOutward.TradeNetMessage.DocumentStatus = Me.mobjTradeNetMessage.DocumentStatus
            msOutward.TradeNetMessage.SentInterchangeNumber = Me.mobjTradeNetMessage.SentInterchangeNumber
            msOutward.TradeNetMessage.ReceivedInterchangeNumber = Me.mobjTradeNetMessage.ReceivedInterchangeNumber
            ' Date fields are copied unchanged; no conversion or defaulting happens here, so
            ' whatever mobjTradeNetMessage holds, including an unset date, goes into msOutward as
            ' is.
            msOutward.TradeNetMessage.DateCreated = Me.mobjTradeNetMessage.DateCreated
            msOutward.TradeNetMessage.DateSubmitted = Me.mobjTradeNetMessage.DateSubmitted
            msOutward.TradeNetMessage.DateReceived = Me.mobjTradeNetMessage.DateReceived
            msOutward.TradeNetMessage.DateLastSaved = Me.mobjTradeNetMessage.DateLastSaved
            msOutward.TradeNetMessage.TaskID = Me.mobjTradeNetMessage.TaskID
            msOutward.TradeNetMessage.TimeStamp = Me.mobjTradeNetMessage.TimeStamp
            msOutward.TradeNetMessage.PermitPrintIndicator = Me.mobjTradeNetMessage.PermitPrintIndicator

            ' save to Header structure
            msOutward.Header.JobNumber = Me.mobjHeader.JobNumber
            ' Header keys are read from mobjHeader rather than from mobjTradeNetMessage; the two
            ' are copied independently and this method does not check that they agree.
            msOutward.Header.CRNumber = Me.mobjHeader.CRNumber
            msOutward.Header.UserID = Me.mobjHeader.UserID
            msOutward.Header.MessageReference = Me.mobjHeader.MessageReference
            msOutward.Header.UCRID = Me.mobjHeader.UCRID
            msOutward.Header.UCRDate = Me.mobjHeader.UCRDate
            msOutward.Header.UCRSequence = Me.mobjHeader.UCRSequence
            msOutward.Header.DeclarantID = Me.mobjHeader.DeclarantID
            msOutward.Header.IssuingAuthorityID = Me.mobjHeader.IssuingAuthorityID
            msOutward.Header.MessageType = Me.mobjHeader.MessageType
            msOutward.Header.DeclarationType = Me.mobjHeader.DeclarationType
            msOutward.Header.ApplicationType = Me.mobjHeader.ApplicationType
            msOutward.Header.DeclarationIndicator = Me.mobjHeader.DeclarationIndicator
            msOutward.Header.PreviousPermitNumber = Me.mobjHeader.PreviousPermitNumber
            msOutward.Header.AdditionalRecipientID1 = Me.mobjHeader.AdditionalRecipientID1
            msOutward.Header.AdditionalRecipientID2 = Me.mobjHeader.AdditionalRecipientID2
            msOutward.Header.AdditionalRecipientID3 = Me.mobjHeader.AdditionalRecipientID3
            msOutward.Header.BankerGuaranteeCode = Me.mobjHeader.BankerGuaranteeCode
            msOutward.Header.CancellationReasonCode = Me.mobjHeader.CancellationReasonCode
            msOutward.Header.StrategicGoodsIndicator = Me.mobjHeader.StrategicGoodsIndicator
            msOutward.Header.SeastoreGoodsIndicator = Me.mobjHeader.SeastoreGoodsIndicator
            msOutward.Header.WithCOIndicator = Me.mobjHeader.WithCOIndicator
            msOutward.Header.SubmissionDatetime = Me.mobjHeader.SubmissionDatetime
            msOutward.Header.CompleteIndicator = Me.mobjHeader.CompleteIndicator
            msOutward.Header.TaskID = Me.mobjHeader.TaskID
            msOutward.Header.TimeStamp = Me.mobjHeader.TimeStamp

            ' save to HeaderRemarks
            ReDim msOutward.HeaderRemarks(Me.mobjHeaderRemarks.Count - 1)

            ' With a remarks Count of 0 the ReDim above uses an upper bound of -1, which in VB.NET
            ' yields a zero-length array, so the loop does nothing and msOutward still gets an
            ' empty, non-null array.
            ix = 0

            ' Remarks are not filtered, so the array receives one entry per remark in enumeration
            ' order; for three remarks ix ends at 3 with indexes 0, 1 and 2 filled.
            For Each objOutwardRN As HeaderRemarks In Me.mobjHeaderRemarks
                'dc to 'structure's
                udtOutwardRN = Nothing

                udtOutwardRN.JobNumber = objOutwardRN.JobNumber
                udtOutwardRN.CRNumber = objOutwardRN.CRNumber
                udtOutwardRN.UserID = objOutwardRN.UserID
                udtOutwardRN.SequenceNumber = objOutwardRN.SequenceNumber
                udtOutwardRN.Remarks = objOutwardRN.Remarks
                udtOutwardRN.CompleteIndicator = objOutwardRN.CompleteIndicator
                udtOutwardRN.TaskID = objOutwardRN.TaskID
                udtOutwardRN.TimeStamp = objOutwardRN.TimeStamp

                ' Stores a copy of the structure; the later reset of udtOutwardRN does not touch
                ' the array element.
                msOutward.HeaderRemarks(ix) = udtOutwardRN

                udtOutwardRN = Nothing
                ix = ix + 1
            Next objOutwardRN
            ' Clears the working copy once the loop is done so nothing from the last remark is
            ' left in it.
            udtOutwardRN = Nothing


            'saving the header level
            'save to HeaderCustomsProcedureCode

            ic = 0

            ' The array is sized to the full number of procedure codes, including any Nothing
            ' entries the loop below skips.
            ReDim msOutward.HeaderCustomsProcedureCode(Me.mobjHeaderCustomsProcedureCodes.Count - 1)

            ix = 0

            ' Each procedure code becomes one structure that also carries its own array of
            ' processing codes, so this section is built two levels deep.
            For Each objOutwardCPC As HeaderCustomsProcedureCode In Me.mobjHeaderCustomsProcedureCodes
                ' Nothing entries are skipped without advancing ix, so the stored codes stay
                ' contiguous from index 0.
                If objOutwardCPC Is Nothing Then Continue For
                'dc to 'structure's
                udtOutwardCPC = Nothing

                udtOutwardCPC.JobNumber = objOutwardCPC.JobNumber
                udtOutwardCPC.CRNumber = objOutwardCPC.CRNumber
                udtOutwardCPC.UserID = objOutwardCPC.UserID
                udtOutwardCPC.SequenceNumber = objOutwardCPC.SequenceNumber
                udtOutwardCPC.AdditionalProcedureCode = objOutwardCPC.AdditionalProcedureCode
                udtOutwardCPC.CustomsProcedureCode = objOutwardCPC.CustomsProcedureCode
                udtOutwardCPC.CustomsProcedureShortCode = objOutwardCPC.CustomsProcedureShortCode
                udtOutwardCPC.Description = objOutwardCPC.Description

                ' A new child array is created for every parent; since udtOutwardCPC is reset
                ' after each store, parents never share a processing-code array. A parent with no
                ' processing codes gets a zero-length array.
                ReDim udtOutwardCPC.CustomsProcessingCodes(objOutwardCPC.HeaderCustomsProcessingCodes.Count - 1)

                ic = 0

                ' Nested loop over the current parent's processing codes; ic is reset just before
                ' it so numbering restarts per parent.
                For Each objOutwardCPCH As HeaderCustomsProcessingCode In objOutwardCPC.HeaderCustomsProcessingCodes
                    ' A Nothing child is skipped without advancing ic.
                    If objOutwardCPCH Is Nothing Then Continue For

                    ' VB string comparison treats Nothing as equal to "", so a child whose
                    ' JobNumber, CRNumber or UserID is Nothing or empty is skipped. Whitespace is
                    ' not trimmed here, so a key of only spaces still passes. And evaluates all
                    ' three comparisons.
                    If objOutwardCPCH.JobNumber <> "" And objOutwardCPCH.CRNumber <> "" And objOutwardCPCH.UserID <> "" Then
                        udtOutwardPCH = Nothing

                        udtOutwardPCH.JobNumber = objOutwardCPCH.JobNumber
                        udtOutwardPCH.CRNumber = objOutwardCPCH.CRNumber
                        udtOutwardPCH.UserID = objOutwardCPCH.UserID
                        ' SequenceNumber and CustomsProcedureCode come from the parent structure,
                        ' not the child object, so they must already have been set above. For a
                        ' parent with SequenceNumber 2, every processing code stored under it also
                        ' carries SequenceNumber 2.
                        udtOutwardPCH.SequenceNumber = udtOutwardCPC.SequenceNumber
                        udtOutwardPCH.CustomsProcedureCode = udtOutwardCPC.CustomsProcedureCode
                        udtOutwardPCH.AdditionalSequenceNumber = objOutwardCPCH.AdditionalSequenceNumber
                        udtOutwardPCH.ProcessingCodeOne = objOutwardCPCH.ProcessingCodeOne
                        udtOutwardPCH.ProcessingCodeTwo = objOutwardCPCH.ProcessingCodeTwo
                        udtOutwardPCH.ProcessingCodeThree = objOutwardCPCH.ProcessingCodeThree
                        udtOutwardPCH.CompleteIndicator = objOutwardCPCH.CompleteIndicator
                        udtOutwardPCH.TaskID = objOutwardCPCH.TaskID
                        udtOutwardPCH.TimeStamp = objOutwardCPCH.TimeStamp

                        ' ic advances only inside the If, so accepted children fill indexes 0, 1,
                        ' 2… even when some children are rejected.
                        udtOutwardCPC.CustomsProcessingCodes(ic) = udtOutwardPCH

                        udtOutwardPCH = Nothing
                        ic = ic + 1
                    End If
                Next objOutwardCPCH

                ' These remaining parent fields are set after the child loop; the loop neither
                ' reads nor overwrites them, so placing them here does not change the result.
                udtOutwardCPC.CompleteIndicator = objOutwardCPC.CompleteIndicator
                udtOutwardCPC.TaskID = objOutwardCPC.TaskID
                udtOutwardCPC.TimeStamp = objOutwardCPC.TimeStamp

                ' The finished parent, with its processing-code array, is copied into the
                ' top-level array at the next free index.
                msOutward.HeaderCustomsProcedureCode(ix) = udtOutwardCPC

                udtOutwardCPC = Nothing
                ix = ix + 1
            Next objOutwardCPC

            udtOutwardCPC = Nothing

            ' save to Certificate structure
            msOutward.Certificate.JobNumber = Me.mobjCertificate.JobNumber
            ' Certificate is a single object rather than a collection, so its scalar fields are
            ' copied directly into msOutward.Certificate before its two detail arrays are built.
            msOutward.Certificate.CRNumber = Me.mobjCertificate.CRNumber
            msOutward.Certificate.UserID = Me.mobjCertificate.UserID
            msOutward.Certificate.ApplicationProductType = Me.mobjCertificate.ApplicationProductType
            msOutward.Certificate.CurrencyCode = Me.mobjCertificate.CurrencyCode
            msOutward.Certificate.EntryYear = Me.mobjCertificate.EntryYear
            msOutward.Certificate.GSPDonorCountry = Me.mobjCertificate.GSPDonorCountry
            msOutward.Certificate.PreferenceContentPercent = Me.mobjCertificate.PreferenceContentPercent
            msOutward.Certificate.CompleteIndicator = Me.mobjCertificate.CompleteIndicator
            msOutward.Certificate.TaskID = Me.mobjCertificate.TaskID
            msOutward.Certificate.TimeStamp = Me.mobjCertificate.TimeStamp

            ' save to CertificateDetails structure
            ReDim msOutward.Certificate.CertificateDetails(Me.mobjCertificate.CertificateDetails.Count - 1)

            ' ix is reset here for the certificate details array.
            ix = 0

            ' udtOutwardCD is reset after each store rather than before; the local starts at
            ' default values, and every field listed is assigned on each pass, so each stored
            ' entry holds only the current object's values.
            For Each objOutwardCD As CertificateDetails In Me.mobjCertificate.CertificateDetails
                'dc to 'structure's
                udtOutwardCD.CertificateType = objOutwardCD.CertificateType
                udtOutwardCD.CompleteIndicator = objOutwardCD.CompleteIndicator
                udtOutwardCD.CopiesNumeric = objOutwardCD.CopiesNumeric
                udtOutwardCD.CRNumber = objOutwardCD.CRNumber
                udtOutwardCD.JobNumber = objOutwardCD.JobNumber
                udtOutwardCD.SequenceNumber = objOutwardCD.SequenceNumber
                udtOutwardCD.TaskID = objOutwardCD.TaskID
                udtOutwardCD.TimeStamp = objOutwardCD.TimeStamp
                udtOutwardCD.UserID = objOutwardCD.UserID
                ' Stores a copy, then the reset below prepares the local for the next detail.
                msOutward.Certificate.CertificateDetails(ix) = udtOutwardCD

                udtOutwardCD = Nothing
                ix = ix + 1
            Next objOutwardCD

            udtOutwardCD = Nothing

            ' save to CertificateDetailsOthers structure
            ReDim msOutward.Certificate.CertificateDetailsOthers(Me.mobjCertificate.CertificateDetailsOthers.Count - 1)

            ' ix is reset for the other certificate details array, which is filled the same way
            ' with no filtering.
            ix = 0

            ' Like the certificate details loop, the working copy is reset only after each store,
            ' and every field is assigned on each pass.
            For Each objOutwardCDO As CertificateDetailsOthers In Me.mobjCertificate.CertificateDetailsOthers
                'dc to 'structure's
                udtOutwardCDO.JobNumber = objOutwardCDO.JobNumber
                udtOutwardCDO.CRNumber = objOutwardCDO.CRNumber
                udtOutwardCDO.UserID = objOutwardCDO.UserID
                udtOutwardCDO.DetailsType = objOutwardCDO.DetailsType
                udtOutwardCDO.SequenceNumber = objOutwardCDO.SequenceNumber
                udtOutwardCDO.DetailsItem = objOutwardCDO.DetailsItem
                udtOutwardCDO.CompleteIndicator = objOutwardCDO.CompleteIndicator
                udtOutwardCDO.TaskID = objOutwardCDO.TaskID
                udtOutwardCDO.TimeStamp = objOutwardCDO.TimeStamp

                msOutward.Certificate.CertificateDetailsOthers(ix) = udtOutwardCDO

                udtOutwardCDO = Nothing
                ix = ix + 1
            Next objOutwardCDO

            udtOutwardCDO = Nothing

            ' save to Cargo structure
            msOutward.Cargo.JobNumber = Me.mobjCargo.JobNumber
            ' Cargo is a single object, so its fields, including the three location groups and the
            ' temporary-import dates, are copied directly with no collection handling.
            msOutward.Cargo.CRNumber = Me.mobjCargo.CRNumber
            msOutward.Cargo.UserID = Me.mobjCargo.UserID
            msOutward.Cargo.CargoPackingType = Me.mobjCargo.CargoPackingType
            msOutward.Cargo.ReleaseLocationShortCode = Me.mobjCargo.ReleaseLocationShortCode
            msOutward.Cargo.ReleaseLocationCode = Me.mobjCargo.ReleaseLocationCode
            msOutward.Cargo.ReleaseLocationNameAddress = Me.mobjCargo.ReleaseLocationNameAddress
            msOutward.Cargo.ReleaseLocationCategory = Me.mobjCargo.ReleaseLocationCategory
            msOutward.Cargo.ReceiptLocationShortCode = Me.mobjCargo.ReceiptLocationShortCode
            msOutward.Cargo.ReceiptLocationCode = Me.mobjCargo.ReceiptLocationCode
            msOutward.Cargo.ReceiptLocationNameAddress = Me.mobjCargo.ReceiptLocationNameAddress
            msOutward.Cargo.ReceiptLocationCategory = Me.mobjCargo.ReceiptLocationCategory
            msOutward.Cargo.StorageLocationShortCode = Me.mobjCargo.StorageLocationShortCode
            msOutward.Cargo.StorageLocationCode = Me.mobjCargo.StorageLocationCode
            msOutward.Cargo.StorageLocationCategory = Me.mobjCargo.StorageLocationCategory
            msOutward.Cargo.SupplyIndicator = Me.mobjCargo.SupplyIndicator
            msOutward.Cargo.ExhibitionTemporaryImportPeriod = Me.mobjCargo.ExhibitionTemporaryImportPeriod
            msOutward.Cargo.ExhibitionTemporaryImportPeriodStart = Me.mobjCargo.ExhibitionTemporaryImportPeriodStart
            msOutward.Cargo.RemovalStartDate = Me.mobjCargo.RemovalStartDate
            msOutward.Cargo.CompleteIndicator = Me.mobjCargo.CompleteIndicator
            msOutward.Cargo.TaskID = Me.mobjCargo.TaskID
            msOutward.Cargo.TimeStamp = Me.mobjCargo.TimeStamp

            ' save to CargoTransportEquipment structure
            ReDim msOutward.CargoTransportEquipments(Me.mobjCargoTransportEquipments.Count - 1)

            ' ix is reset for the transport equipment array; equipment entries are copied
            ' unfiltered in enumeration order.
            ix = 0

            For Each objOutwardCASC As CargoTransportEquipment In Me.mobjCargoTransportEquipments
                'dc to 'structure's
                udtOutwardCASC = Nothing

                udtOutwardCASC.JobNumber = objOutwardCASC.JobNumber
                udtOutwardCASC.CRNumber = objOutwardCASC.CRNumber
                udtOutwardCASC.UserID = objOutwardCASC.UserID
                udtOutwardCASC.SequenceNumber = objOutwardCASC.SequenceNumber
                udtOutwardCASC.EquipmentID = objOutwardCASC.EquipmentID
                udtOutwardCASC.TypeCode = objOutwardCASC.TypeCode
                udtOutwardCASC.SizeCode = objOutwardCASC.SizeCode
                udtOutwardCASC.SizeTypeCode = objOutwardCASC.SizeTypeCode
                udtOutwardCASC.EquipmentWeightMeasureNumeric = objOutwardCASC.EquipmentWeightMeasureNumeric
                udtOutwardCASC.TransportEquipmentSealID = objOutwardCASC.TransportEquipmentSealID
                udtOutwardCASC.CompleteIndicator = objOutwardCASC.CompleteIndicator
                udtOutwardCASC.TaskID = objOutwardCASC.TaskID
                udtOutwardCASC.TimeStamp = objOutwardCASC.TimeStamp

                msOutward.CargoTransportEquipments(ix) = udtOutwardCASC

                udtOutwardCASC = Nothing
                ix = ix + 1
            Next objOutwardCASC

            udtOutwardCASC = Nothing

            ' save to Transports structure
            ReDim msOutward.Transports(Me.mobjTransports.Count - 1)

            ix = 0

            ' Transports are copied unfiltered; the Direction field is carried through unchanged,
            ' and this method does not split or reorder transports by it.
            For Each objOutwardTV As Transport In Me.mobjTransports
                'dc to 'structure's
                udtOutwardTV = Nothing

                udtOutwardTV.JobNumber = objOutwardTV.JobNumber
                udtOutwardTV.CRNumber = objOutwardTV.CRNumber
                udtOutwardTV.UserID = objOutwardTV.UserID
                udtOutwardTV.SequenceNumber = objOutwardTV.SequenceNumber
                udtOutwardTV.Direction = objOutwardTV.Direction
                udtOutwardTV.TransportModeCode = objOutwardTV.TransportModeCode
                udtOutwardTV.TransportID = objOutwardTV.TransportID
                udtOutwardTV.VesselName = objOutwardTV.VesselName
                udtOutwardTV.MAWBOUCROBLNumber = objOutwardTV.MAWBOUCROBLNumber
                udtOutwardTV.VesselLocationShortCode = objOutwardTV.VesselLocationShortCode
                udtOutwardTV.VesselLocationCode = objOutwardTV.VesselLocationCode
                udtOutwardTV.VesselLocationName = objOutwardTV.VesselLocationName
                udtOutwardTV.ArrivalDate = objOutwardTV.ArrivalDate
                udtOutwardTV.LoadingPort = objOutwardTV.LoadingPort
                udtOutwardTV.VesselType = objOutwardTV.VesselType
                udtOutwardTV.NetRegisterTonnage = objOutwardTV.NetRegisterTonnage
                udtOutwardTV.VesselNationality = objOutwardTV.VesselNationality
                udtOutwardTV.TowingVesselID = objOutwardTV.TowingVesselID
                udtOutwardTV.TowingVesselName = objOutwardTV.TowingVesselName
                udtOutwardTV.LoadingNextPort = objOutwardTV.LoadingNextPort
                udtOutwardTV.LoadingFinalPort = objOutwardTV.LoadingFinalPort
                udtOutwardTV.DepartureDate = objOutwardTV.DepartureDate
                udtOutwardTV.DischargePort = objOutwardTV.DischargePort
                udtOutwardTV.FinalDestinationCountry = objOutwardTV.FinalDestinationCountry
                udtOutwardTV.CompleteIndicator = objOutwardTV.CompleteIndicator
                udtOutwardTV.TaskID = objOutwardTV.TaskID
                udtOutwardTV.TimeStamp = objOutwardTV.TimeStamp

                msOutward.Transports(ix) = udtOutwardTV

                udtOutwardTV = Nothing
                ix = ix + 1
            Next objOutwardTV

            udtOutwardTV = Nothing

            ' save to Parties structure
            ReDim msOutward.Parties(Me.mobjParties.Count - 1)

            ix = 0

            ' Parties are copied unfiltered in enumeration order; Type is copied as is, so several
            ' parties of the same type each get their own entry.
            For Each objOutwardParty As Party In Me.mobjParties
                'dc to 'structure's
                udtOutwardP = Nothing

                udtOutwardP.JobNumber = objOutwardParty.JobNumber
                udtOutwardP.CRNumber = objOutwardParty.CRNumber
                udtOutwardP.UserID = objOutwardParty.UserID
                udtOutwardP.Type = objOutwardParty.Type
                udtOutwardP.ShortCode = objOutwardParty.ShortCode
                udtOutwardP.ICNumber = objOutwardParty.ICNumber
                udtOutwardP.Name1 = objOutwardParty.Name1
                udtOutwardP.Name2 = objOutwardParty.Name2
                udtOutwardP.Name3 = objOutwardParty.Name3
                udtOutwardP.TelephoneNumber = objOutwardParty.TelephoneNumber
                udtOutwardP.PartyCRNumber = objOutwardParty.PartyCRNumber
                udtOutwardP.PartyName1 = objOutwardParty.PartyName1
                udtOutwardP.PartyName2 = objOutwardParty.PartyName2
                udtOutwardP.PartyName3 = objOutwardParty.PartyName3
                udtOutwardP.PartyAddress1 = objOutwardParty.PartyAddress1
                udtOutwardP.PartyAddress2 = objOutwardParty.PartyAddress2
                udtOutwardP.PartyAddress3 = objOutwardParty.PartyAddress3
                udtOutwardP.CityName = objOutwardParty.CityName
                udtOutwardP.CountrySubentityCode = objOutwardParty.CountrySubentityCode
                udtOutwardP.CountrySubentity = objOutwardParty.CountrySubentity
                udtOutwardP.PostalZone = objOutwardParty.PostalZone
                udtOutwardP.CountryCode = objOutwardParty.CountryCode
                udtOutwardP.CompleteIndicator = objOutwardParty.CompleteIndicator
                udtOutwardP.TaskID = objOutwardParty.TaskID
                udtOutwardP.TimeStamp = objOutwardParty.TimeStamp

                msOutward.Parties(ix) = udtOutwardP

                udtOutwardP = Nothing
                ix = ix + 1
            Next objOutwardParty

            udtOutwardP = Nothing

            ' save to Licence structure


            ReDim msOutward.Licences(Me.mobjLicences.Count - 1)

            ' ix is reset for licences; unlike the sections above, this one filters entries.
            ix = 0
            For Each objOutwardLic As Licence In Me.mobjLicences
                ' First check: all four key strings must be non-Nothing. And evaluates every
                ' operand, which is why the length checks sit in a separate nested If: Trim and
                ' Len are only reached once none of the four is Nothing.
                If (objOutwardLic.JobNumber IsNot Nothing) And (objOutwardLic.CRNumber IsNot Nothing) And (objOutwardLic.UserID IsNot Nothing) And (objOutwardLic.IDNumber IsNot Nothing) Then

                    ' Second check: after trimming, each key must have length above 0. Given three
                    ' licences where the second has UserID "  ", the first is stored at index 0,
                    ' the second is skipped and the third is stored at index 1.
                    If (Len(Trim(objOutwardLic.JobNumber)) <> 0) And (Len(Trim(objOutwardLic.CRNumber)) <> 0) And _
                    (Len(Trim(objOutwardLic.UserID)) <> 0) And (Len(Trim(objOutwardLic.IDNumber)) <> 0) Then

                        'dc to 'structure's
                        udtOutwardLC = Nothing

                        udtOutwardLC.JobNumber = objOutwardLic.JobNumber
                        udtOutwardLC.CRNumber = objOutwardLic.CRNumber
                        udtOutwardLC.UserID = objOutwardLic.UserID
                        udtOutwardLC.SequenceNumber = objOutwardLic.SequenceNumber
                        udtOutwardLC.IDNumber = objOutwardLic.IDNumber
                        udtOutwardLC.CompleteIndicator = objOutwardLic.CompleteIndicator
                        udtOutwardLC.TaskID = objOutwardLic.TaskID
                        udtOutwardLC.TimeStamp = objOutwardLic.TimeStamp
                        ' ix advances only for accepted licences, so accepted entries sit at
                        ' consecutive indexes from 0.
                        msOutward.Licences(ix) = udtOutwardLC

                        udtOutwardLC = Nothing
                        ix = ix + 1

                    End If
                End If
            Next objOutwardLic

            udtOutwardLC = Nothing


            ' Supporting document references use the same two-step filter as licences, with
            ' DocumentID as the fourth required key.
            ReDim msOutward.SupportingDocumentReferences(Me.mobjSupportingDocRefs.Count - 1)

            ix = 0

            For Each objOutwardSDR As SupportingDocRef In Me.mobjSupportingDocRefs
                ' All four strings must be non-Nothing before the trimmed-length check below is
                ' evaluated.
                If (objOutwardSDR.JobNumber IsNot Nothing) And (objOutwardSDR.CRNumber IsNot Nothing) And (objOutwardSDR.UserID IsNot Nothing) And (objOutwardSDR.DocumentID IsNot Nothing) Then

                    ' A reference with any of the four keys empty or only spaces is left out and
                    ' does not advance ix; FileName is not checked.
                    If (Len(Trim(objOutwardSDR.JobNumber)) <> 0) And (Len(Trim(objOutwardSDR.CRNumber)) <> 0) And _
                    (Len(Trim(objOutwardSDR.UserID)) <> 0) And (Len(Trim(objOutwardSDR.DocumentID)) <> 0) Then
                        'dc to 'structure's
                        udtOutwardSDR = Nothing

                        udtOutwardSDR.JobNumber = objOutwardSDR.JobNumber
                        udtOutwardSDR.CRNumber = objOutwardSDR.CRNumber
                        udtOutwardSDR.UserID = objOutwardSDR.UserID
                        udtOutwardSDR.SequenceNumber = objOutwardSDR.SequenceNumber
                        udtOutwardSDR.DocumentID = objOutwardSDR.DocumentID
                        udtOutwardSDR.FileName = objOutwardSDR.FileName
                        udtOutwardSDR.CompleteIndicator = objOutwardSDR.CompleteIndicator
                        udtOutwardSDR.TaskID = objOutwardSDR.TaskID
                        udtOutwardSDR.TimeStamp = objOutwardSDR.TimeStamp

                        msOutward.SupportingDocumentReferences(ix) = udtOutwardSDR

                        udtOutwardSDR = Nothing
                        ix = ix + 1

                    End If
                End If
            Next objOutwardSDR

            udtOutwardSDR = Nothing

            ' The items array is sized from TotalItemCount rather than Count, unlike every other
            ' collection here; the loop below still enumerates mobjItems directly.
            ReDim msOutward.Items(Me.mobjItems.TotalItemCount - 1)

            ' All three index counters are cleared before the item section; each is also reset
            ' before the specific child array it indexes.
            ix = 0 : ip = 0 : iic = 0

            ' Each accepted item becomes one structure that embeds its descriptions, marks and
            ' numbers, CASC products (with their own additionals) and an optional item
            ' certificate.
            For Each objOutwardI As Item In Me.mobjItems
                ' A Nothing item is skipped without advancing ix.
                If objOutwardI Is Nothing Then Continue For
                ' An item is kept only if JobNumber, CRNumber, UserID and HSCode are all
                ' non-Nothing; the trimmed-length check follows separately.
                If (objOutwardI.JobNumber IsNot Nothing) And (objOutwardI.CRNumber IsNot Nothing) And (objOutwardI.UserID IsNot Nothing) And (objOutwardI.HSCode IsNot Nothing) Then

                    ' An item whose HSCode or any key is empty or only spaces is dropped, together
                    ' with all of its children.
                    If (Len(Trim(objOutwardI.JobNumber)) <> 0) And (Len(Trim(objOutwardI.CRNumber)) <> 0) And _
                    (Len(Trim(objOutwardI.UserID)) <> 0) And (Len(Trim(objOutwardI.HSCode)) <> 0) Then

                        'dc to 'structure's
                        udtOutwardI = Nothing

                        udtOutwardI.JobNumber = objOutwardI.JobNumber
                        udtOutwardI.CRNumber = objOutwardI.CRNumber
                        udtOutwardI.UserID = objOutwardI.UserID
                        udtOutwardI.SequenceNumber = objOutwardI.SequenceNumber
                        udtOutwardI.HSCode = objOutwardI.HSCode
                        udtOutwardI.ShortCode = objOutwardI.ShortCode
                        udtOutwardI.HSType = objOutwardI.HSType
                        udtOutwardI.DutyRateType = objOutwardI.DutyRateType
                        udtOutwardI.ControlledIndicator = objOutwardI.ControlledIndicator
                        udtOutwardI.DutiableIndicator = objOutwardI.DutiableIndicator
                        udtOutwardI.ItemQuantity = objOutwardI.ItemQuantity
                        udtOutwardI.ItemUOM = objOutwardI.ItemUOM
                        udtOutwardI.TotalDutiableQuantity = objOutwardI.TotalDutiableQuantity
                        udtOutwardI.TotalDutiableUOM = objOutwardI.TotalDutiableUOM
                        udtOutwardI.DutiableQuantity = objOutwardI.DutiableQuantity
                        udtOutwardI.DutiableUOM = objOutwardI.DutiableUOM
                        udtOutwardI.AlcoholPercentQuantity = objOutwardI.AlcoholPercentQuantity
                        udtOutwardI.AlcoholPercentUOM = objOutwardI.AlcoholPercentUOM
                        udtOutwardI.CountryOrigin = objOutwardI.CountryOrigin
                        udtOutwardI.CIFFOBAmount = objOutwardI.CIFFOBAmount
                        udtOutwardI.LastSellingPriceAmount = objOutwardI.LastSellingPriceAmount
                        udtOutwardI.UnitPriceAmount = objOutwardI.UnitPriceAmount
                        udtOutwardI.UnitPriceCurrencyCode = objOutwardI.UnitPriceCurrencyCode
                        udtOutwardI.UnitPriceExchangeRate = objOutwardI.UnitPriceExchangeRate
                        udtOutwardI.OptionalItemChargeAmount = objOutwardI.OptionalItemChargeAmount
                        udtOutwardI.OptionalItemChargeCurrencyCode = objOutwardI.OptionalItemChargeCurrencyCode
                        udtOutwardI.OptionalItemChargeExchangeRate = objOutwardI.OptionalItemChargeExchangeRate
                        udtOutwardI.BrandName = objOutwardI.BrandName
                        udtOutwardI.ModelDescription = objOutwardI.ModelDescription
                        udtOutwardI.DangerousGoodsIndicator = objOutwardI.DangerousGoodsIndicator
                        udtOutwardI.OuterPackQuantity = objOutwardI.OuterPackQuantity
                        udtOutwardI.OuterPackUOM = objOutwardI.OuterPackUOM
                        udtOutwardI.InPackQuantity = objOutwardI.InPackQuantity
                        udtOutwardI.InPackUOM = objOutwardI.InPackUOM
                        udtOutwardI.InnerPackQuantity = objOutwardI.InnerPackQuantity
                        udtOutwardI.InnerPackUOM = objOutwardI.InnerPackUOM
                        udtOutwardI.InmostPackQuantity = objOutwardI.InmostPackQuantity
                        udtOutwardI.InmostPackUOM = objOutwardI.InmostPackUOM
                        udtOutwardI.CurrentLotNumber = objOutwardI.CurrentLotNumber
                        udtOutwardI.PreviousLotNumber = objOutwardI.PreviousLotNumber
                        udtOutwardI.Marking = objOutwardI.Marking
                        udtOutwardI.InMAWBOUCROBLNumber = objOutwardI.InMAWBOUCROBLNumber
                        udtOutwardI.OutMAWBOUCROBLNumber = objOutwardI.OutMAWBOUCROBLNumber
                        udtOutwardI.InHAWBHUCRHBLNumber = objOutwardI.InHAWBHUCRHBLNumber
                        udtOutwardI.OutHAWBHUCRHBLNumber = objOutwardI.OutHAWBHUCRHBLNumber
                        udtOutwardI.ItemInvoiceNumber = objOutwardI.ItemInvoiceNumber
                        udtOutwardI.EngineCapacityValue = objOutwardI.EngineCapacityValue
                        udtOutwardI.EngineCapacityCode = objOutwardI.EngineCapacityCode
                        udtOutwardI.VehicleType = objOutwardI.VehicleType
                        udtOutwardI.VehicleRegistrationNumber = objOutwardI.VehicleRegistrationNumber
                        udtOutwardI.OriginalRegistrationDate = objOutwardI.OriginalRegistrationDate
                        udtOutwardI.PreferentialCode = objOutwardI.PreferentialCode
                        udtOutwardI.GoodsServicesTaxPercent = objOutwardI.GoodsServicesTaxPercent
                        udtOutwardI.GoodsServicesTaxAmount = objOutwardI.GoodsServicesTaxAmount
                        udtOutwardI.ExciseDutyRateValue = objOutwardI.ExciseDutyRateValue
                        udtOutwardI.ExciseDutyRateUOM = objOutwardI.ExciseDutyRateUOM
                        udtOutwardI.ExciseDutyRateAmount = objOutwardI.ExciseDutyRateAmount
                        udtOutwardI.CustomsDutyRateValue = objOutwardI.CustomsDutyRateValue
                        udtOutwardI.CustomsDutyRateUOM = objOutwardI.CustomsDutyRateUOM
                        udtOutwardI.CustomsDutyRateAmount = objOutwardI.CustomsDutyRateAmount
                        udtOutwardI.OtherTaxRateValue = objOutwardI.OtherTaxRateValue
                        udtOutwardI.OtherTaxRateUOM = objOutwardI.OtherTaxRateUOM
                        udtOutwardI.OtherTaxAmount = objOutwardI.OtherTaxAmount
                        udtOutwardI.GoodsServicesTaxRefundAmount = objOutwardI.GoodsServicesTaxRefundAmount
                        udtOutwardI.ExciseDutyRefundAmount = objOutwardI.ExciseDutyRefundAmount
                        udtOutwardI.CustomsDutyRefundAmount = objOutwardI.CustomsDutyRefundAmount
                        udtOutwardI.OtherTaxRefundAmount = objOutwardI.OtherTaxRefundAmount

                        ' save to ItemDescriptions structure
                        ip = 0
                        ' The description array is recreated per item from the item's own
                        ' collection; an item with no descriptions gets a zero-length array.
                        ReDim udtOutwardI.ItemDescriptions(objOutwardI.ItemDescriptions.Count - 1)

                        For Each objOutwardIDesc As ItemDescription In objOutwardI.ItemDescriptions
                            'dc to 'structure's
                            udtOutwardIDesc = Nothing

                            udtOutwardIDesc.JobNumber = objOutwardIDesc.JobNumber
                            udtOutwardIDesc.CRNumber = objOutwardIDesc.CRNumber
                            udtOutwardIDesc.UserID = objOutwardIDesc.UserID
                            ' ItemNumber comes from the parent item's SequenceNumber rather than
                            ' from the description object, so each description is tied to the item
                            ' it is stored under.
                            udtOutwardIDesc.ItemNumber = objOutwardI.SequenceNumber
                            udtOutwardIDesc.DescriptionType = objOutwardIDesc.DescriptionType
                            udtOutwardIDesc.SequenceNumber = objOutwardIDesc.SequenceNumber
                            udtOutwardIDesc.Description1 = objOutwardIDesc.Description1
                            udtOutwardIDesc.Description2 = objOutwardIDesc.Description2
                            udtOutwardIDesc.Description3 = objOutwardIDesc.Description3
                            udtOutwardIDesc.Description4 = objOutwardIDesc.Description4
                            udtOutwardIDesc.Description5 = objOutwardIDesc.Description5
                            udtOutwardIDesc.Description6 = objOutwardIDesc.Description6
                            udtOutwardIDesc.Description7 = objOutwardIDesc.Description7
                            udtOutwardIDesc.Description8 = objOutwardIDesc.Description8
                            udtOutwardIDesc.Description9 = objOutwardIDesc.Description9
                            udtOutwardIDesc.Description10 = objOutwardIDesc.Description10
                            udtOutwardIDesc.Description11 = objOutwardIDesc.Description11
                            udtOutwardIDesc.CompleteIndicator = objOutwardIDesc.CompleteIndicator
                            udtOutwardIDesc.TaskID = objOutwardIDesc.TaskID
                            udtOutwardIDesc.TimeStamp = objOutwardIDesc.TimeStamp

                            ' Descriptions are not filtered, so ip ends equal to the description
                            ' count.
                            udtOutwardI.ItemDescriptions(ip) = udtOutwardIDesc

                            udtOutwardIDesc = Nothing
                            ip = ip + 1
                        Next objOutwardIDesc

                        ' save to ItemMarksAndNumbers structure
                        ip = 0
                        ' ip is reset above so marks and numbers start at index 0 regardless of
                        ' how many descriptions preceded them.
                        ReDim udtOutwardI.ItemMarksAndNumbers(objOutwardI.ItemMarksAndNumbers.Count - 1)

                        For Each objOutwardICN As ItemMarksAndNumbers In objOutwardI.ItemMarksAndNumbers
                            'dc to 'structure's
                            udtOutwardICN = Nothing

                            udtOutwardICN.JobNumber = objOutwardICN.JobNumber
                            udtOutwardICN.CRNumber = objOutwardICN.CRNumber
                            udtOutwardICN.UserID = objOutwardICN.UserID
                            ' As with descriptions, ItemNumber is taken from the parent item.
                            udtOutwardICN.ItemNumber = objOutwardI.SequenceNumber
                            udtOutwardICN.SequenceNumber = objOutwardICN.SequenceNumber
                            udtOutwardICN.MarksAndNumbers = objOutwardICN.MarksAndNumbers
                            udtOutwardICN.CompleteIndicator = objOutwardICN.CompleteIndicator
                            udtOutwardICN.TaskID = objOutwardICN.TaskID
                            udtOutwardICN.TimeStamp = objOutwardICN.TimeStamp

                            udtOutwardI.ItemMarksAndNumbers(ip) = udtOutwardICN

                            udtOutwardICN = Nothing
                            ip = ip + 1
                        Next objOutwardICN

                        ' save to ItemCASCProducts structure
                        ip = 0
                        ' ip is reset again for CASC products; each product structure gets its own
                        ' nested additionals array below.
                        ReDim udtOutwardI.ItemCASCProducts(objOutwardI.ItemCASCProducts.Count - 1)

                        For Each objOutwardCP As ItemCASCProduct In objOutwardI.ItemCASCProducts
                            'dc to 'structure's
                            udtOutwardCP = Nothing

                            udtOutwardCP.JobNumber = objOutwardCP.JobNumber
                            udtOutwardCP.CRNumber = objOutwardCP.CRNumber
                            udtOutwardCP.UserID = objOutwardCP.UserID
                            ' ItemNumber comes from the parent item, so a product under item 3 is
                            ' stored with ItemNumber 3.
                            udtOutwardCP.ItemNumber = objOutwardI.SequenceNumber
                            udtOutwardCP.SequenceNumber = objOutwardCP.SequenceNumber
                            udtOutwardCP.CASCProductCode = objOutwardCP.CASCProductCode
                            udtOutwardCP.CASCProductQuantity = objOutwardCP.CASCProductQuantity
                            udtOutwardCP.CASCProductUOM = objOutwardCP.CASCProductUOM

                            ' save to ItemCASCProductAdditionals structure
                            iic = 0
                            ' iic is reset above, and a new additionals array is created per
                            ' product from that product's collection; a product with no
                            ' additionals gets a zero-length array.
                            ReDim udtOutwardCP.ItemCASCProductAdditionals(objOutwardCP.ItemCASCProductAdditionals.Count - 1)

                            For Each objOutwardCPA As ItemCASCProductAdditional In objOutwardCP.ItemCASCProductAdditionals
                                'dc to 'structure's
                                udtOutwardCPA = Nothing

                                udtOutwardCPA.JobNumber = objOutwardCPA.JobNumber
                                udtOutwardCPA.CRNumber = objOutwardCPA.CRNumber
                                udtOutwardCPA.UserID = objOutwardCPA.UserID
                                ' Both keys come from the parents: for item SequenceNumber 3 and
                                ' product SequenceNumber 2, an additional with
                                ' AdditionalSequenceNumber 1 is stored as ItemNumber 3,
                                ' SequenceNumber 2, AdditionalSequenceNumber 1, whatever sequence
                                ' value the additional object itself holds.
                                udtOutwardCPA.ItemNumber = objOutwardI.SequenceNumber
                                udtOutwardCPA.SequenceNumber = objOutwardCP.SequenceNumber
                                udtOutwardCPA.CASCProductCode = objOutwardCPA.CASCProductCode
                                udtOutwardCPA.AdditionalSequenceNumber = objOutwardCPA.AdditionalSequenceNumber
                                udtOutwardCPA.CASCCodeOne = objOutwardCPA.CASCCodeOne
                                udtOutwardCPA.CASCCodeTwo = objOutwardCPA.CASCCodeTwo
                                udtOutwardCPA.CASCCodeThree = objOutwardCPA.CASCCodeThree
                                udtOutwardCPA.EndUseDescription1 = objOutwardCPA.EndUseDescription1
                                udtOutwardCPA.EndUseDescription2 = objOutwardCPA.EndUseDescription2
                                udtOutwardCPA.EndUseDescription3 = objOutwardCPA.EndUseDescription3
                                udtOutwardCPA.CompleteIndicator = objOutwardCPA.CompleteIndicator
                                udtOutwardCPA.TaskID = objOutwardCPA.TaskID
                                udtOutwardCPA.TimeStamp = objOutwardCPA.TimeStamp

                                ' Additionals are not filtered, so iic ends equal to the product's
                                ' additional count.
                                udtOutwardCP.ItemCASCProductAdditionals(iic) = udtOutwardCPA

                                udtOutwardCPA = Nothing
                                iic = iic + 1
                            Next objOutwardCPA

                            ' The product's remaining fields are set after its additionals loop;
                            ' that loop only writes the additionals array, so this order does not
                            ' change the stored values.
                            udtOutwardCP.CompleteIndicator = objOutwardCP.CompleteIndicator
                            udtOutwardCP.TaskID = objOutwardCP.TaskID
                            udtOutwardCP.TimeStamp = objOutwardCP.TimeStamp

                            ' The product, with its additionals array, is copied into the item's
                            ' product array at index ip.
                            udtOutwardI.ItemCASCProducts(ip) = udtOutwardCP

                            udtOutwardCP = Nothing
                            ip = ip + 1
                        Next objOutwardCP

                        ' save to ItemCertificate structure
                        If objOutwardI.ItemCertificate IsNot Nothing Then
                            ' Reached only when the item has a certificate object; otherwise
                            ' udtOutwardI.ItemCertificate keeps the default values it got when
                            ' udtOutwardI was reset with Nothing.
                            udtOutwardI.ItemCertificate.JobNumber = objOutwardI.ItemCertificate.JobNumber
                            udtOutwardI.ItemCertificate.CRNumber = objOutwardI.ItemCertificate.CRNumber
                            udtOutwardI.ItemCertificate.UserID = objOutwardI.ItemCertificate.UserID
                            ' ItemNumber is taken from the parent item, as for the other item
                            ' children.
                            udtOutwardI.ItemCertificate.ItemNumber = objOutwardI.SequenceNumber
                            udtOutwardI.ItemCertificate.ItemCertificateQuantity = objOutwardI.ItemCertificate.ItemCertificateQuantity
                            udtOutwardI.ItemCertificate.ItemCertificateUOM = objOutwardI.ItemCertificate.ItemCertificateUOM
                            udtOutwardI.ItemCertificate.ItemValue = objOutwardI.ItemCertificate.ItemValue
                            udtOutwardI.ItemCertificate.CIFFOBAmount = objOutwardI.ItemCertificate.CIFFOBAmount
                            udtOutwardI.ItemCertificate.ManufacturingCostDate = objOutwardI.ItemCertificate.ManufacturingCostDate
                            udtOutwardI.ItemCertificate.TextileCategoryCode = objOutwardI.ItemCertificate.TextileCategoryCode
                            udtOutwardI.ItemCertificate.TextileQuotaQuantity = objOutwardI.ItemCertificate.TextileQuotaQuantity
                            udtOutwardI.ItemCertificate.TextileQuotaUOM = objOutwardI.ItemCertificate.TextileQuotaUOM
                            udtOutwardI.ItemCertificate.ItemInvoiceNumber = objOutwardI.ItemCertificate.ItemInvoiceNumber
                            udtOutwardI.ItemCertificate.ItemInvoiceDate = objOutwardI.ItemCertificate.ItemInvoiceDate
                            udtOutwardI.ItemCertificate.OriginCriterion1 = objOutwardI.ItemCertificate.OriginCriterion1
                            udtOutwardI.ItemCertificate.OriginCriterion2 = objOutwardI.ItemCertificate.OriginCriterion2
                            udtOutwardI.ItemCertificate.OriginCriterion3 = objOutwardI.ItemCertificate.OriginCriterion3
                            udtOutwardI.ItemCertificate.CertificateHSCode = objOutwardI.ItemCertificate.CertificateHSCode
                            udtOutwardI.ItemCertificate.ContentPercent = objOutwardI.ItemCertificate.ContentPercent
                            udtOutwardI.ItemCertificate.CompleteIndicator = objOutwardI.ItemCertificate.CompleteIndicator
                            udtOutwardI.ItemCertificate.TaskID = objOutwardI.ItemCertificate.TaskID
                            udtOutwardI.ItemCertificate.TimeStamp = objOutwardI.ItemCertificate.TimeStamp

                            ' save to ItemCertificateDescriptions structure
                            ReDim udtOutwardI.ItemCertificate.ItemDescriptions(objOutwardI.ItemCertificate.ItemDescriptions.Count - 1)
                            ' iic is reused here after the CASC loops; resetting it makes the
                            ' certificate descriptions start at index 0.
                            iic = 0

                            For Each objOutwardCD1 As ItemCertificateDescription In objOutwardI.ItemCertificate.ItemDescriptions
                                ' A certificate description is kept only if its three keys,
                                ' DescriptionType and Description1 are all non-Nothing; the length
                                ' check follows in a separate If.
                                If (objOutwardCD1.JobNumber IsNot Nothing) And (objOutwardCD1.CRNumber IsNot Nothing) And (objOutwardCD1.UserID IsNot Nothing) And (objOutwardCD1.DescriptionType IsNot Nothing) And _
                                        (objOutwardCD1.Description1 IsNot Nothing) Then

                                    ' The lengths here are not trimmed, unlike the item-level
                                    ' check, so a value of only spaces passes; a value of "" is
                                    ' rejected and does not advance iic.
                                    If (Len(objOutwardCD1.JobNumber) <> 0) And (Len(objOutwardCD1.CRNumber) <> 0) And _
                                    (Len(objOutwardCD1.UserID) <> 0) And (Len(objOutwardCD1.DescriptionType) <> 0) And _
                                    (Len(objOutwardCD1.Description1) <> 0) Then
                                        ' The item description structure type is reused for
                                        ' certificate descriptions; only Description1 to
                                        ' Description5 are assigned, so the higher description
                                        ' fields stay at their defaults from this reset.
                                        udtOutwardIDesc = Nothing
                                        udtOutwardIDesc.JobNumber = objOutwardCD1.JobNumber
                                        udtOutwardIDesc.CRNumber = objOutwardCD1.CRNumber
                                        udtOutwardIDesc.UserID = objOutwardCD1.UserID
                                        udtOutwardIDesc.ItemNumber = objOutwardI.SequenceNumber
                                        udtOutwardIDesc.DescriptionType = objOutwardCD1.DescriptionType
                                        udtOutwardIDesc.SequenceNumber = objOutwardCD1.SequenceNumber
                                        udtOutwardIDesc.Description1 = objOutwardCD1.Description1
                                        udtOutwardIDesc.Description2 = objOutwardCD1.Description2
                                        udtOutwardIDesc.Description3 = objOutwardCD1.Description3
                                        udtOutwardIDesc.Description4 = objOutwardCD1.Description4
                                        udtOutwardIDesc.Description5 = objOutwardCD1.Description5
                                        udtOutwardIDesc.CompleteIndicator = objOutwardCD1.CompleteIndicator
                                        udtOutwardIDesc.TaskID = objOutwardCD1.TaskID
                                        udtOutwardIDesc.TimeStamp = objOutwardCD1.TimeStamp

                                        ' Accepted certificate descriptions are stored at
                                        ' consecutive indexes from 0 within the item certificate.
                                        udtOutwardI.ItemCertificate.ItemDescriptions(iic) = udtOutwardIDesc

                                        udtOutwardIDesc = Nothing
                                        iic = iic + 1
                                    End If
                                End If
                            Next objOutwardCD1

                            ' Clears the shared description local before the item is finished; the
                            ' item-level description loop resets it on its own, so the two uses do
                            ' not mix.
                            udtOutwardIDesc = Nothing
                        End If

                        ' The item's own trailing fields are set after all its child arrays; the
                        ' child loops write only their own arrays, so placing these here does not
                        ' change the stored item.
                        udtOutwardI.CompleteIndicator = objOutwardI.CompleteIndicator
                        udtOutwardI.TaskID = objOutwardI.TaskID
                        udtOutwardI.TimeStamp = objOutwardI.TimeStamp
                        ' The member name ItemCertficateCDSIndicator is used as both source and
                        ' target spell it; renaming either side requires renaming both.
                        udtOutwardI.ItemCertficateCDSIndicator = objOutwardI.ItemCertficateCDSIndicator

                        ' The item, including all nested arrays, is copied into msOutward.Items at
                        ' index ix, which counts only accepted items.
                        msOutward.Items(ix) = udtOutwardI

                        udtOutwardI = Nothing
                        ix = ix + 1
                    End If
                End If
            Next objOutwardI

            ' Clears the item working copy after the last item.
            udtOutwardI = Nothing

            ' save to Summary structure
            msOutward.Summary.JobNumber = Me.mobjSummary.JobNumber
            ' Summary totals are copied as held in mobjSummary; this method does not recompute
            ' NumberOfItems or any amount from the items it just copied.
            msOutward.Summary.CRNumber = Me.mobjSummary.CRNumber
            msOutward.Summary.UserID = Me.mobjSummary.UserID
            msOutward.Summary.NumberOfItems = Me.mobjSummary.NumberOfItems
            msOutward.Summary.TotalCIFFOBAmount = Me.mobjSummary.TotalCIFFOBAmount
            msOutward.Summary.TotalOuterPackValue = Me.mobjSummary.TotalOuterPackValue
            msOutward.Summary.TotalOuterPackUOM = Me.mobjSummary.TotalOuterPackUOM
            msOutward.Summary.TotalGrossWeightValue = Me.mobjSummary.TotalGrossWeightValue
            msOutward.Summary.TotalGrossWeightUOM = Me.mobjSummary.TotalGrossWeightUOM
            msOutward.Summary.TotalGoodsServicesTaxAmount = Me.mobjSummary.TotalGoodsServicesTaxAmount
            msOutward.Summary.TotalExciseDutyAmount = Me.mobjSummary.TotalExciseDutyAmount
            msOutward.Summary.TotalCustomsDutyAmount = Me.mobjSummary.TotalCustomsDutyAmount
            msOutward.Summary.TotalAmountPayable = Me.mobjSummary.TotalAmountPayable
            msOutward.Summary.TotalGoodsServicesTaxRefundAmount = Me.mobjSummary.TotalGoodsServicesTaxRefundAmount
            msOutward.Summary.TotalExciseDutyRefundAmount = Me.mobjSummary.TotalExciseDutyRefundAmount
            msOutward.Summary.TotalCustomsDutyRefundAmount = Me.mobjSummary.TotalCustomsDutyRefundAmount
            msOutward.Summary.TotalOtherTaxAmount = Me.mobjSummary.TotalOtherTaxAmount
            msOutward.Summary.TotalOtherTaxRefundAmount = Me.mobjSummary.TotalOtherTaxRefundAmount
            msOutward.Summary.CompleteIndicator = Me.mobjSummary.CompleteIndicator
            msOutward.Summary.TaskID = Me.mobjSummary.TaskID
            msOutward.Summary.TimeStamp = Me.mobjSummary.TimeStamp

            ' A new OutwardDC is created for this call and used only through the IOutward
            ' interface; it receives the fully built msOutward.
            With CType(New OutwardDC, IOutward)
                ' The keys passed alongside msOutward come from mobjTradeNetMessage, the same
                ' values copied into msOutward.TradeNetMessage at the start.
                .Update(msOutward, Me.mobjTradeNetMessage.JobNumber, Me.mobjTradeNetMessage.CRNumber, Me.mobjTradeNetMessage.UserID, Me.mobjTradeNetMessage.MessageType)
            End With

            ' Runs only after the DC update returns; from here on mobjItems is Nothing, so later
            ' code in this object that reads it before it is set again will find no items.
            mobjItems = Nothing



            ' fires changed event to enable/disable ui controls as well as buttons
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.update))

            ' dirty flag to false

            mblnDirty = False
        Catch ex As Exception
            ' Any exception from the copy, the DC call or the steps after it is rethrown to the
            ' caller; if it happens before the last lines of the Try, the changed event is not
            ' raised and mblnDirty keeps its previous value.
            Throw ex
        End Try
    End Sub
#End Region
#End Region
End Class
