' Converts the in-memory transhipment permit into the msTranshipmentMovement structure and
' persists it with DC.TranshipmentMovementDC.Update. On success it raises an Update change notice
' and clears mblnDirty. Sections are copied in a fixed order: message record, header, header
' remarks, procedure codes with their processing codes, cargo, transport equipment, transports,
' parties, licences, supporting documents, then items with descriptions, marks and numbers and
' CASC products with their additionals, and last the summary. The method only reads the class's
' m-prefixed source members and only writes msTranshipmentMovement. Child records take their item
' or procedure keys from the parent being copied, and filtered lists can end with more slots than
' filled entries.
Option Strict Off
Option Explicit On

Imports TradEConnectUC
Imports QuareVel.Shared.Interfaces

Partial Public Class TranshipmentMovement
    Inherits BusinessBase

    ''' <summary>
    ''' Copies the in-memory permit into msTranshipmentMovement section by section, then saves it
    ''' through the data layer. Header, cargo and summary are single records copied field by field.
    ''' Each list is rebuilt as a new array, so anything left from an earlier call is replaced. Some
    ''' lists copy every entry; others skip incomplete entries, as noted at each loop.
    ''' </summary>
    Public Sub Update_MessageType()


        'objects for database
        Dim objHeaderRemarks As [Shared].Structures.structHeaderRemarks
        ' Each of these target variables is given a New value at the start of every copied entry.
        ' Fields from the previous entry therefore never carry over into the next one.
        Dim objHeaderCustomsProcedureCode As [Shared].Structures.structHeaderCustomsProcedureCode
        Dim objHeaderCustomsProcessingCode As [Shared].Structures.structHeaderCustomsProcessingCode
        Dim objCargoTransportEquipment As [Shared].Structures.structCargoTransportEquipment
        Dim objTransport As [Shared].Structures.structTransport
        Dim objParty As [Shared].Structures.structParty
        Dim objLicence As [Shared].Structures.structLicence
        Dim objSupportingDocRef As [Shared].Structures.structSupportingDocumentReference
        Dim objItem As [Shared].Structures.structItem
        Dim objItemDescription As [Shared].Structures.structItemDescription
        Dim objItemMarksAndNumbers As [Shared].Structures.structItemMarksAndNumbers
        Dim objItemCASCProduct As [Shared].Structures.structItemCASCProduct
        Dim objItemCASCProductAdditional As [Shared].Structures.structItemCASCProductAdditional

        'objects for dataclass
        Dim objTranshipmentMovement As ITranshipmentMovement

        'counters
        Dim iCounter1 As Integer
        ' iCounter1 is the write index for every top-level list and is set back to 0 before each
        ' one. iCounter4 indexes the processing codes inside one procedure code.
        Dim iCounter2 As Integer
        Dim iCounter3 As Integer
        Dim iCounter4 As Integer

        'objects for source with dataclass
        Dim aHeaderRemarks As HeaderRemarks
        ' For Each assigns each element of the matching collection to these variables. An element
        ' that cannot convert to the declared type throws InvalidCastException, which reaches the
        ' Catch below.
        Dim aHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
        Dim aHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
        Dim aCargoTransportEquipment As CargoTransportEquipment
        Dim aTransport As Transport
        Dim aParty As Party
        Dim aLicence As Licence
        Dim aSupportingDocRef As SupportingDocRef
        Dim aItem As Item
        Dim aItemDescription As ItemDescription
        Dim aItemMarksAndNumbers As ItemMarksAndNumbers
        Dim aItemCASCProduct As ItemCASCProduct
        Dim aItemCASCProductAdditional As ItemCASCProductAdditional


        ' Any failure is rethrown to the caller. Update, the change notice and the dirty-flag
        ' reset come last, so after a failure nothing has been saved, no notice has been raised
        ' and mblnDirty stays as it was. msTranshipmentMovement may already be partly overwritten.
        Try

            'TradeNetMessage
            msTranshipmentMovement.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            ' These are the same three key values that are later passed to Update as separate
            ' arguments. They are read again from mobjTradeNetMessage at that point.
            msTranshipmentMovement.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msTranshipmentMovement.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msTranshipmentMovement.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msTranshipmentMovement.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msTranshipmentMovement.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msTranshipmentMovement.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msTranshipmentMovement.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            ' The four dates are copied as the source holds them. No date is set or adjusted here,
            ' not even DateLastSaved, although a save follows.
            msTranshipmentMovement.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msTranshipmentMovement.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msTranshipmentMovement.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msTranshipmentMovement.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msTranshipmentMovement.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            ' TaskID and TimeStamp are copied unchanged from the source object in every section of
            ' this method. Nothing here creates or advances them.
            msTranshipmentMovement.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            msTranshipmentMovement.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            'header
            msTranshipmentMovement.Header.JobNumber = mobjHeader.JobNumber
            ' The header keys come from mobjHeader, not mobjTradeNetMessage. The method does not
            ' compare the two sets of Job, CR and User values.
            msTranshipmentMovement.Header.CRNumber = mobjHeader.CRNumber
            msTranshipmentMovement.Header.UserID = mobjHeader.UserID
            msTranshipmentMovement.Header.MessageReference = mobjHeader.MessageReference
            msTranshipmentMovement.Header.UCRID = mobjHeader.UCRID
            msTranshipmentMovement.Header.UCRDate = mobjHeader.UCRDate
            msTranshipmentMovement.Header.UCRSequence = mobjHeader.UCRSequence
            msTranshipmentMovement.Header.DeclarantID = mobjHeader.DeclarantID
            msTranshipmentMovement.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msTranshipmentMovement.Header.MessageType = mobjHeader.MessageType
            msTranshipmentMovement.Header.DeclarationType = mobjHeader.DeclarationType
            msTranshipmentMovement.Header.ApplicationType = mobjHeader.ApplicationType
            msTranshipmentMovement.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msTranshipmentMovement.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            ' The five certificate information fields are separate slots. They are copied one to
            ' one, with no joining or shifting of blank entries.
            msTranshipmentMovement.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msTranshipmentMovement.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msTranshipmentMovement.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msTranshipmentMovement.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msTranshipmentMovement.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            msTranshipmentMovement.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msTranshipmentMovement.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msTranshipmentMovement.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msTranshipmentMovement.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msTranshipmentMovement.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msTranshipmentMovement.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msTranshipmentMovement.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msTranshipmentMovement.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            ' SubmissionDatetime is copied as held. This save does not stamp a submission time.
            msTranshipmentMovement.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msTranshipmentMovement.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msTranshipmentMovement.Header.TaskID = mobjHeader.TaskID
            msTranshipmentMovement.Header.TimeStamp = mobjHeader.TimeStamp

            'headerremarks
            ReDim msTranshipmentMovement.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            ' ReDim without Preserve discards the previous HeaderRemarks array. With 3 remarks the
            ' upper bound is 2, giving slots 0 to 2. With no remarks the bound is -1, which in
            ' Visual Basic gives a zero-length array.
            iCounter1 = 0
            ' No filter here: every remark is copied, and a Nothing entry would throw when its
            ' fields are read.
            For Each aHeaderRemarks In mobjHeaderRemarks
                ' A fresh structure per remark keeps every array slot independent of the loop
                ' variable that is reused on the next pass.
                objHeaderRemarks = New [Shared].Structures.structHeaderRemarks
                objHeaderRemarks.JobNumber = aHeaderRemarks.JobNumber
                objHeaderRemarks.CRNumber = aHeaderRemarks.CRNumber
                objHeaderRemarks.UserID = aHeaderRemarks.UserID
                ' The stored SequenceNumber comes from the source remark, not from iCounter1.
                ' Array position and sequence can therefore differ, for example slot 0 holding
                ' sequence 3.
                objHeaderRemarks.SequenceNumber = aHeaderRemarks.SequenceNumber
                objHeaderRemarks.Remarks = aHeaderRemarks.Remarks
                objHeaderRemarks.CompleteIndicator = aHeaderRemarks.CompleteIndicator
                objHeaderRemarks.TaskID = aHeaderRemarks.TaskID
                objHeaderRemarks.TimeStamp = aHeaderRemarks.TimeStamp

                ' Every remark is written, so iCounter1 ends equal to mobjHeaderRemarks.Count and
                ' the array is exactly full.
                msTranshipmentMovement.HeaderRemarks(iCounter1) = objHeaderRemarks
                ' Clearing the variable after the store does not change the slot just written. The
                ' next pass assigns a New value before any field is set.
                objHeaderRemarks = Nothing
                iCounter1 += 1
            Next

            'headercustomsprocedurecodes
            iCounter4 = 0
            ' The array is sized from the full count, including Nothing entries. Skipped entries
            ' leave unfilled slots at the end, because the counter only advances for copied
            ' entries.
            ReDim msTranshipmentMovement.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)
            ' iCounter1 is reset here because the remarks loop left it at the remark count.
            ' Without the reset, the first procedure code would be written past the start of the
            ' array.
            iCounter1 = 0
            ' For 4 procedure codes with one Nothing entry, the array has slots 0 to 3. Slots 0 to
            ' 2 are filled in source order and slot 3 stays unfilled.
            For Each aHeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes
                ' Nothing entries in the procedure code collection are skipped rather than copied.
                If Not aHeaderCustomsProcedureCode Is Nothing Then
                    ' The Count of HeaderCustomsProcessingCodes is read only inside this
                    ' non-Nothing branch, so a Nothing procedure code never has its child
                    ' collection touched.
                    objHeaderCustomsProcedureCode = New [Shared].Structures.structHeaderCustomsProcedureCode
                    objHeaderCustomsProcedureCode.JobNumber = aHeaderCustomsProcedureCode.JobNumber
                    objHeaderCustomsProcedureCode.CRNumber = aHeaderCustomsProcedureCode.CRNumber
                    objHeaderCustomsProcedureCode.UserID = aHeaderCustomsProcedureCode.UserID
                    ' This SequenceNumber is copied before the child loop because each processing
                    ' code below reads it back from objHeaderCustomsProcedureCode.
                    objHeaderCustomsProcedureCode.SequenceNumber = aHeaderCustomsProcedureCode.SequenceNumber
                    objHeaderCustomsProcedureCode.AdditionalProcedureCode = aHeaderCustomsProcedureCode.AdditionalProcedureCode
                    objHeaderCustomsProcedureCode.CustomsProcedureCode = aHeaderCustomsProcedureCode.CustomsProcedureCode
                    objHeaderCustomsProcedureCode.CustomsProcedureShortCode = aHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    objHeaderCustomsProcedureCode.Description = aHeaderCustomsProcedureCode.Description

                    'processing codes
                    ReDim objHeaderCustomsProcedureCode.CustomsProcessingCodes(aHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)
                    ' iCounter4 is reset for each procedure code, so every processing-code array
                    ' starts filling at slot 0. For 2 processing codes where the second has a
                    ' blank UserID, the array has slots 0 and 1, and only slot 0 is filled.
                    iCounter4 = 0
                    For Each aHeaderCustomsProcessingCode In aHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes
                        ' A Nothing processing code is rejected by this separate If before its key
                        ' properties are read. Because And evaluates every operand, merging both
                        ' tests into one condition would read them anyway.
                        If Not aHeaderCustomsProcessingCode Is Nothing Then
                            ' In Visual Basic, comparing a string with "" treats Nothing as equal
                            ' to "", so Nothing and empty keys are both skipped. Whitespace-only
                            ' keys pass this test.
                            If aHeaderCustomsProcessingCode.JobNumber <> "" And aHeaderCustomsProcessingCode.CRNumber <> "" And aHeaderCustomsProcessingCode.UserID <> "" Then
                                ' Only entries with all three keys present reach this point, so
                                ' every stored processing code has non-empty Job, CR and User
                                ' values.
                                objHeaderCustomsProcessingCode = New [Shared].Structures.structHeaderCustomsProcessingCode
                                objHeaderCustomsProcessingCode.JobNumber = aHeaderCustomsProcessingCode.JobNumber
                                objHeaderCustomsProcessingCode.CRNumber = aHeaderCustomsProcessingCode.CRNumber
                                objHeaderCustomsProcessingCode.UserID = aHeaderCustomsProcessingCode.UserID
                                ' The sequence number and procedure code come from the parent
                                ' procedure code, not from the processing code. This keeps every
                                ' child keyed to the parent it is stored under.
                                objHeaderCustomsProcessingCode.SequenceNumber = objHeaderCustomsProcedureCode.SequenceNumber
                                objHeaderCustomsProcessingCode.CustomsProcedureCode = objHeaderCustomsProcedureCode.CustomsProcedureCode
                                ' AdditionalSequenceNumber is the child's own value. Together with
                                ' the parent's SequenceNumber and procedure code, it tells apart
                                ' the processing codes under one procedure code.
                                objHeaderCustomsProcessingCode.AdditionalSequenceNumber = aHeaderCustomsProcessingCode.AdditionalSequenceNumber
                                ' The three processing code values are copied without any check,
                                ' so blank codes are stored as they are.
                                objHeaderCustomsProcessingCode.ProcessingCodeOne = aHeaderCustomsProcessingCode.ProcessingCodeOne
                                objHeaderCustomsProcessingCode.ProcessingCodeTwo = aHeaderCustomsProcessingCode.ProcessingCodeTwo
                                objHeaderCustomsProcessingCode.ProcessingCodeThree = aHeaderCustomsProcessingCode.ProcessingCodeThree
                                objHeaderCustomsProcessingCode.CompleteIndicator = aHeaderCustomsProcessingCode.CompleteIndicator
                                objHeaderCustomsProcessingCode.TaskID = aHeaderCustomsProcessingCode.TaskID
                                objHeaderCustomsProcessingCode.TimeStamp = aHeaderCustomsProcessingCode.TimeStamp

                                ' iCounter4 only advances for kept entries, so kept processing
                                ' codes sit at the front of the array in source order.
                                objHeaderCustomsProcedureCode.CustomsProcessingCodes(iCounter4) = objHeaderCustomsProcessingCode
                                ' Clearing after the store leaves the array slot as written and
                                ' prepares the variable for the next New.
                                objHeaderCustomsProcessingCode = Nothing
                                iCounter4 += 1
                            End If
                        End If
                    Next aHeaderCustomsProcessingCode

                    ' These parent fields are plain copies. Setting them after the child loop has
                    ' no effect on the children.
                    objHeaderCustomsProcedureCode.CompleteIndicator = aHeaderCustomsProcedureCode.CompleteIndicator
                    objHeaderCustomsProcedureCode.TaskID = aHeaderCustomsProcedureCode.TaskID
                    objHeaderCustomsProcedureCode.TimeStamp = aHeaderCustomsProcedureCode.TimeStamp

                    'update message type
                    msTranshipmentMovement.HeaderCustomsProcedureCode(iCounter1) = objHeaderCustomsProcedureCode
                    ' The procedure code is stored only after its child array is complete, so the
                    ' stored parent already holds its filtered processing codes.
                    objHeaderCustomsProcedureCode = Nothing
                    ' iCounter1 advances only inside the non-Nothing branch. It ends equal to the
                    ' number of procedure codes actually copied.
                    iCounter1 += 1
                End If
            Next

            'cargo
            msTranshipmentMovement.Cargo.JobNumber = mobjCargo.JobNumber
            ' Cargo is a single record with no filter: every field is copied even when blank, so
            ' the saved cargo always mirrors mobjCargo.
            msTranshipmentMovement.Cargo.CRNumber = mobjCargo.CRNumber
            msTranshipmentMovement.Cargo.UserID = mobjCargo.UserID
            msTranshipmentMovement.Cargo.CargoPackingType = mobjCargo.CargoPackingType
            ' Release and receipt locations each copy a short code, code, name address and
            ' category as independent fields. No lookup keeps the short code and the code
            ' consistent.
            msTranshipmentMovement.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            msTranshipmentMovement.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msTranshipmentMovement.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msTranshipmentMovement.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory
            msTranshipmentMovement.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            msTranshipmentMovement.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msTranshipmentMovement.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msTranshipmentMovement.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory
            msTranshipmentMovement.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            msTranshipmentMovement.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msTranshipmentMovement.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory
            msTranshipmentMovement.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            ' The exhibition period and its start date are copied separately. No end date is
            ' derived here.
            msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msTranshipmentMovement.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msTranshipmentMovement.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msTranshipmentMovement.Cargo.TaskID = mobjCargo.TaskID
            msTranshipmentMovement.Cargo.TimeStamp = mobjCargo.TimeStamp

            'cargotransportequipments
            ReDim msTranshipmentMovement.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)
            ' iCounter1 is reset again because the procedure code loop left it at the number of
            ' kept procedure codes.
            iCounter1 = 0
            ' Transport equipment has no filter, so every entry is copied and the array ends
            ' exactly full, as with header remarks.
            For Each aCargoTransportEquipment In mobjCargoTransportEquipments
                objCargoTransportEquipment = New [Shared].Structures.structCargoTransportEquipment
                objCargoTransportEquipment.JobNumber = aCargoTransportEquipment.JobNumber
                objCargoTransportEquipment.CRNumber = aCargoTransportEquipment.CRNumber
                objCargoTransportEquipment.UserID = aCargoTransportEquipment.UserID
                ' SequenceNumber comes from the source entry. Equipment order in the array follows
                ' the collection's enumeration order, not the sequence value.
                objCargoTransportEquipment.SequenceNumber = aCargoTransportEquipment.SequenceNumber
                objCargoTransportEquipment.EquipmentID = aCargoTransportEquipment.EquipmentID
                objCargoTransportEquipment.TypeCode = aCargoTransportEquipment.TypeCode
                objCargoTransportEquipment.SizeCode = aCargoTransportEquipment.SizeCode
                objCargoTransportEquipment.SizeTypeCode = aCargoTransportEquipment.SizeTypeCode
                ' The weight value is copied as held. No unit is stored alongside it in this
                ' record.
                objCargoTransportEquipment.EquipmentWeightMeasureNumeric = aCargoTransportEquipment.EquipmentWeightMeasureNumeric
                objCargoTransportEquipment.TransportEquipmentSealID = aCargoTransportEquipment.TransportEquipmentSealID
                objCargoTransportEquipment.CompleteIndicator = aCargoTransportEquipment.CompleteIndicator
                objCargoTransportEquipment.TaskID = aCargoTransportEquipment.TaskID
                objCargoTransportEquipment.TimeStamp = aCargoTransportEquipment.TimeStamp

                ' With no entries skipped, iCounter1 ends equal to
                ' mobjCargoTransportEquipments.Count.
                msTranshipmentMovement.CargoTransportEquipments(iCounter1) = objCargoTransportEquipment
                objCargoTransportEquipment = Nothing
                iCounter1 += 1
            Next

            'transports
            ReDim msTranshipmentMovement.Transports(mobjTransports.Count - 1)
            ' Transports are rebuilt from scratch. A transport removed from mobjTransports since
            ' the last save is absent from the new array.
            iCounter1 = 0
            ' There is no filter here either, so a transport with blank keys is still copied and
            ' saved.
            For Each aTransport In mobjTransports
                objTransport = New [Shared].Structures.structTransport
                objTransport.JobNumber = aTransport.JobNumber
                objTransport.CRNumber = aTransport.CRNumber
                objTransport.UserID = aTransport.UserID
                objTransport.SequenceNumber = aTransport.SequenceNumber
                ' One record carries both arrival fields and departure fields. Direction is copied
                ' alongside them unchanged and is not used to pick which fields are filled.
                objTransport.Direction = aTransport.Direction
                objTransport.TransportModeCode = aTransport.TransportModeCode
                objTransport.TransportID = aTransport.TransportID
                objTransport.VesselName = aTransport.VesselName
                objTransport.MAWBOUCROBLNumber = aTransport.MAWBOUCROBLNumber
                objTransport.VesselLocationCode = aTransport.VesselLocationCode
                objTransport.VesselLocationShortCode = aTransport.VesselLocationShortCode
                objTransport.VesselLocationName = aTransport.VesselLocationName
                objTransport.ArrivalDate = aTransport.ArrivalDate
                objTransport.LoadingPort = aTransport.LoadingPort
                objTransport.VesselType = aTransport.VesselType
                ' Tonnage and nationality are copied as held, with no conversion beyond what
                ' Option Strict Off applies implicitly.
                objTransport.NetRegisterTonnage = aTransport.NetRegisterTonnage
                objTransport.VesselNationality = aTransport.VesselNationality
                objTransport.TowingVesselID = aTransport.TowingVesselID
                objTransport.TowingVesselName = aTransport.TowingVesselName
                objTransport.LoadingNextPort = aTransport.LoadingNextPort
                objTransport.LoadingFinalPort = aTransport.LoadingFinalPort
                objTransport.DepartureDate = aTransport.DepartureDate
                objTransport.DischargePort = aTransport.DischargePort
                objTransport.FinalDestinationCountry = aTransport.FinalDestinationCountry
                objTransport.CompleteIndicator = aTransport.CompleteIndicator
                objTransport.TaskID = aTransport.TaskID
                objTransport.TimeStamp = aTransport.TimeStamp

                ' iCounter1 ends equal to mobjTransports.Count because every transport is written.
                msTranshipmentMovement.Transports(iCounter1) = objTransport
                objTransport = Nothing
                iCounter1 += 1
            Next

            'PARTIES
            ReDim msTranshipmentMovement.Parties(mobjParties.Count - 1)
            ' Parties of all types share this one array, told apart only by the Type value copied
            ' below.
            iCounter1 = 0
            ' Every party is copied. Parties have no completeness check, unlike licences and
            ' supporting documents.
            For Each aParty In mobjParties
                objParty = New [Shared].Structures.structParty
                objParty.JobNumber = aParty.JobNumber
                objParty.CRNumber = aParty.CRNumber
                objParty.UserID = aParty.UserID
                ' Type is copied as held. Nothing here checks for duplicate types, so two parties
                ' of the same type are both saved.
                objParty.Type = aParty.Type
                objParty.ShortCode = aParty.ShortCode
                objParty.ICNumber = aParty.ICNumber
                objParty.Name1 = aParty.Name1
                objParty.Name2 = aParty.Name2
                objParty.Name3 = aParty.Name3
                objParty.TelephoneNumber = aParty.TelephoneNumber
                ' PartyCRNumber is a separate field from the CRNumber key above. Both come from
                ' the same source party.
                objParty.PartyCRNumber = aParty.PartyCRNumber
                objParty.PartyName1 = aParty.PartyName1
                objParty.PartyName2 = aParty.PartyName2
                objParty.PartyName3 = aParty.PartyName3
                ' The three address lines and the following location fields are copied
                ' independently. Blank lines are kept in their positions and are not shifted up.
                objParty.PartyAddress1 = aParty.PartyAddress1
                objParty.PartyAddress2 = aParty.PartyAddress2
                objParty.PartyAddress3 = aParty.PartyAddress3
                objParty.CityName = aParty.CityName
                objParty.CountrySubentityCode = aParty.CountrySubentityCode
                objParty.CountrySubentity = aParty.CountrySubentity
                objParty.PostalZone = aParty.PostalZone
                objParty.CountryCode = aParty.CountryCode
                objParty.CompleteIndicator = aParty.CompleteIndicator
                objParty.TaskID = aParty.TaskID
                objParty.TimeStamp = aParty.TimeStamp

                ' With no skips, the Parties array is exactly full after the loop.
                msTranshipmentMovement.Parties(iCounter1) = objParty
                objParty = Nothing
                iCounter1 += 1
            Next

            'LICENCE
            ReDim msTranshipmentMovement.Licences(mobjLicences.Count - 1)
            ' The Licences array is sized from the full collection count, before any filtering.
            iCounter1 = 0
            ' A licence needs Job, CR, User and IDNumber to be present and non-blank.
            ' SequenceNumber is not tested.
            For Each aLicence In mobjLicences
                ' The Nothing checks sit in their own If because the Visual Basic And operator
                ' evaluates every operand. If they were merged into one condition, Trim would
                ' still run on the Nothing values.
                If Not aLicence.JobNumber Is Nothing And Not aLicence.CRNumber Is Nothing And Not aLicence.UserID Is Nothing And Not aLicence.IDNumber Is Nothing Then
                    ' Trim makes whitespace-only values count as blank. A licence needs all four
                    ' values non-blank to be kept.
                    If Not Len(Trim(aLicence.JobNumber)) = 0 And Not Len(Trim(aLicence.CRNumber)) = 0 And Not Len(Trim(aLicence.UserID)) = 0 And Not Len(Trim(aLicence.IDNumber)) = 0 Then
                        ' Only licences that pass both tests reach this point.
                        objLicence = New [Shared].Structures.structLicence
                        objLicence.JobNumber = aLicence.JobNumber
                        objLicence.CRNumber = aLicence.CRNumber
                        objLicence.UserID = aLicence.UserID
                        ' The licence's own SequenceNumber is stored, so gaps left by skipped
                        ' licences show in the sequence values but not in array positions.
                        objLicence.SequenceNumber = aLicence.SequenceNumber
                        objLicence.IDNumber = aLicence.IDNumber
                        objLicence.CompleteIndicator = aLicence.CompleteIndicator
                        objLicence.TaskID = aLicence.TaskID
                        objLicence.TimeStamp = aLicence.TimeStamp

                        ' For 3 licences where the second has an IDNumber of spaces, the array has
                        ' slots 0 to 2. Slot 0 holds the first licence, slot 1 the third, and slot
                        ' 2 stays unfilled.
                        msTranshipmentMovement.Licences(iCounter1) = objLicence
                        objLicence = Nothing
                        iCounter1 += 1
                    End If
                End If
            Next

            'SUPPORTINGDOCUMENTREFERENCE
            ReDim msTranshipmentMovement.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            ' iCounter1 restarts at 0, so supporting documents fill from the start of their own
            ' array whatever the licence loop reached.
            iCounter1 = 0
            For Each aSupportingDocRef In mobjSupportingDocRefs
                ' This uses the same two-stage test as licences, with DocumentID in place of
                ' IDNumber: Nothing is rejected here, and values that are blank after trimming are
                ' rejected on the next line.
                If Not aSupportingDocRef.JobNumber Is Nothing And Not aSupportingDocRef.CRNumber Is Nothing And Not aSupportingDocRef.UserID Is Nothing And Not aSupportingDocRef.DocumentID Is Nothing Then
                    ' A value of "  " trims to "" with length 0, so the entry is skipped even
                    ' though the value is not Nothing.
                    If Not Len(Trim(aSupportingDocRef.JobNumber)) = 0 And Not Len(Trim(aSupportingDocRef.CRNumber)) = 0 And Not Len(Trim(aSupportingDocRef.UserID)) = 0 And Not Len(Trim(aSupportingDocRef.DocumentID)) = 0 Then
                        objSupportingDocRef = New [Shared].Structures.structSupportingDocumentReference
                        objSupportingDocRef.JobNumber = aSupportingDocRef.JobNumber
                        objSupportingDocRef.CRNumber = aSupportingDocRef.CRNumber
                        objSupportingDocRef.UserID = aSupportingDocRef.UserID
                        objSupportingDocRef.SequenceNumber = aSupportingDocRef.SequenceNumber
                        objSupportingDocRef.DocumentID = aSupportingDocRef.DocumentID
                        ' FileName is not part of the test, so a reference with a blank file name
                        ' is still copied.
                        objSupportingDocRef.FileName = aSupportingDocRef.FileName
                        objSupportingDocRef.CompleteIndicator = aSupportingDocRef.CompleteIndicator
                        objSupportingDocRef.TaskID = aSupportingDocRef.TaskID
                        objSupportingDocRef.TimeStamp = aSupportingDocRef.TimeStamp

                        ' Kept references are packed at the front in source order. The array can
                        ' end with unfilled slots when references were skipped.
                        msTranshipmentMovement.SupportingDocumentReferences(iCounter1) = objSupportingDocRef
                        objSupportingDocRef = Nothing
                        iCounter1 += 1
                    End If
                End If
            Next

            'ITEM
            ReDim msTranshipmentMovement.Items(mobjItems.TotalItemCount - 1)
            ' Items are sized from mobjItems.TotalItemCount, not Count as the other lists are. The
            ' write index still counts only kept items.
            iCounter1 = 0
            ' iCounter2 is shared by the description, marks-and-numbers and CASC product loops of
            ' each item and is reset before each one.
            iCounter2 = 0
            ' iCounter3 is reset for every CASC product before its additionals are copied.
            iCounter3 = 0

            For Each aItem In mobjItems
                ' Skipping a Nothing item here stops the key reads in the next test from running
                ' on Nothing.
                If Not aItem Is Nothing Then
                    ' An item is only kept when it is not Nothing and its Job, CR, User and HSCode
                    ' are all non-blank after trimming. A dropped item takes all its child lists
                    ' with it.
                    If Not aItem.JobNumber Is Nothing And Not aItem.CRNumber Is Nothing And Not aItem.UserID Is Nothing And Not aItem.HSCode Is Nothing Then
                        If Not Len(Trim(aItem.JobNumber)) = 0 And Not Len(Trim(aItem.CRNumber)) = 0 And Not Len(Trim(aItem.UserID)) = 0 And Not Len(Trim(aItem.HSCode)) = 0 Then
                            ' Only items with all four keys present and non-blank are built. A
                            ' skipped item adds nothing to any child array.
                            objItem = New [Shared].Structures.structItem

                            objItem.JobNumber = aItem.JobNumber
                            objItem.CRNumber = aItem.CRNumber
                            objItem.UserID = aItem.UserID
                            ' This SequenceNumber becomes the ItemNumber of every description,
                            ' marks-and-numbers entry, CASC product and additional under this
                            ' item.
                            objItem.SequenceNumber = aItem.SequenceNumber

                            ' HSCode is one of the tested keys, so every stored item has a
                            ' non-blank HSCode.
                            objItem.HSCode = aItem.HSCode
                            objItem.ShortCode = aItem.ShortCode
                            objItem.HSType = aItem.HSType
                            objItem.DutyRateType = aItem.DutyRateType
                            objItem.ControlledIndicator = aItem.ControlledIndicator
                            objItem.DutiableIndicator = aItem.DutiableIndicator
                            ' Quantities and their units are copied as separate pairs. No unit
                            ' conversion or total is computed here.
                            objItem.ItemQuantity = aItem.ItemQuantity
                            objItem.ItemUOM = aItem.ItemUOM
                            objItem.TotalDutiableQuantity = aItem.TotalDutiableQuantity
                            objItem.TotalDutiableUOM = aItem.TotalDutiableUOM
                            objItem.DutiableQuantity = aItem.DutiableQuantity
                            objItem.DutiableUOM = aItem.DutiableUOM
                            objItem.AlcoholPercentQuantity = aItem.AlcoholPercentQuantity
                            objItem.AlcoholPercentUOM = aItem.AlcoholPercentUOM
                            objItem.CountryOrigin = aItem.CountryOrigin
                            ' Amounts, prices and exchange rates are copied as held. Nothing here
                            ' multiplies a price by a rate.
                            objItem.CIFFOBAmount = aItem.CIFFOBAmount
                            objItem.LastSellingPriceAmount = aItem.LastSellingPriceAmount
                            objItem.UnitPriceAmount = aItem.UnitPriceAmount
                            objItem.UnitPriceCurrencyCode = aItem.UnitPriceCurrencyCode
                            objItem.UnitPriceExchangeRate = aItem.UnitPriceExchangeRate
                            objItem.OptionalItemChargeAmount = aItem.OptionalItemChargeAmount
                            objItem.OptionalItemChargeCurrencyCode = aItem.OptionalItemChargeCurrencyCode
                            objItem.OptionalItemChargeExchangeRate = aItem.OptionalItemChargeExchangeRate
                            objItem.BrandName = aItem.BrandName
                            objItem.ModelDescription = aItem.ModelDescription
                            objItem.DangerousGoodsIndicator = aItem.DangerousGoodsIndicator
                            objItem.OuterPackQuantity = aItem.OuterPackQuantity
                            objItem.OuterPackUOM = aItem.OuterPackUOM
                            objItem.InPackQuantity = aItem.InPackQuantity
                            objItem.InPackUOM = aItem.InPackUOM
                            objItem.InnerPackQuantity = aItem.InnerPackQuantity
                            objItem.InnerPackUOM = aItem.InnerPackUOM
                            objItem.InmostPackQuantity = aItem.InmostPackQuantity
                            objItem.InmostPackUOM = aItem.InmostPackUOM
                            objItem.CurrentLotNumber = aItem.CurrentLotNumber
                            objItem.PreviousLotNumber = aItem.PreviousLotNumber
                            objItem.Marking = aItem.Marking
                            objItem.InMAWBOUCROBLNumber = aItem.InMAWBOUCROBLNumber
                            objItem.OutMAWBOUCROBLNumber = aItem.OutMAWBOUCROBLNumber
                            objItem.InHAWBHUCRHBLNumber = aItem.InHAWBHUCRHBLNumber
                            objItem.OutHAWBHUCRHBLNumber = aItem.OutHAWBHUCRHBLNumber
                            objItem.ItemInvoiceNumber = aItem.ItemInvoiceNumber
                            objItem.EngineCapacityValue = aItem.EngineCapacityValue
                            objItem.EngineCapacityCode = aItem.EngineCapacityCode
                            objItem.VehicleType = aItem.VehicleType
                            objItem.VehicleRegistrationNumber = aItem.VehicleRegistrationNumber
                            objItem.OriginalRegistrationDate = aItem.OriginalRegistrationDate
                            objItem.PreferentialCode = aItem.PreferentialCode
                            ' The tax, duty and refund values are copied, not calculated. Whatever
                            ' the source item holds is saved as it is.
                            objItem.GoodsServicesTaxPercent = aItem.GoodsServicesTaxPercent
                            objItem.GoodsServicesTaxAmount = aItem.GoodsServicesTaxAmount
                            objItem.ExciseDutyRateValue = aItem.ExciseDutyRateValue
                            objItem.ExciseDutyRateUOM = aItem.ExciseDutyRateUOM
                            objItem.ExciseDutyRateAmount = aItem.ExciseDutyRateAmount
                            objItem.CustomsDutyRateValue = aItem.CustomsDutyRateValue
                            objItem.CustomsDutyRateUOM = aItem.CustomsDutyRateUOM
                            objItem.CustomsDutyRateAmount = aItem.CustomsDutyRateAmount
                            objItem.OtherTaxRateValue = aItem.OtherTaxRateValue
                            objItem.OtherTaxRateUOM = aItem.OtherTaxRateUOM
                            objItem.OtherTaxAmount = aItem.OtherTaxAmount
                            objItem.GoodsServicesTaxRefundAmount = aItem.GoodsServicesTaxRefundAmount
                            objItem.ExciseDutyRefundAmount = aItem.ExciseDutyRefundAmount
                            objItem.CustomsDutyRefundAmount = aItem.CustomsDutyRefundAmount
                            objItem.OtherTaxRefundAmount = aItem.OtherTaxRefundAmount

                            'itemdescription
                            iCounter2 = 0
                            ' The description array is sized from the full description count.
                            ' Skipped descriptions leave unfilled slots at the end.
                            ReDim objItem.ItemDescriptions(aItem.ItemDescriptions.Count - 1)

                            ' iCounter2 is set to 0 just before the ReDim, so descriptions fill
                            ' from slot 0 for each item. For 3 descriptions where one has an empty
                            ' Description1, slots 0 and 1 are filled and slot 2 stays unfilled.
                            For Each aItemDescription In aItem.ItemDescriptions
                                ' Len returns 0 for Nothing, so Nothing and empty values are both
                                ' skipped. There is no Trim here, so whitespace-only values are
                                ' kept, unlike the licence and item checks. Description1 is
                                ' required; Description2 to Description11 may be blank.
                                If Not Len(aItemDescription.JobNumber) = 0 And Not Len(aItemDescription.CRNumber) = 0 And Not Len(aItemDescription.UserID) = 0 And Not Len(aItemDescription.DescriptionType) = 0 And Not Len(aItemDescription.Description1) = 0 Then
                                    ' Only descriptions with all five tested values non-empty
                                    ' reach this point.
                                    objItemDescription = New [Shared].Structures.structItemDescription
                                    objItemDescription.JobNumber = aItemDescription.JobNumber
                                    objItemDescription.CRNumber = aItemDescription.CRNumber
                                    objItemDescription.UserID = aItemDescription.UserID
                                    ' ItemNumber comes from the parent item's SequenceNumber. This
                                    ' ties each description to the item it is stored under,
                                    ' whatever the description itself holds.
                                    objItemDescription.ItemNumber = aItem.SequenceNumber
                                    objItemDescription.DescriptionType = aItemDescription.DescriptionType
                                    ' The description's own SequenceNumber is kept. Together with
                                    ' ItemNumber and DescriptionType it tells apart the
                                    ' descriptions of one item.
                                    objItemDescription.SequenceNumber = aItemDescription.SequenceNumber
                                    ' Description1 passed the test above. Description2 to
                                    ' Description11 are copied whether blank or not.
                                    objItemDescription.Description1 = aItemDescription.Description1
                                    objItemDescription.Description2 = aItemDescription.Description2
                                    objItemDescription.Description3 = aItemDescription.Description3
                                    objItemDescription.Description4 = aItemDescription.Description4
                                    objItemDescription.Description5 = aItemDescription.Description5
                                    objItemDescription.Description6 = aItemDescription.Description6
                                    objItemDescription.Description7 = aItemDescription.Description7
                                    objItemDescription.Description8 = aItemDescription.Description8
                                    objItemDescription.Description9 = aItemDescription.Description9
                                    objItemDescription.Description10 = aItemDescription.Description10
                                    objItemDescription.Description11 = aItemDescription.Description11
                                    objItemDescription.CompleteIndicator = aItemDescription.CompleteIndicator
                                    objItemDescription.TaskID = aItemDescription.TaskID
                                    objItemDescription.TimeStamp = aItemDescription.TimeStamp

                                    ' The store uses iCounter2, which counts only kept
                                    ' descriptions of this item.
                                    objItem.ItemDescriptions(iCounter2) = objItemDescription
                                    objItemDescription = Nothing
                                    iCounter2 += 1
                                End If
                            Next aItemDescription

                            'itemmarksandnumbers
                            iCounter2 = 0
                            ' Unfiltered: every marks-and-numbers entry of a kept item is copied.
                            ReDim objItem.ItemMarksAndNumbers(aItem.ItemMarksAndNumbers.Count - 1)

                            ' Because iCounter2 was reset after the description loop, writes start
                            ' at slot 0 even if descriptions left it at, say, 2.
                            For Each aItemMarksAndNumbers In aItem.ItemMarksAndNumbers
                                objItemMarksAndNumbers = New [Shared].Structures.structItemMarksAndNumbers
                                objItemMarksAndNumbers.JobNumber = aItemMarksAndNumbers.JobNumber
                                objItemMarksAndNumbers.CRNumber = aItemMarksAndNumbers.CRNumber
                                objItemMarksAndNumbers.UserID = aItemMarksAndNumbers.UserID
                                ' ItemNumber is taken from the parent item, as for descriptions.
                                objItemMarksAndNumbers.ItemNumber = aItem.SequenceNumber
                                ' The entry's own SequenceNumber is kept beside the ItemNumber
                                ' taken from the item.
                                objItemMarksAndNumbers.SequenceNumber = aItemMarksAndNumbers.SequenceNumber
                                objItemMarksAndNumbers.MarksAndNumbers = aItemMarksAndNumbers.MarksAndNumbers
                                objItemMarksAndNumbers.CompleteIndicator = aItemMarksAndNumbers.CompleteIndicator
                                objItemMarksAndNumbers.TaskID = aItemMarksAndNumbers.TaskID
                                objItemMarksAndNumbers.TimeStamp = aItemMarksAndNumbers.TimeStamp

                                ' Every entry is written, so this array ends exactly full.
                                objItem.ItemMarksAndNumbers(iCounter2) = objItemMarksAndNumbers
                                objItemMarksAndNumbers = Nothing
                                iCounter2 += 1
                            Next aItemMarksAndNumbers

                            'itemcasccproduct
                            iCounter2 = 0
                            ' Unfiltered: every CASC product of a kept item is copied. Only its
                            ' additionals are filtered.
                            ReDim objItem.ItemCASCProducts(aItem.ItemCASCProducts.Count - 1)

                            ' iCounter2 was reset again before the ReDim above, so CASC products
                            ' start at slot 0 whatever count the marks loop reached.
                            For Each aItemCASCProduct In aItem.ItemCASCProducts
                                objItemCASCProduct = New [Shared].Structures.structItemCASCProduct
                                objItemCASCProduct.JobNumber = aItemCASCProduct.JobNumber
                                objItemCASCProduct.CRNumber = aItemCASCProduct.CRNumber
                                objItemCASCProduct.UserID = aItemCASCProduct.UserID
                                ' ItemNumber is taken from the parent item, as for descriptions.
                                objItemCASCProduct.ItemNumber = aItem.SequenceNumber
                                ' The product's own SequenceNumber is copied before its
                                ' additionals are built, which read it back from the source
                                ' product.
                                objItemCASCProduct.SequenceNumber = aItemCASCProduct.SequenceNumber
                                objItemCASCProduct.CASCProductCode = aItemCASCProduct.CASCProductCode
                                objItemCASCProduct.CASCProductQuantity = aItemCASCProduct.CASCProductQuantity
                                ' The product code, quantity and unit are copied without
                                ' validation.
                                objItemCASCProduct.CASCProductUOM = aItemCASCProduct.CASCProductUOM

                                'itemcasccproductadditional
                                iCounter3 = 0
                                ' Each CASC product gets its own additionals array, sized from its
                                ' own count. Skipped additionals leave unfilled slots at the end.
                                ReDim objItemCASCProduct.ItemCASCProductAdditionals(aItemCASCProduct.ItemCASCProductAdditionals.Count - 1)

                                ' iCounter3 is reset before each product's ReDim, so every
                                ' additionals array starts at slot 0. For 2 additionals where the
                                ' first has an empty UserID, slot 0 holds the second and slot 1
                                ' stays unfilled.
                                For Each aItemCASCProductAdditional In aItemCASCProduct.ItemCASCProductAdditionals
                                    ' Only Job, CR and User are required here, with the same Len
                                    ' rule as descriptions: Nothing and empty are skipped,
                                    ' whitespace is kept.
                                    If Not Len(aItemCASCProductAdditional.JobNumber) = 0 And Not Len(aItemCASCProductAdditional.CRNumber) = 0 And Not Len(aItemCASCProductAdditional.UserID) = 0 Then
                                        objItemCASCProductAdditional = New [Shared].Structures.structItemCASCProductAdditional
                                        objItemCASCProductAdditional.JobNumber = aItemCASCProductAdditional.JobNumber
                                        objItemCASCProductAdditional.CRNumber = aItemCASCProductAdditional.CRNumber
                                        objItemCASCProductAdditional.UserID = aItemCASCProductAdditional.UserID
                                        ' ItemNumber comes from the outer item, so an additional
                                        ' is keyed by item, product and additional sequence.
                                        objItemCASCProductAdditional.ItemNumber = aItem.SequenceNumber
                                        ' SequenceNumber is the parent CASC product's sequence,
                                        ' not the additional's own. The additional's own position
                                        ' goes in AdditionalSequenceNumber.
                                        objItemCASCProductAdditional.SequenceNumber = aItemCASCProduct.SequenceNumber
                                        ' Unlike SequenceNumber, CASCProductCode is taken from the
                                        ' additional itself, not from the parent product.
                                        objItemCASCProductAdditional.CASCProductCode = aItemCASCProductAdditional.CASCProductCode
                                        ' AdditionalSequenceNumber tells apart the additionals
                                        ' that share one item and product sequence.
                                        objItemCASCProductAdditional.AdditionalSequenceNumber = aItemCASCProductAdditional.AdditionalSequenceNumber
                                        ' The three codes and the end-use lines are copied as
                                        ' held, blank or not.
                                        objItemCASCProductAdditional.CASCCodeOne = aItemCASCProductAdditional.CASCCodeOne
                                        objItemCASCProductAdditional.CASCCodeTwo = aItemCASCProductAdditional.CASCCodeTwo
                                        objItemCASCProductAdditional.CASCCodeThree = aItemCASCProductAdditional.CASCCodeThree
                                        objItemCASCProductAdditional.EndUseDescription1 = aItemCASCProductAdditional.EndUseDescription1
                                        objItemCASCProductAdditional.EndUseDescription2 = aItemCASCProductAdditional.EndUseDescription2
                                        objItemCASCProductAdditional.EndUseDescription3 = aItemCASCProductAdditional.EndUseDescription3
                                        objItemCASCProductAdditional.CompleteIndicator = aItemCASCProductAdditional.CompleteIndicator
                                        objItemCASCProductAdditional.TaskID = aItemCASCProductAdditional.TaskID
                                        objItemCASCProductAdditional.TimeStamp = aItemCASCProductAdditional.TimeStamp

                                        ' The store uses iCounter3, which counts only kept
                                        ' additionals of this product.
                                        objItemCASCProduct.ItemCASCProductAdditionals(iCounter3) = objItemCASCProductAdditional
                                        objItemCASCProductAdditional = Nothing
                                        iCounter3 += 1
                                    End If
                                Next aItemCASCProductAdditional

                                ' These product fields are plain copies. Setting them after the
                                ' additionals loop has no effect on the additionals.
                                objItemCASCProduct.CompleteIndicator = aItemCASCProduct.CompleteIndicator
                                objItemCASCProduct.TaskID = aItemCASCProduct.TaskID
                                objItemCASCProduct.TimeStamp = aItemCASCProduct.TimeStamp

                                ' iCounter2 here counts CASC products, after being reused by the
                                ' two earlier child loops of the same item.
                                objItem.ItemCASCProducts(iCounter2) = objItemCASCProduct
                                ' The product is stored after its additionals array is complete,
                                ' so the saved product carries its filtered additionals.
                                objItemCASCProduct = Nothing
                                ' Each CASC product is written, so this array ends exactly full.
                                iCounter2 += 1
                            Next aItemCASCProduct

                            ' These three item fields are plain copies. Setting them after the
                            ' child lists does not change the children.
                            objItem.CompleteIndicator = aItem.CompleteIndicator
                            objItem.TaskID = aItem.TaskID
                            objItem.TimeStamp = aItem.TimeStamp
                            ' This item field is copied after the child lists. Order does not
                            ' matter because it does not depend on them.
                            objItem.ItemCertficateCDSIndicator = aItem.ItemCertficateCDSIndicator

                            ' iCounter1 counts only kept items. It can end below the array length
                            ' when items were skipped.
                            msTranshipmentMovement.Items(iCounter1) = objItem
                            ' The stored item already holds all three child arrays, built above
                            ' for this item alone.
                            objItem = Nothing
                            ' For 5 items sized by TotalItemCount where 1 fails the key test,
                            ' iCounter1 ends at 4 and the last slot stays unfilled.
                            iCounter1 += 1
                        End If
                    End If
                End If
            Next

            'SUMMARY
            msTranshipmentMovement.Summary.JobNumber = mobjSummary.JobNumber
            ' The summary is a single record with no filter. NumberOfItems is copied from
            ' mobjSummary, not taken from iCounter1, so it is not recomputed from the kept items.
            msTranshipmentMovement.Summary.CRNumber = mobjSummary.CRNumber
            msTranshipmentMovement.Summary.UserID = mobjSummary.UserID
            msTranshipmentMovement.Summary.NumberOfItems = mobjSummary.NumberOfItems
            ' Totals are copied from mobjSummary rather than summed from the item amounts copied
            ' above.
            msTranshipmentMovement.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msTranshipmentMovement.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msTranshipmentMovement.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msTranshipmentMovement.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msTranshipmentMovement.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msTranshipmentMovement.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msTranshipmentMovement.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msTranshipmentMovement.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            ' TotalAmountPayable is copied as held. This method does not add the duty and tax
            ' totals to derive it.
            msTranshipmentMovement.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msTranshipmentMovement.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msTranshipmentMovement.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msTranshipmentMovement.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msTranshipmentMovement.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msTranshipmentMovement.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            ' The summary's own indicator, task and timestamp close the last section before the
            ' save.
            msTranshipmentMovement.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msTranshipmentMovement.Summary.TaskID = mobjSummary.TaskID
            msTranshipmentMovement.Summary.TimeStamp = mobjSummary.TimeStamp

            'update dataclass
            objTranshipmentMovement = New DC.TranshipmentMovementDC
            ' This is the single save call. It receives the whole structure built above plus the
            ' three keys from mobjTradeNetMessage. A failure inside it skips the notice and the
            ' dirty-flag reset below.
            objTranshipmentMovement.Update(msTranshipmentMovement, mobjTradeNetMessage.JobNumber, mobjTradeNetMessage.CRNumber, mobjTradeNetMessage.UserID)
            ' The data-class reference is not kept after the save; a new instance is created on
            ' each call of this method.
            objTranshipmentMovement = Nothing

            ' The change notice and the dirty-flag reset happen only after Update returns.
            ' Listeners therefore only hear of a completed save.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
            ' The flag is cleared last, so it reads False only once Update and the change notice
            ' have both returned.
            mblnDirty = False

        Catch ex As Exception
            ' Rethrows to the caller. No partial save is rolled back here, and mblnDirty keeps its
            ' earlier value.
            Throw (ex)
        End Try

    End Sub

End Class
