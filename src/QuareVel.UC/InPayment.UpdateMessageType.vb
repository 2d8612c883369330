' Copies the in-memory state of one in-payment declaration from its business objects into the
' msInPayment structure, then hands that structure to the data component to be saved.
' Update_MessageType copies the message, header, cargo and summary records field by field. It
' rebuilds each array in msInPayment from its matching collection: remarks, procedure codes,
' equipment, transports, parties, licences, supporting documents, invoices and items. Some
' collections are filtered so that entries missing key fields are left out, and nested children
' take sequence numbers from their parents. After the data component's Update returns, the change
' event is raised and the dirty flag is cleared, in that order.
#Region "Imports"
Imports TradEConnectUC

#End Region

Partial Public Class InPayment
    Inherits BusinessBase

    ''' <summary>
    ''' Every assignment below overwrites what msInPayment held before, so a second call saves only
    ''' the latest state. The data component takes the job number, CR number and user ID from
    ''' mobjTradeNetMessage as separate arguments, and the first block also copies these same values
    ''' into msInPayment.TradeNetMessage.
    ''' </summary>
    Public Sub Update_MessageType()
        ' Any exception goes straight back to the caller. Whatever was already copied into
        ' msInPayment before the failure stays there. mblnDirty keeps its old value because
        ' resetting it is the last step.
        Try
            ' The message block copies each field one to one, with no conversion or checking, so
            ' values that are Nothing or out of range reach the data component unchanged.
            msInPayment.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msInPayment.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msInPayment.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            ' MessageType is set here from mobjTradeNetMessage and again on the header from
            ' mobjHeader. Nothing in this method makes the two agree.
            msInPayment.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msInPayment.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msInPayment.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msInPayment.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msInPayment.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            ' The created, submitted, received and last-saved dates are copied as stored. This
            ' method does not stamp DateLastSaved with the current time, so any refresh of it must
            ' happen before the call.
            msInPayment.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msInPayment.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msInPayment.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msInPayment.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msInPayment.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            ' TaskID and TimeStamp are carried across for every record in this method. Nothing
            ' here checks or refreshes them; they reach the data component exactly as each object
            ' holds them.
            msInPayment.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            'added for LPPermit
            msInPayment.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator
            ' Header fields are copied unchanged from mobjHeader, including those marked as not in
            ' use. The structure therefore carries them even when they are empty.
            msInPayment.Header.JobNumber = mobjHeader.JobNumber
            msInPayment.Header.CRNumber = mobjHeader.CRNumber
            msInPayment.Header.UserID = mobjHeader.UserID
            msInPayment.Header.MessageReference = mobjHeader.MessageReference
            msInPayment.Header.UCRID = mobjHeader.UCRID
            ' The UCR identifier, date and sequence are copied as three separate fields, and none
            ' is derived from another here.
            msInPayment.Header.UCRDate = mobjHeader.UCRDate
            msInPayment.Header.UCRSequence = mobjHeader.UCRSequence
            msInPayment.Header.DeclarantID = mobjHeader.DeclarantID
            msInPayment.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            ' Header.MessageType comes from mobjHeader, not from the message object copied above.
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
            'This field is not in used. Added since PTP 2.2
            msInPayment.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            ' Indicator and reason-code fields are copied as raw values. No allowed set of values
            ' is enforced at this point.
            msInPayment.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msInPayment.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msInPayment.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            'This field is not in used. Added since PTP 2.2
            msInPayment.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            ' SubmissionDatetime comes from the header object and is kept apart from
            ' TradeNetMessage.DateSubmitted; both are stored and neither overrides the other.
            msInPayment.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msInPayment.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msInPayment.Header.TaskID = mobjHeader.TaskID
            msInPayment.Header.TimeStamp = mobjHeader.TimeStamp

            'HeaderRemarks
            Dim objHeaderRemarks As HeaderRemarks
            Dim structHeaderRemarks As QuareVel.Shared.Structures.structHeaderRemarks
            ' i is shared by every array section below and is reset to zero before each loop. It
            ' therefore only counts entries written to the array currently being filled.
            Dim i As Integer
            ' ReDim with Count - 1 gives exactly Count slots. An empty collection gives ReDim
            ' x(-1), which is an empty array rather than an error. Because there is no Preserve,
            ' whatever msInPayment.HeaderRemarks held before is thrown away.
            ReDim msInPayment.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            i = 0
            ' Remarks are not filtered. With 3 remarks, slots 0, 1 and 2 are filled in collection
            ' order and the array comes out full.
            For Each objHeaderRemarks In mobjHeaderRemarks
                ' Starting each pass with a fresh instance means any field not set below holds its
                ' default rather than a value left over from the previous remark.
                structHeaderRemarks = New QuareVel.Shared.Structures.structHeaderRemarks

                structHeaderRemarks.JobNumber = objHeaderRemarks.JobNumber
                structHeaderRemarks.CRNumber = objHeaderRemarks.CRNumber
                structHeaderRemarks.UserID = objHeaderRemarks.UserID
                ' SequenceNumber comes from the object, not from i. Stored sequence numbers
                ' therefore keep their own values and may differ from the array position.
                structHeaderRemarks.SequenceNumber = objHeaderRemarks.SequenceNumber
                structHeaderRemarks.Remarks = objHeaderRemarks.Remarks
                structHeaderRemarks.CompleteIndicator = objHeaderRemarks.CompleteIndicator
                structHeaderRemarks.TaskID = objHeaderRemarks.TaskID
                structHeaderRemarks.TimeStamp = objHeaderRemarks.TimeStamp

                ' The element is stored before the local is cleared. Clearing the local afterwards
                ' does not change the element already in the array.
                msInPayment.HeaderRemarks(i) = structHeaderRemarks
                structHeaderRemarks = Nothing
                i = i + 1
            Next
            structHeaderRemarks = Nothing

            'HeaderCustomsProcedureCode
            Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
            ' Each procedure code carries its own nested array of processing codes, built inside
            ' the loop below.
            Dim structHeaderCustomsProcedureCode As QuareVel.Shared.Structures.structHeaderCustomsProcedureCode
            'issue 2389 modified on 20130813
            Dim hccpc As Integer = 0
            ' The array is sized from the full collection count, but entries that are Nothing are
            ' skipped and i only advances when an entry is copied. With 4 entries of which one is
            ' Nothing, slots 0 to 2 are filled and slot 3 keeps its default value, so readers of
            ' this array must allow for unfilled slots at the end.
            ReDim msInPayment.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)
            i = 0
            For Each objHeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes
                ' A Nothing entry is passed over entirely, so no structure and no processing codes
                ' are produced for it.
                If Not objHeaderCustomsProcedureCode Is Nothing Then
                    structHeaderCustomsProcedureCode = New QuareVel.Shared.Structures.structHeaderCustomsProcedureCode

                    structHeaderCustomsProcedureCode.JobNumber = objHeaderCustomsProcedureCode.JobNumber
                    structHeaderCustomsProcedureCode.CRNumber = objHeaderCustomsProcedureCode.CRNumber
                    structHeaderCustomsProcedureCode.UserID = objHeaderCustomsProcedureCode.UserID
                    structHeaderCustomsProcedureCode.SequenceNumber = objHeaderCustomsProcedureCode.SequenceNumber
                    structHeaderCustomsProcedureCode.AdditionalProcedureCode = objHeaderCustomsProcedureCode.AdditionalProcedureCode
                    structHeaderCustomsProcedureCode.CustomsProcedureCode = objHeaderCustomsProcedureCode.CustomsProcedureCode
                    structHeaderCustomsProcedureCode.CustomsProcedureShortCode = objHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    structHeaderCustomsProcedureCode.Description = objHeaderCustomsProcedureCode.Description
                    'Code to get CustomsProcessingCodes
                    ReDim structHeaderCustomsProcedureCode.CustomsProcessingCodes(objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)
                    ' hccpc is declared once outside the loop and is set back to zero for each
                    ' procedure code. This keeps each nested array numbered from slot 0.
                    hccpc = 0
                    Dim objhcpc As HeaderCustomsProcessingCode
                    Dim structhcpc As QuareVel.Shared.Structures.structHeaderCustomsProcessingCode
                    ' The processing-code array was sized from the full child count, so children
                    ' rejected by the test below leave default slots at its end, just as in the
                    ' outer array.
                    For Each objhcpc In objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes
                        ' A processing code is kept only if it is not Nothing and its job number,
                        ' CR number and user ID are all non-empty. AndAlso skips the field tests
                        ' when the object is Nothing. VB string comparison treats a Nothing string
                        ' as equal to "", so Nothing fields are rejected too.
                        If Not objhcpc Is Nothing AndAlso (objhcpc.JobNumber <> "" And objhcpc.CRNumber <> "" And objhcpc.UserID <> "") Then
                            structhcpc = New QuareVel.Shared.Structures.structHeaderCustomsProcessingCode
                            structhcpc.JobNumber = objhcpc.JobNumber
                            structhcpc.CRNumber = objhcpc.CRNumber
                            structhcpc.UserID = objhcpc.UserID
                            ' SequenceNumber and CustomsProcedureCode are taken from the parent
                            ' procedure code, not from the child, which ties each processing code
                            ' to the code it belongs to. The child's own position travels in
                            ' AdditionalSequenceNumber.
                            structhcpc.SequenceNumber = structHeaderCustomsProcedureCode.SequenceNumber
                            structhcpc.CustomsProcedureCode = structHeaderCustomsProcedureCode.CustomsProcedureCode
                            structhcpc.AdditionalSequenceNumber = objhcpc.AdditionalSequenceNumber
                            structhcpc.ProcessingCodeOne = objhcpc.ProcessingCodeOne
                            structhcpc.ProcessingCodeTwo = objhcpc.ProcessingCodeTwo
                            structhcpc.ProcessingCodeThree = objhcpc.ProcessingCodeThree
                            structhcpc.CompleteIndicator = objhcpc.CompleteIndicator
                            structhcpc.TaskID = objhcpc.TaskID
                            structhcpc.TimeStamp = objhcpc.TimeStamp
                            ' hccpc only advances when a child is copied, so the kept processing
                            ' codes sit packed at the front of the array in collection order.
                            structHeaderCustomsProcedureCode.CustomsProcessingCodes(hccpc) = structhcpc
                            structhcpc = Nothing
                            hccpc += 1
                        End If
                    Next
                    'End Modification
                    structHeaderCustomsProcedureCode.CompleteIndicator = objHeaderCustomsProcedureCode.CompleteIndicator
                    ' The parent's own tracking fields are copied after its children. None of them
                    ' depends on the processing codes, so this order has no effect on the result.
                    structHeaderCustomsProcedureCode.TaskID = objHeaderCustomsProcedureCode.TaskID
                    structHeaderCustomsProcedureCode.TimeStamp = objHeaderCustomsProcedureCode.TimeStamp

                    ' Only non-Nothing procedure codes reach this point, so i counts copied codes,
                    ' not positions in the collection.
                    msInPayment.HeaderCustomsProcedureCode(i) = structHeaderCustomsProcedureCode
                    structHeaderCustomsProcedureCode = Nothing
                    i = i + 1
                End If
                'end of issue 2389
            Next
            structHeaderCustomsProcedureCode = Nothing

            ' Cargo is a single record, so its fields are copied straight across with no count or
            ' filter.
            msInPayment.Cargo.JobNumber = mobjCargo.JobNumber
            msInPayment.Cargo.CRNumber = mobjCargo.CRNumber
            msInPayment.Cargo.UserID = mobjCargo.UserID
            msInPayment.Cargo.CargoPackingType = mobjCargo.CargoPackingType
            ' For each of the release, receipt and storage locations, the short code, code, name
            ' or address, and category are copied separately. Nothing here checks that they
            ' describe the same location.
            msInPayment.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            'might be used by non-ACL manifest in LP Permit
            msInPayment.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msInPayment.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msInPayment.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory

            msInPayment.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            'might be used by non-ACL manifest in LP Permit
            msInPayment.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msInPayment.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msInPayment.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory

            msInPayment.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            'might be used by non-ACL manifest in LP Permit
            msInPayment.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msInPayment.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory

            'for Exhibition Temporary Import
            msInPayment.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            'end for Exhibition Temporary Import
            msInPayment.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            ' The temporary import period and its start date are copied as given. This method does
            ' not check one against the other or against RemovalStartDate.
            msInPayment.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msInPayment.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate

            msInPayment.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msInPayment.Cargo.TaskID = mobjCargo.TaskID
            msInPayment.Cargo.TimeStamp = mobjCargo.TimeStamp

            'CargoTransportEquipment
            Dim objCargoTransportEquipment As CargoTransportEquipment
            Dim structCargoTransportEquipment As QuareVel.Shared.Structures.structCargoTransportEquipment
            ' Transport equipment entries are all copied with no filtering, so the array length
            ' always equals the number of entries copied.
            ReDim msInPayment.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)
            i = 0
            For Each objCargoTransportEquipment In mobjCargoTransportEquipments
                structCargoTransportEquipment = New QuareVel.Shared.Structures.structCargoTransportEquipment

                structCargoTransportEquipment.JobNumber = objCargoTransportEquipment.JobNumber
                structCargoTransportEquipment.CRNumber = objCargoTransportEquipment.CRNumber
                structCargoTransportEquipment.UserID = objCargoTransportEquipment.UserID
                ' Each entry keeps its own SequenceNumber, whatever its array position, so gaps in
                ' stored sequence numbers pass through unchanged.
                structCargoTransportEquipment.SequenceNumber = objCargoTransportEquipment.SequenceNumber
                structCargoTransportEquipment.EquipmentID = objCargoTransportEquipment.EquipmentID
                structCargoTransportEquipment.TypeCode = objCargoTransportEquipment.TypeCode
                structCargoTransportEquipment.SizeCode = objCargoTransportEquipment.SizeCode
                structCargoTransportEquipment.SizeTypeCode = objCargoTransportEquipment.SizeTypeCode
                'This field is not in used. Added since PTP 2.2
                structCargoTransportEquipment.EquipmentWeightMeasureNumeric = objCargoTransportEquipment.EquipmentWeightMeasureNumeric
                ' Size, type and seal values are copied as stored. No lookup or check against code
                ' tables happens in this method.
                structCargoTransportEquipment.TransportEquipmentSealID = objCargoTransportEquipment.TransportEquipmentSealID
                structCargoTransportEquipment.CompleteIndicator = objCargoTransportEquipment.CompleteIndicator
                structCargoTransportEquipment.TaskID = objCargoTransportEquipment.TaskID
                structCargoTransportEquipment.TimeStamp = objCargoTransportEquipment.TimeStamp

                msInPayment.CargoTransportEquipments(i) = structCargoTransportEquipment
                structCargoTransportEquipment = Nothing
                i = i + 1
            Next
            structCargoTransportEquipment = Nothing

            'Transport
            Dim objTransport As Transport
            Dim structTransport As QuareVel.Shared.Structures.structTransport
            ' Transports are copied without filtering; each collection entry fills the next slot
            ' in order.
            ReDim msInPayment.Transports(mobjTransports.Count - 1)
            i = 0
            For Each objTransport In mobjTransports
                structTransport = New QuareVel.Shared.Structures.structTransport

                structTransport.JobNumber = objTransport.JobNumber
                structTransport.CRNumber = objTransport.CRNumber
                structTransport.UserID = objTransport.UserID
                structTransport.SequenceNumber = objTransport.SequenceNumber
                'This field is not in used. Added since PTP 2.2
                structTransport.Direction = objTransport.Direction
                structTransport.TransportModeCode = objTransport.TransportModeCode
                structTransport.TransportID = objTransport.TransportID
                structTransport.VesselName = objTransport.VesselName
                structTransport.MAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                structTransport.VesselLocationCode = objTransport.VesselLocationCode
                structTransport.VesselLocationShortCode = objTransport.VesselLocationShortCode
                structTransport.VesselLocationName = objTransport.VesselLocationName
                ' Arrival and departure dates are copied independently, and this method does not
                ' check that one comes before the other.
                structTransport.ArrivalDate = objTransport.ArrivalDate
                structTransport.LoadingPort = objTransport.LoadingPort
                structTransport.VesselType = objTransport.VesselType
                structTransport.NetRegisterTonnage = objTransport.NetRegisterTonnage
                structTransport.VesselNationality = objTransport.VesselNationality
                'This field is not in used. Added since PTP 2.2
                structTransport.TowingVesselID = objTransport.TowingVesselID
                structTransport.TowingVesselName = objTransport.TowingVesselName
                structTransport.LoadingNextPort = objTransport.LoadingNextPort
                structTransport.LoadingFinalPort = objTransport.LoadingFinalPort
                structTransport.DepartureDate = objTransport.DepartureDate
                structTransport.DischargePort = objTransport.DischargePort
                'This field is not in used. Added since PTP 2.2
                structTransport.FinalDestinationCountry = objTransport.FinalDestinationCountry
                structTransport.CompleteIndicator = objTransport.CompleteIndicator
                structTransport.TaskID = objTransport.TaskID
                structTransport.TimeStamp = objTransport.TimeStamp

                msInPayment.Transports(i) = structTransport
                structTransport = Nothing
                i = i + 1
            Next
            structTransport = Nothing

            'Party
            Dim objParty As Party
            Dim structParty As QuareVel.Shared.Structures.structParty
            ' Parties are copied in full with no filtering. Several parties, even of the same
            ' Type, all end up in the array.
            ReDim msInPayment.Parties(mobjParties.Count - 1)
            i = 0
            For Each objParty In mobjParties
                structParty = New QuareVel.Shared.Structures.structParty

                structParty.JobNumber = objParty.JobNumber
                structParty.CRNumber = objParty.CRNumber
                structParty.UserID = objParty.UserID
                ' Type is copied as is; this method neither checks it nor looks for duplicates.
                structParty.Type = objParty.Type
                structParty.ShortCode = objParty.ShortCode
                structParty.ICNumber = objParty.ICNumber
                structParty.Name1 = objParty.Name1
                structParty.Name2 = objParty.Name2
                structParty.Name3 = objParty.Name3
                structParty.TelephoneNumber = objParty.TelephoneNumber
                structParty.PartyCRNumber = objParty.PartyCRNumber
                structParty.PartyName1 = objParty.PartyName1
                structParty.PartyName2 = objParty.PartyName2
                structParty.PartyName3 = objParty.PartyName3
                ' The three address lines, city, subentity, postal zone and country code are
                ' copied as separate fields. None is combined or formatted here.
                structParty.PartyAddress1 = objParty.PartyAddress1
                structParty.PartyAddress2 = objParty.PartyAddress2
                structParty.PartyAddress3 = objParty.PartyAddress3
                structParty.CityName = objParty.CityName
                structParty.CountrySubentityCode = objParty.CountrySubentityCode
                structParty.CountrySubentity = objParty.CountrySubentity
                structParty.PostalZone = objParty.PostalZone
                structParty.CountryCode = objParty.CountryCode
                structParty.CompleteIndicator = objParty.CompleteIndicator
                structParty.TaskID = objParty.TaskID
                structParty.TimeStamp = objParty.TimeStamp

                msInPayment.Parties(i) = structParty
                structParty = Nothing
                i = i + 1
            Next
            structParty = Nothing

            'Licence
            Dim objLicence As Licence
            Dim structLicence As QuareVel.Shared.Structures.structLicence
            'modified on 20120514 for issue 26
            ReDim msInPayment.Licences(mobjLicences.Count - 1)
            ' The array is sized from the full licence count. Licences skipped below leave default
            ' slots after the last kept one.
            i = 0
            ' A licence is skipped when any of job number, CR number, user ID or ID number is
            ' Nothing (first empty branch), or is empty or all spaces after Trim (second empty
            ' branch). Only the Else branch copies. For example, a licence whose IDNumber is "  "
            ' falls into the second branch and is left out.
            For Each objLicence In mobjLicences
                ' modified on 20120706 For issue 26
                If objLicence.JobNumber Is Nothing Or objLicence.CRNumber Is Nothing Or objLicence.UserID Is Nothing Or objLicence.IDNumber Is Nothing Then
                    ' End of modification on 20120706 For issue 26
                ElseIf Len(Trim(objLicence.JobNumber)) = 0 Or Len(Trim(objLicence.CRNumber)) = 0 Or Len(Trim(objLicence.UserID)) = 0 Or Len(Trim(objLicence.IDNumber)) = 0 Then
                Else
                    'end here
                    structLicence = New QuareVel.Shared.Structures.structLicence

                    structLicence.JobNumber = objLicence.JobNumber
                    structLicence.CRNumber = objLicence.CRNumber
                    structLicence.UserID = objLicence.UserID
                    ' The licence's own SequenceNumber is stored, so skipped licences leave gaps
                    ' in the stored sequence numbers while the kept ones are packed into
                    ' consecutive slots.
                    structLicence.SequenceNumber = objLicence.SequenceNumber
                    structLicence.IDNumber = objLicence.IDNumber
                    structLicence.CompleteIndicator = objLicence.CompleteIndicator
                    structLicence.TaskID = objLicence.TaskID
                    structLicence.TimeStamp = objLicence.TimeStamp

                    ' i advances only for kept licences, so they fill the front of the array in
                    ' collection order.
                    msInPayment.Licences(i) = structLicence
                    structLicence = Nothing
                    i = i + 1

                End If
            Next
            'end of modification
            structLicence = Nothing

            'SupportingDocRef
            Dim objSupportingDocRef As SupportingDocRef
            Dim structSupportingDocumentReference As QuareVel.Shared.Structures.structSupportingDocumentReference
            'modified on 20120514 for issue 40
            ReDim msInPayment.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            ' The array is sized from the full reference count. References skipped below leave
            ' default slots at the end.
            i = 0


            ' The skip rule matches the licence loop but tests DocumentID in place of an ID
            ' number: Nothing in the first empty branch, blank after Trim in the second. FileName
            ' is not tested, so a reference with an empty file name is still kept.
            For Each objSupportingDocRef In mobjSupportingDocRefs
                If objSupportingDocRef.JobNumber Is Nothing Or objSupportingDocRef.CRNumber Is Nothing Or objSupportingDocRef.UserID Is Nothing Or objSupportingDocRef.DocumentID Is Nothing Then

                ElseIf Len(Trim(objSupportingDocRef.JobNumber)) = 0 Or Len(Trim(objSupportingDocRef.CRNumber)) = 0 Or Len(Trim(objSupportingDocRef.UserID)) = 0 Or Len(Trim(objSupportingDocRef.DocumentID)) = 0 Then

                Else
                    structSupportingDocumentReference = New QuareVel.Shared.Structures.structSupportingDocumentReference

                    structSupportingDocumentReference.JobNumber = objSupportingDocRef.JobNumber
                    structSupportingDocumentReference.CRNumber = objSupportingDocRef.CRNumber
                    structSupportingDocumentReference.UserID = objSupportingDocRef.UserID
                    structSupportingDocumentReference.SequenceNumber = objSupportingDocRef.SequenceNumber
                    structSupportingDocumentReference.DocumentID = objSupportingDocRef.DocumentID
                    ' FileName is copied as a plain value. No file is opened or checked in this
                    ' method.
                    structSupportingDocumentReference.FileName = objSupportingDocRef.FileName
                    structSupportingDocumentReference.CompleteIndicator = objSupportingDocRef.CompleteIndicator
                    structSupportingDocumentReference.TaskID = objSupportingDocRef.TaskID
                    structSupportingDocumentReference.TimeStamp = objSupportingDocRef.TimeStamp

                    ' Only references that passed both tests reach this point, so i counts kept
                    ' references.
                    msInPayment.SupportingDocumentReferences(i) = structSupportingDocumentReference
                    structSupportingDocumentReference = Nothing
                    i = i + 1
                End If
            Next
            'end of modification
            structSupportingDocumentReference = Nothing

            'Invoice
            Dim objInvoice As Invoice
            Dim structInvoice As QuareVel.Shared.Structures.structInvoice
            ' Invoices are not filtered. Every entry in mobjInvoices fills the next slot, so the
            ' array is full.
            ReDim msInPayment.Invoices(mobjInvoices.Count - 1)
            i = 0
            For Each objInvoice In mobjInvoices
                structInvoice = New QuareVel.Shared.Structures.structInvoice

                ' Invoice amounts, currency codes, exchange rates and percentages are copied as
                ' stored. No conversion or recalculation happens here.
                structInvoice.JobNumber = objInvoice.JobNumber
                structInvoice.CRNumber = objInvoice.CRNumber
                structInvoice.UserID = objInvoice.UserID
                structInvoice.SequenceNumber = objInvoice.SequenceNumber
                structInvoice.InvoiceNumber = objInvoice.InvoiceNumber
                ' InvoiceDate and InvoiceDateText are copied separately, so both forms are saved
                ' and this method does not keep them in step.
                structInvoice.InvoiceDate = objInvoice.InvoiceDate
                'For Concatenate Invoice Date
                structInvoice.InvoiceDateText = objInvoice.InvoiceDateText
                structInvoice.AdValoremRateIndicator = objInvoice.AdValoremRateIndicator
                structInvoice.SupplierImporterRelationshipOtherThanOrdinary = objInvoice.SupplierImporterRelationshipOtherThanOrdinary
                'supplier manufacturer
                structInvoice.SupplierManufacturerShortCode = objInvoice.SupplierManufacturerShortCode
                'might be used by non-ACL manifest in LP Permit
                structInvoice.SupplierManufacturerCode = objInvoice.SupplierManufacturerCode
                structInvoice.SupplierManufacturerName1 = objInvoice.SupplierManufacturerName1
                structInvoice.SupplierManufacturerName2 = objInvoice.SupplierManufacturerName2
                structInvoice.SupplierManufacturerName3 = objInvoice.SupplierManufacturerName3
                'end of supplier manufacturer
                structInvoice.UnitPriceTermType = objInvoice.UnitPriceTermType
                'for Customer Reject Listing
                structInvoice.TotalInvoiceAmount = objInvoice.TotalInvoiceAmount
                structInvoice.TotalInvoiceCurrencyCode = objInvoice.TotalInvoiceCurrencyCode
                'end for Customer Reject Listing
                structInvoice.TotalInvoiceExchangeRate = objInvoice.TotalInvoiceExchangeRate
                'for Customer Reject Listing
                structInvoice.OptionalItemChargeAmount = objInvoice.OptionalItemChargeAmount
                structInvoice.OptionalItemChargeCurrencyCode = objInvoice.OptionalItemChargeCurrencyCode
                'end for Customer Reject Listing
                structInvoice.OptionalItemChargeExchangeRate = objInvoice.OptionalItemChargeExchangeRate
                'for Customer Reject Listing
                structInvoice.FreightChargeAmount = objInvoice.FreightChargeAmount
                structInvoice.FreightChargeCurrencyCode = objInvoice.FreightChargeCurrencyCode
                'end for Customer Reject Listing
                structInvoice.FreightChargeExchangeRate = objInvoice.FreightChargeExchangeRate
                structInvoice.FreightChargePercent = objInvoice.FreightChargePercent
                'for Customer Reject Listing
                structInvoice.InsuranceChargeAmount = objInvoice.InsuranceChargeAmount
                structInvoice.InsuranceChargeCurrencyCode = objInvoice.InsuranceChargeCurrencyCode
                'end for Customer Reject Listing
                structInvoice.InsuranceChargeExchangeRate = objInvoice.InsuranceChargeExchangeRate
                structInvoice.InsuranceChargePercent = objInvoice.InsuranceChargePercent
                'for Customer Reject Listing
                structInvoice.OtherTaxableChargeAmount = objInvoice.OtherTaxableChargeAmount
                structInvoice.OtherTaxableChargeCurrencyCode = objInvoice.OtherTaxableChargeCurrencyCode
                'end for Customer Reject Listing
                structInvoice.OtherTaxableChargeExchangeRate = objInvoice.OtherTaxableChargeExchangeRate
                structInvoice.OtherTaxableChargePercent = objInvoice.OtherTaxableChargePercent
                'for Customer Reject Listing
                structInvoice.OtherTaxableCommissionChargeAmount = objInvoice.OtherTaxableCommissionChargeAmount
                structInvoice.OtherTaxableCommissionChargeCurrencyCode = objInvoice.OtherTaxableCommissionChargeCurrencyCode
                'end for Customer Reject Listing
                structInvoice.OtherTaxableCommissionChargeExchangeRate = objInvoice.OtherTaxableCommissionChargeExchangeRate
                structInvoice.OtherTaxableCommissionChargePercent = objInvoice.OtherTaxableCommissionChargePercent
                'for Customer Reject Listing
                structInvoice.OtherTaxableDiscountChargeAmount = objInvoice.OtherTaxableDiscountChargeAmount
                structInvoice.OtherTaxableDiscountChargeCurrencyCode = objInvoice.OtherTaxableDiscountChargeCurrencyCode
                'end for Customer Reject Listing
                structInvoice.OtherTaxableDiscountChargeExchangeRate = objInvoice.OtherTaxableDiscountChargeExchangeRate
                structInvoice.OtherTaxableDiscountChargePercent = objInvoice.OtherTaxableDiscountChargePercent
                'for Customer Reject Listing
                structInvoice.OtherTaxableOthersChargeAmount = objInvoice.OtherTaxableOthersChargeAmount
                structInvoice.OtherTaxableOthersChargeCurrencyCode = objInvoice.OtherTaxableOthersChargeCurrencyCode
                'end for Customer Reject Listing
                structInvoice.OtherTaxableOthersChargeExchangeRate = objInvoice.OtherTaxableOthersChargeExchangeRate
                structInvoice.OtherTaxableOthersChargePercent = objInvoice.OtherTaxableOthersChargePercent
                'Round up Amount
                structInvoice.FOBAmount = objInvoice.FOBAmount
                ' FOBAmount, CAndFAmount, CIFAmount and CustomValue hold whatever the invoice
                ' object holds at call time. Nothing here derives them from the charges copied
                ' above.
                structInvoice.CAndFAmount = objInvoice.CAndFAmount
                structInvoice.CIFAmount = objInvoice.CIFAmount
                ' #28229 save custom value in runtime
                structInvoice.CustomValue = objInvoice.CustomValue
                'End for Round up amount
                'for Customer Reject Listing
                structInvoice.UseInvoiceIndicator = objInvoice.UseInvoiceIndicator
                ' Indicator fields are copied unchanged; their values do not steer any step in
                ' this method.
                structInvoice.VehicleIndicator = objInvoice.VehicleIndicator
                structInvoice.CompleteIndicator = objInvoice.CompleteIndicator
                structInvoice.TaskID = objInvoice.TaskID
                structInvoice.TimeStamp = objInvoice.TimeStamp

                msInPayment.Invoices(i) = structInvoice
                structInvoice = Nothing
                i = i + 1
            Next
            structInvoice = Nothing

            'Items
            Dim objItem As Item
            Dim objItemDescription As ItemDescription
            Dim objItemMarksAndNumbers As ItemMarksAndNumbers
            Dim objItemCASCProduct As ItemCASCProduct
            Dim objItemCASCProductAdditional As ItemCASCProductAdditional

            Dim structItem As QuareVel.Shared.Structures.structItem
            Dim structItemDescription As QuareVel.Shared.Structures.structItemDescription
            Dim structItemMarksAndNumbers As QuareVel.Shared.Structures.structItemMarksAndNumbers
            Dim structItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct
            Dim structItemCASCProductAdditional As QuareVel.Shared.Structures.structItemCASCProductAdditional

            ' j indexes the child arrays of the current item, and k the additional entries of the
            ' current CASC product. Each is reset just before its array is filled.
            Dim j As Integer
            Dim k As Integer
            ' Unlike the other arrays, Items is sized from mobjItems.TotalItemCount() rather than
            ' Count. Items skipped below leave default slots after the last copied item.
            ReDim msInPayment.Items(mobjItems.TotalItemCount() - 1)
            i = 0
            j = 0
            k = 0
            ' Each item that passes the tests below gets all its children copied into nested
            ' arrays before it is stored in msInPayment.Items.
            For Each objItem In mobjItems
                ' Modified on 20130528 For issue 1006
                If Not objItem Is Nothing Then
                    ' Items with a Nothing or blank job number, CR number, user ID or HS code are
                    ' skipped; only the Else branch builds a structure. For example, an item with
                    ' HSCode "" is left out together with all its descriptions, marks and CASC
                    ' products.
                    If objItem.JobNumber Is Nothing Or objItem.CRNumber Is Nothing Or objItem.UserID Is Nothing Or objItem.HSCode Is Nothing Then

                    ElseIf (Len(Trim(objItem.JobNumber)) = 0 Or Len(Trim(objItem.CRNumber)) = 0 Or Len(Trim(objItem.UserID)) = 0 Or Len(Trim(objItem.HSCode)) = 0) Then

                    Else
                        ' End of modification on 20130528 For issue 1006

                        structItem = New QuareVel.Shared.Structures.structItem

                        structItem.JobNumber = objItem.JobNumber
                        structItem.CRNumber = objItem.CRNumber
                        structItem.UserID = objItem.UserID
                        structItem.SequenceNumber = objItem.SequenceNumber
                        ' HS code, short code, type and duty rate type are copied as stored. This
                        ' method looks up no rate from them.
                        structItem.HSCode = objItem.HSCode
                        structItem.ShortCode = objItem.ShortCode
                        structItem.HSType = objItem.HSType
                        structItem.DutyRateType = objItem.DutyRateType
                        structItem.ControlledIndicator = objItem.ControlledIndicator
                        structItem.DutiableIndicator = objItem.DutiableIndicator
                        ' Quantities and their units of measure are copied in pairs, with no unit
                        ' conversion.
                        structItem.ItemQuantity = objItem.ItemQuantity
                        'This field is not in used. Added since PTP 2.2
                        structItem.ItemUOM = objItem.ItemUOM
                        structItem.TotalDutiableQuantity = objItem.TotalDutiableQuantity
                        structItem.TotalDutiableUOM = objItem.TotalDutiableUOM
                        structItem.DutiableQuantity = objItem.DutiableQuantity
                        structItem.DutiableUOM = objItem.DutiableUOM
                        'This field is not in used. Added since PTP 2.2
                        structItem.AlcoholPercentQuantity = objItem.AlcoholPercentQuantity
                        'This field is not in used. Added since PTP 2.2
                        structItem.AlcoholPercentUOM = objItem.AlcoholPercentUOM
                        structItem.CountryOrigin = objItem.CountryOrigin
                        ' CIFFOBAmount is copied from the item and is not compared here with the
                        ' invoice or summary totals.
                        structItem.CIFFOBAmount = objItem.CIFFOBAmount
                        structItem.LastSellingPriceAmount = objItem.LastSellingPriceAmount
                        ' Unit price amount, currency code and exchange rate travel together
                        ' unchanged. No local-currency value is worked out here.
                        structItem.UnitPriceAmount = objItem.UnitPriceAmount
                        structItem.UnitPriceCurrencyCode = objItem.UnitPriceCurrencyCode
                        structItem.UnitPriceExchangeRate = objItem.UnitPriceExchangeRate
                        'This field is not in used. Added since PTP 2.2
                        structItem.OptionalItemChargeAmount = objItem.OptionalItemChargeAmount
                        'This field is not in used. Added since PTP 2.2
                        structItem.OptionalItemChargeCurrencyCode = objItem.OptionalItemChargeCurrencyCode
                        'This field is not in used. Added since PTP 2.2
                        structItem.OptionalItemChargeExchangeRate = objItem.OptionalItemChargeExchangeRate

                        structItem.BrandName = objItem.BrandName
                        'This field is not in used. Added since PTP 2.2
                        structItem.ModelDescription = objItem.ModelDescription
                        structItem.DangerousGoodsIndicator = objItem.DangerousGoodsIndicator
                        ' Pack quantities and units for the outer, in, inner and inmost levels are
                        ' copied level by level. No level is checked against another.
                        structItem.OuterPackQuantity = objItem.OuterPackQuantity
                        structItem.OuterPackUOM = objItem.OuterPackUOM
                        structItem.InPackQuantity = objItem.InPackQuantity
                        structItem.InPackUOM = objItem.InPackUOM
                        structItem.InnerPackQuantity = objItem.InnerPackQuantity
                        structItem.InnerPackUOM = objItem.InnerPackUOM
                        structItem.InmostPackQuantity = objItem.InmostPackQuantity
                        structItem.InmostPackUOM = objItem.InmostPackUOM
                        structItem.CurrentLotNumber = objItem.CurrentLotNumber
                        structItem.PreviousLotNumber = objItem.PreviousLotNumber
                        structItem.Marking = objItem.Marking
                        ' Inward and outward bill numbers at both the master and house levels are
                        ' copied as four separate fields.
                        structItem.InMAWBOUCROBLNumber = objItem.InMAWBOUCROBLNumber
                        structItem.OutMAWBOUCROBLNumber = objItem.OutMAWBOUCROBLNumber
                        structItem.InHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                        structItem.OutHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber
                        structItem.ItemInvoiceNumber = objItem.ItemInvoiceNumber
                        'for Customer Reject Listing
                        structItem.EngineCapacityValue = objItem.EngineCapacityValue
                        structItem.EngineCapacityCode = objItem.EngineCapacityCode
                        'end for Customer Reject Listing
                        structItem.VehicleType = objItem.VehicleType
                        structItem.VehicleRegistrationNumber = objItem.VehicleRegistrationNumber
                        structItem.OriginalRegistrationDate = objItem.OriginalRegistrationDate
                        'for Customer Reject Listing
                        'This field is not in used. Added since PTP 2.2
                        structItem.PreferentialCode = objItem.PreferentialCode
                        ' The goods and services tax percent and amount are copied separately. The
                        ' amount is not recalculated from the percent here.
                        structItem.GoodsServicesTaxPercent = objItem.GoodsServicesTaxPercent
                        'end for Customer Reject Listing 
                        'Round Up Amount
                        structItem.GoodsServicesTaxAmount = objItem.GoodsServicesTaxAmount
                        'End Round Up Amount
                        'not use field
                        structItem.ExciseDutyRateValue = objItem.ExciseDutyRateValue
                        ' Excise and customs duty rate values, units and amounts are copied as
                        ' stored. No duty is computed in this method.
                        structItem.ExciseDutyRateUOM = objItem.ExciseDutyRateUOM
                        structItem.ExciseDutyRateAmount = objItem.ExciseDutyRateAmount
                        'Round Up Amount
                        structItem.CustomsDutyRateValue = objItem.CustomsDutyRateValue
                        structItem.CustomsDutyRateUOM = objItem.CustomsDutyRateUOM
                        structItem.CustomsDutyRateAmount = objItem.CustomsDutyRateAmount
                        'This field is not in used. Added since PTP 2.2
                        structItem.OtherTaxRateValue = objItem.OtherTaxRateValue
                        'This field is not in used. Added since PTP 2.2
                        structItem.OtherTaxRateUOM = objItem.OtherTaxRateUOM
                        'This field is not in used. Added since PTP 2.2
                        structItem.OtherTaxAmount = objItem.OtherTaxAmount
                        ' Refund amounts are copied as they stand and are not derived from the
                        ' duty or tax amounts above.
                        structItem.GoodsServicesTaxRefundAmount = objItem.GoodsServicesTaxRefundAmount
                        structItem.ExciseDutyRefundAmount = objItem.ExciseDutyRefundAmount
                        structItem.CustomsDutyRefundAmount = objItem.CustomsDutyRefundAmount
                        structItem.OtherTaxRefundAmount = objItem.OtherTaxRefundAmount
                        'ItemDescriptions
                        j = 0
                        ' The descriptions array is sized from the item's full description count,
                        ' so descriptions rejected below leave default slots at the end.
                        ReDim structItem.ItemDescriptions(objItem.ItemDescriptions.Count - 1)
                        For Each objItemDescription In objItem.ItemDescriptions
                            ' Len returns 0 for Nothing as well as for "". A description is
                            ' therefore kept only when job number, CR number, user ID, description
                            ' type and Description1 all have at least one character. There is no
                            ' Trim here, unlike the item test, so a value made only of spaces
                            ' passes.
                            If Not (Len(objItemDescription.JobNumber) = 0) And Not (Len(objItemDescription.CRNumber) = 0) And Not (Len(objItemDescription.UserID) = 0) And Not (Len(objItemDescription.DescriptionType) = 0) And Not (Len(objItemDescription.Description1) = 0) Then
                                structItemDescription = New QuareVel.Shared.Structures.structItemDescription

                                structItemDescription.JobNumber = objItemDescription.JobNumber
                                structItemDescription.CRNumber = objItemDescription.CRNumber
                                structItemDescription.UserID = objItemDescription.UserID
                                ' ItemNumber comes from the parent item's SequenceNumber, which
                                ' links each description to its item. The marks and CASC loops
                                ' below do the same.
                                structItemDescription.ItemNumber = objItem.SequenceNumber
                                structItemDescription.DescriptionType = objItemDescription.DescriptionType
                                structItemDescription.SequenceNumber = objItemDescription.SequenceNumber
                                ' All eleven description lines are copied, but only Description1
                                ' takes part in the keep test above.
                                structItemDescription.Description1 = objItemDescription.Description1
                                structItemDescription.Description2 = objItemDescription.Description2
                                structItemDescription.Description3 = objItemDescription.Description3
                                structItemDescription.Description4 = objItemDescription.Description4
                                structItemDescription.Description5 = objItemDescription.Description5
                                structItemDescription.Description6 = objItemDescription.Description6
                                structItemDescription.Description7 = objItemDescription.Description7
                                structItemDescription.Description8 = objItemDescription.Description8
                                structItemDescription.Description9 = objItemDescription.Description9
                                structItemDescription.Description10 = objItemDescription.Description10
                                structItemDescription.Description11 = objItemDescription.Description11
                                structItemDescription.CompleteIndicator = objItemDescription.CompleteIndicator
                                structItemDescription.TaskID = objItemDescription.TaskID
                                structItemDescription.TimeStamp = objItemDescription.TimeStamp

                                structItem.ItemDescriptions(j) = structItemDescription
                                structItemDescription = Nothing
                                j = j + 1
                            End If
                        Next
                        structItemDescription = Nothing

                        'ItemMarksAndNumbers
                        j = 0
                        ' Marks and numbers are not filtered, so this array is filled from slot 0
                        ' to the end with no default slots left.
                        ReDim structItem.ItemMarksAndNumbers(objItem.ItemMarksAndNumbers.Count - 1)
                        For Each objItemMarksAndNumbers In objItem.ItemMarksAndNumbers
                            structItemMarksAndNumbers = New QuareVel.Shared.Structures.structItemMarksAndNumbers

                            structItemMarksAndNumbers.JobNumber = objItemMarksAndNumbers.JobNumber
                            structItemMarksAndNumbers.CRNumber = objItemMarksAndNumbers.CRNumber
                            structItemMarksAndNumbers.UserID = objItemMarksAndNumbers.UserID
                            structItemMarksAndNumbers.ItemNumber = objItem.SequenceNumber
                            structItemMarksAndNumbers.SequenceNumber = objItemMarksAndNumbers.SequenceNumber
                            ' MarksAndNumbers is copied as one value per entry. Its order follows
                            ' the collection and its own SequenceNumber.
                            structItemMarksAndNumbers.MarksAndNumbers = objItemMarksAndNumbers.MarksAndNumbers
                            structItemMarksAndNumbers.CompleteIndicator = objItemMarksAndNumbers.CompleteIndicator
                            structItemMarksAndNumbers.TaskID = objItemMarksAndNumbers.TaskID
                            structItemMarksAndNumbers.TimeStamp = objItemMarksAndNumbers.TimeStamp

                            structItem.ItemMarksAndNumbers(j) = structItemMarksAndNumbers
                            structItemMarksAndNumbers = Nothing
                            j = j + 1
                        Next
                        structItemMarksAndNumbers = Nothing

                        'ItemCASCProducts
                        j = 0
                        ' CASC products are not filtered. j is reused from the loops above but was
                        ' reset just before this ReDim.
                        ReDim structItem.ItemCASCProducts(objItem.ItemCASCProducts.Count - 1)
                        For Each objItemCASCProduct In objItem.ItemCASCProducts
                            structItemCASCProduct = New QuareVel.Shared.Structures.structItemCASCProduct

                            structItemCASCProduct.JobNumber = objItemCASCProduct.JobNumber
                            structItemCASCProduct.CRNumber = objItemCASCProduct.CRNumber
                            structItemCASCProduct.UserID = objItemCASCProduct.UserID
                            structItemCASCProduct.ItemNumber = objItem.SequenceNumber
                            structItemCASCProduct.SequenceNumber = objItemCASCProduct.SequenceNumber
                            ' Quantity and unit are copied with the product code even though they
                            ' are marked as not in use, so they are still saved as they stand.
                            structItemCASCProduct.CASCProductCode = objItemCASCProduct.CASCProductCode
                            'not use fields
                            structItemCASCProduct.CASCProductQuantity = objItemCASCProduct.CASCProductQuantity
                            structItemCASCProduct.CASCProductUOM = objItemCASCProduct.CASCProductUOM


                            'ItemCASCProductAdditionals
                            k = 0
                            ' k restarts at zero for every CASC product, so each product gets its
                            ' own packed array of additional entries.
                            ReDim structItemCASCProduct.ItemCASCProductAdditionals(objItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                            For Each objItemCASCProductAdditional In objItemCASCProduct.ItemCASCProductAdditionals
                                structItemCASCProductAdditional = New QuareVel.Shared.Structures.structItemCASCProductAdditional

                                structItemCASCProductAdditional.JobNumber = objItemCASCProductAdditional.JobNumber
                                structItemCASCProductAdditional.CRNumber = objItemCASCProductAdditional.CRNumber
                                structItemCASCProductAdditional.UserID = objItemCASCProductAdditional.UserID
                                structItemCASCProductAdditional.ItemNumber = objItem.SequenceNumber
                                ' SequenceNumber here is the parent CASC product's sequence
                                ' number, while the entry's own position goes in
                                ' AdditionalSequenceNumber. ItemNumber comes from the item two
                                ' levels up.
                                structItemCASCProductAdditional.SequenceNumber = objItemCASCProduct.SequenceNumber
                                structItemCASCProductAdditional.CASCProductCode = objItemCASCProductAdditional.CASCProductCode
                                structItemCASCProductAdditional.AdditionalSequenceNumber = objItemCASCProductAdditional.AdditionalSequenceNumber
                                ' The three codes and three end-use description lines are copied
                                ' one to one, without checks.
                                structItemCASCProductAdditional.CASCCodeOne = objItemCASCProductAdditional.CASCCodeOne
                                structItemCASCProductAdditional.CASCCodeTwo = objItemCASCProductAdditional.CASCCodeTwo
                                structItemCASCProductAdditional.CASCCodeThree = objItemCASCProductAdditional.CASCCodeThree
                                structItemCASCProductAdditional.EndUseDescription1 = objItemCASCProductAdditional.EndUseDescription1
                                structItemCASCProductAdditional.EndUseDescription2 = objItemCASCProductAdditional.EndUseDescription2
                                structItemCASCProductAdditional.EndUseDescription3 = objItemCASCProductAdditional.EndUseDescription3
                                structItemCASCProductAdditional.CompleteIndicator = objItemCASCProductAdditional.CompleteIndicator
                                structItemCASCProductAdditional.TaskID = objItemCASCProductAdditional.TaskID
                                structItemCASCProductAdditional.TimeStamp = objItemCASCProductAdditional.TimeStamp

                                structItemCASCProduct.ItemCASCProductAdditionals(k) = structItemCASCProductAdditional
                                structItemCASCProductAdditional = Nothing
                                k = k + 1
                            Next
                            structItemCASCProductAdditional = Nothing
                            'End

                            structItemCASCProduct.CompleteIndicator = objItemCASCProduct.CompleteIndicator
                            ' The product's tracking fields are set after its additionals are
                            ' built. Neither depends on the other.
                            structItemCASCProduct.TaskID = objItemCASCProduct.TaskID
                            structItemCASCProduct.TimeStamp = objItemCASCProduct.TimeStamp

                            ' The CASC product is stored only after its additionals are attached,
                            ' so the element placed in the array carries its full nested list.
                            structItem.ItemCASCProducts(j) = structItemCASCProduct
                            structItemCASCProduct = Nothing
                            j = j + 1
                        Next
                        structItemCASCProduct = Nothing
                        'End

                        structItem.CompleteIndicator = objItem.CompleteIndicator
                        ' Item-level completion and tracking fields are copied last, after all
                        ' child arrays are built. The stored item is then complete.
                        structItem.TaskID = objItem.TaskID
                        structItem.TimeStamp = objItem.TimeStamp

                        ' i counts only items that passed the tests, so it can end below
                        ' TotalItemCount().
                        msInPayment.Items(i) = structItem
                        structItem = Nothing
                        i = i + 1
                    End If
                    ' Modified on 20130528 For issue 1006
                End If
                ' End of modification on 20130528 For issue 1006
            Next
            structItem = Nothing

            'Summary
            msInPayment.Summary.JobNumber = mobjSummary.JobNumber
            ' Summary is a single record copied field by field without filtering.
            msInPayment.Summary.CRNumber = mobjSummary.CRNumber
            msInPayment.Summary.UserID = mobjSummary.UserID
            ' NumberOfItems and the totals are copied as stored in mobjSummary. They are not
            ' recomputed from the Items array built above.
            msInPayment.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msInPayment.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            'Round Up Amount
            msInPayment.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msInPayment.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            ' Outer pack and gross weight totals keep their units beside their values, with no
            ' conversion.
            msInPayment.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msInPayment.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            ' Tax and duty totals are copied unchanged. Nothing here sums them from the item
            ' amounts.
            msInPayment.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msInPayment.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msInPayment.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            'This field is not in used. Added since PTP 2.2
            msInPayment.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            ' Refund totals are copied in the same way as the payable totals, with no
            ' recalculation.
            msInPayment.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msInPayment.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msInPayment.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            'This two field is not in used. Added since PTP 2.2
            msInPayment.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msInPayment.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msInPayment.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msInPayment.Summary.TaskID = mobjSummary.TaskID
            msInPayment.Summary.TimeStamp = mobjSummary.TimeStamp

            'Call Data Component
            Dim objInPayment As QuareVel.Shared.Interfaces.IInPayment
            ' A new data component is created on every call, and it is used only through the
            ' IInPayment Update method.
            objInPayment = New QuareVel.DC.InPaymentDC

            ' Update receives the whole msInPayment structure together with the job number, CR
            ' number and user ID. If it throws, the event below is not raised and mblnDirty stays
            ' as it was.
            objInPayment.Update(msInPayment, mobjTradeNetMessage.JobNumber, _
                                mobjTradeNetMessage.CRNumber, mobjTradeNetMessage.UserID)

            'Dispose objects
            objInPayment = Nothing

            ' Listeners are told of the update only after the data component returns. They run
            ' while mblnDirty still holds its old value, because the reset comes next.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))

            ' Clearing the dirty flag last means the object is marked as saved only when the save
            ' and the event handlers have all finished without an error.
            mblnDirty = False

        Catch ex As Exception
            ' The caught exception is thrown again to the caller. No cleanup or rollback happens
            ' here, so msInPayment keeps whatever was copied before the failure.
            Throw ex
        End Try
    End Sub

End Class
