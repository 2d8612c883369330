Partial Public Class TranshipmentMovement

    Inherits TradEConnectUC.BusinessBase

#Region " Public Methods "

    ''' <summary>
    ''' Updates the object in the database.
    ''' </summary>

    Public Sub Update()

        ' Builds the shared msTranshipmentMovement structure from the business objects, hands it
        ' to the data layer and then reports success. Every part is rewritten on each call.
        ' Licences, document references, items, item descriptions, procedure codes, processing
        ' codes and CASC additionals are filtered by their keys, while the other lists are copied
        ' whole. Any exception, from copying or from saving, reaches the caller unchanged, and no
        ' success event is raised.
        Try
            Dim oTranshipmentMovement As QuareVel.Shared.Interfaces.ITranshipmentMovement
            Dim lCounter As Integer
            Dim lCounter2 As Integer
            Dim lCounter3 As Integer
            Dim structHeaderRemarks As QuareVel.Shared.Structures.structHeaderRemarks
            Dim structHeaderCustomsProcedureCode As QuareVel.Shared.Structures.structHeaderCustomsProcedureCode
            Dim structHeaderCustomsProcessingCode As QuareVel.Shared.Structures.structHeaderCustomsProcessingCode
            Dim structCargoTransportEquipment As QuareVel.Shared.Structures.structCargoTransportEquipment
            Dim structTransport As QuareVel.Shared.Structures.structTransport
            Dim structParty As QuareVel.Shared.Structures.structParty
            Dim structLicence As QuareVel.Shared.Structures.structLicence
            Dim structSupportingDocumentReference As QuareVel.Shared.Structures.structSupportingDocumentReference
            Dim structItem As QuareVel.Shared.Structures.structItem
            Dim structItemDescription As QuareVel.Shared.Structures.structItemDescription
            Dim structItemMarksAndNumbers As QuareVel.Shared.Structures.structItemMarksAndNumbers
            Dim structItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct
            Dim structItemCASCProductAdditional As QuareVel.Shared.Structures.structItemCASCProductAdditional

            'Populate structures
            'Message and header are direct mapping structures
            msTranshipmentMovement.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            ' Message fields are copied one for one, without checks. The message's JobNumber,
            ' CRNumber, UserID and MessageType are also the keys passed to the save below.
            msTranshipmentMovement.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msTranshipmentMovement.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msTranshipmentMovement.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msTranshipmentMovement.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msTranshipmentMovement.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msTranshipmentMovement.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msTranshipmentMovement.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msTranshipmentMovement.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msTranshipmentMovement.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msTranshipmentMovement.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msTranshipmentMovement.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msTranshipmentMovement.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msTranshipmentMovement.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            '10.01.07 Merge
            msTranshipmentMovement.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator
            msTranshipmentMovement.Header.JobNumber = mobjHeader.JobNumber
            msTranshipmentMovement.Header.CRNumber = mobjHeader.CRNumber
            msTranshipmentMovement.Header.UserID = mobjHeader.UserID
            msTranshipmentMovement.Header.MessageReference = mobjHeader.MessageReference
            ' UCR move to header.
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
            ' End 05.08.2005
            msTranshipmentMovement.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msTranshipmentMovement.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            '08.02.06 Merged with UAT : Addtl Dec. Ind
            msTranshipmentMovement.Header.TaskID = mobjHeader.TaskID
            msTranshipmentMovement.Header.TimeStamp = mobjHeader.TimeStamp
            '08.02.06 Merge Addtl Dect
            'Add Remarks to arrays
            ReDim msTranshipmentMovement.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            lCounter = 0
            ' Remarks are copied without a completeness check, one slot per entry in collection
            ' order. The array length always equals the remarks count.
            For Each objHeaderRemarks As HeaderRemarks In mobjHeaderRemarks
                structHeaderRemarks = New QuareVel.Shared.Structures.structHeaderRemarks
                structHeaderRemarks.JobNumber = objHeaderRemarks.JobNumber
                structHeaderRemarks.CRNumber = objHeaderRemarks.CRNumber
                structHeaderRemarks.UserID = objHeaderRemarks.UserID
                structHeaderRemarks.SequenceNumber = objHeaderRemarks.SequenceNumber
                structHeaderRemarks.Remarks = objHeaderRemarks.Remarks
                structHeaderRemarks.CompleteIndicator = objHeaderRemarks.CompleteIndicator
                structHeaderRemarks.TaskID = objHeaderRemarks.TaskID
                structHeaderRemarks.TimeStamp = objHeaderRemarks.TimeStamp
                msTranshipmentMovement.HeaderRemarks(lCounter) = structHeaderRemarks
                ' Clearing the local after it has been stored leaves the array slot as it is. The
                ' next pass creates a fresh instance with New, so no fields carry over between
                ' entries.
                structHeaderRemarks = Nothing
                lCounter = lCounter + 1
            Next
            'Add Customs Procedure Codes to arrays

            structHeaderRemarks = Nothing
            lCounter2 = 0
            ReDim msTranshipmentMovement.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)
            lCounter = 0

            For Each objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes

                ' Entries that are Nothing are skipped, but the array was sized from the full
                ' count. Each skipped entry leaves one unset slot at the end, and lCounter then
                ' counts only the stored procedure codes.
                If objHeaderCustomsProcedureCode IsNot Nothing Then

                    structHeaderCustomsProcedureCode = New QuareVel.Shared.Structures.structHeaderCustomsProcedureCode
                    structHeaderCustomsProcedureCode.JobNumber = objHeaderCustomsProcedureCode.JobNumber
                    structHeaderCustomsProcedureCode.CRNumber = objHeaderCustomsProcedureCode.CRNumber
                    structHeaderCustomsProcedureCode.UserID = objHeaderCustomsProcedureCode.UserID
                    structHeaderCustomsProcedureCode.SequenceNumber = objHeaderCustomsProcedureCode.SequenceNumber
                    structHeaderCustomsProcedureCode.AdditionalProcedureCode = objHeaderCustomsProcedureCode.AdditionalProcedureCode
                    structHeaderCustomsProcedureCode.CustomsProcedureCode = objHeaderCustomsProcedureCode.CustomsProcedureCode
                    structHeaderCustomsProcedureCode.CustomsProcedureShortCode = objHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    structHeaderCustomsProcedureCode.Description = objHeaderCustomsProcedureCode.Description
                    ' This array is sized from the child count before any filtering. lCounter2
                    ' restarts at 0 for every procedure code, so each procedure code's processing
                    ' codes start at index 0 of its own array.
                    ReDim structHeaderCustomsProcedureCode.CustomsProcessingCodes(objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)
                    lCounter2 = 0

                    For Each objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode In objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes

                        If objHeaderCustomsProcessingCode IsNot Nothing Then
                            ' In Visual Basic a string that is Nothing compares equal to "", so
                            ' this test rejects both missing and empty keys. It does not trim, so
                            ' a key made only of spaces is accepted here, unlike the licence,
                            ' document and item checks further down. The processing code's own
                            ' SequenceNumber is not part of the test.
                            If Not objHeaderCustomsProcessingCode.JobNumber = "" And _
                                Not objHeaderCustomsProcessingCode.CRNumber = "" And Not objHeaderCustomsProcessingCode.UserID = "" Then

                                structHeaderCustomsProcessingCode = New QuareVel.Shared.Structures.structHeaderCustomsProcessingCode
                                structHeaderCustomsProcessingCode.JobNumber = objHeaderCustomsProcessingCode.JobNumber
                                structHeaderCustomsProcessingCode.CRNumber = objHeaderCustomsProcessingCode.CRNumber
                                structHeaderCustomsProcessingCode.UserID = objHeaderCustomsProcessingCode.UserID
                                ' The processing code takes SequenceNumber and
                                ' CustomsProcedureCode from the parent procedure code structure,
                                ' not from its own object. This keeps every processing code keyed
                                ' to the procedure code it sits under. It relies on the parent's
                                ' SequenceNumber and CustomsProcedureCode being set above, before
                                ' this loop runs. Moving those assignments below the loop would
                                ' leave both keys unset on every processing code.
                                structHeaderCustomsProcessingCode.SequenceNumber = structHeaderCustomsProcedureCode.SequenceNumber
                                structHeaderCustomsProcessingCode.CustomsProcedureCode = structHeaderCustomsProcedureCode.CustomsProcedureCode
                                structHeaderCustomsProcessingCode.AdditionalSequenceNumber = objHeaderCustomsProcessingCode.AdditionalSequenceNumber
                                structHeaderCustomsProcessingCode.ProcessingCodeOne = objHeaderCustomsProcessingCode.ProcessingCodeOne
                                structHeaderCustomsProcessingCode.ProcessingCodeTwo = objHeaderCustomsProcessingCode.ProcessingCodeTwo
                                structHeaderCustomsProcessingCode.ProcessingCodeThree = objHeaderCustomsProcessingCode.ProcessingCodeThree
                                structHeaderCustomsProcessingCode.CompleteIndicator = objHeaderCustomsProcessingCode.CompleteIndicator
                                structHeaderCustomsProcessingCode.TaskID = objHeaderCustomsProcessingCode.TaskID
                                structHeaderCustomsProcessingCode.TimeStamp = objHeaderCustomsProcessingCode.TimeStamp
                                structHeaderCustomsProcedureCode.CustomsProcessingCodes(lCounter2) = structHeaderCustomsProcessingCode
                                structHeaderCustomsProcessingCode = Nothing
                                lCounter2 = lCounter2 + 1

                            End If
                        End If

                    Next


                    structHeaderCustomsProcedureCode.CompleteIndicator = objHeaderCustomsProcedureCode.CompleteIndicator
                    structHeaderCustomsProcedureCode.TaskID = objHeaderCustomsProcedureCode.TaskID
                    structHeaderCustomsProcedureCode.TimeStamp = objHeaderCustomsProcedureCode.TimeStamp

                    ' The procedure code is stored only after its processing codes and its last
                    ' three fields are set, so the stored entry already carries everything copied
                    ' for it.
                    msTranshipmentMovement.HeaderCustomsProcedureCode(lCounter) = structHeaderCustomsProcedureCode
                    structHeaderCustomsProcedureCode = Nothing
                    lCounter = lCounter + 1

                End If

            Next
            'END 'UAT(3) 18072005 : Fix header customs procedure code index out of range problem

            structHeaderCustomsProcedureCode = Nothing
            'Cargo array
            msTranshipmentMovement.Cargo.JobNumber = mobjCargo.JobNumber
            ' The cargo fields are copied one for one, without checks, into the single Cargo
            ' entry. There is no array and no filtering here.
            msTranshipmentMovement.Cargo.CRNumber = mobjCargo.CRNumber
            msTranshipmentMovement.Cargo.UserID = mobjCargo.UserID
            msTranshipmentMovement.Cargo.CargoPackingType = mobjCargo.CargoPackingType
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
            ' 16.08.05 UAT(2)
            msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            ' 16.08.2005 UAT(2)
            msTranshipmentMovement.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msTranshipmentMovement.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            'UAT(3)-180205 
            msTranshipmentMovement.Cargo.TaskID = mobjCargo.TaskID
            msTranshipmentMovement.Cargo.TimeStamp = mobjCargo.TimeStamp
            'UAT(3) 
            'Cargo Transport Equipment array
            ReDim msTranshipmentMovement.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)
            ' Transport equipment, transports and parties are copied without a completeness check.
            ' Each array's length equals its collection's count, and every slot is filled in
            ' collection order.
            lCounter = 0
            For Each objCargoTransportEquipment As CargoTransportEquipment In mobjCargoTransportEquipments
                structCargoTransportEquipment = New QuareVel.Shared.Structures.structCargoTransportEquipment
                structCargoTransportEquipment.JobNumber = objCargoTransportEquipment.JobNumber
                structCargoTransportEquipment.CRNumber = objCargoTransportEquipment.CRNumber
                structCargoTransportEquipment.UserID = objCargoTransportEquipment.UserID
                structCargoTransportEquipment.SequenceNumber = objCargoTransportEquipment.SequenceNumber
                structCargoTransportEquipment.EquipmentID = objCargoTransportEquipment.EquipmentID
                structCargoTransportEquipment.TypeCode = objCargoTransportEquipment.TypeCode
                structCargoTransportEquipment.SizeCode = objCargoTransportEquipment.SizeCode
                structCargoTransportEquipment.SizeTypeCode = objCargoTransportEquipment.SizeTypeCode
                structCargoTransportEquipment.EquipmentWeightMeasureNumeric = objCargoTransportEquipment.EquipmentWeightMeasureNumeric
                structCargoTransportEquipment.TransportEquipmentSealID = objCargoTransportEquipment.TransportEquipmentSealID
                structCargoTransportEquipment.CompleteIndicator = objCargoTransportEquipment.CompleteIndicator
                structCargoTransportEquipment.TaskID = objCargoTransportEquipment.TaskID
                structCargoTransportEquipment.TimeStamp = objCargoTransportEquipment.TimeStamp
                msTranshipmentMovement.CargoTransportEquipments(lCounter) = structCargoTransportEquipment
                structCargoTransportEquipment = Nothing
                lCounter = lCounter + 1
            Next
            structCargoTransportEquipment = Nothing
            'Transport array
            ReDim msTranshipmentMovement.Transports(mobjTransports.Count - 1)
            lCounter = 0
            For Each objTransport As Transport In mobjTransports
                structTransport = New QuareVel.Shared.Structures.structTransport
                structTransport.JobNumber = objTransport.JobNumber
                structTransport.CRNumber = objTransport.CRNumber
                structTransport.UserID = objTransport.UserID
                structTransport.SequenceNumber = objTransport.SequenceNumber
                structTransport.Direction = objTransport.Direction
                structTransport.TransportModeCode = objTransport.TransportModeCode
                structTransport.TransportID = objTransport.TransportID
                structTransport.VesselName = objTransport.VesselName
                structTransport.MAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                structTransport.VesselLocationCode = objTransport.VesselLocationCode
                structTransport.VesselLocationShortCode = objTransport.VesselLocationShortCode
                structTransport.VesselLocationName = objTransport.VesselLocationName
                structTransport.ArrivalDate = objTransport.ArrivalDate
                structTransport.LoadingPort = objTransport.LoadingPort
                structTransport.VesselType = objTransport.VesselType
                structTransport.NetRegisterTonnage = objTransport.NetRegisterTonnage
                '' START UAT (1)-Merge changes
                structTransport.VesselNationality = objTransport.VesselNationality
                structTransport.TowingVesselID = objTransport.TowingVesselID
                structTransport.TowingVesselName = objTransport.TowingVesselName
                structTransport.LoadingNextPort = objTransport.LoadingNextPort
                structTransport.LoadingFinalPort = objTransport.LoadingFinalPort
                '' END UAT(1)-Merge changes

                structTransport.DepartureDate = objTransport.DepartureDate
                structTransport.DischargePort = objTransport.DischargePort
                structTransport.FinalDestinationCountry = objTransport.FinalDestinationCountry

                structTransport.CompleteIndicator = objTransport.CompleteIndicator
                structTransport.TaskID = objTransport.TaskID
                structTransport.TimeStamp = objTransport.TimeStamp
                msTranshipmentMovement.Transports(lCounter) = structTransport
                structTransport = Nothing
                lCounter = lCounter + 1
            Next
            structTransport = Nothing
            'Parties array
            ReDim msTranshipmentMovement.Parties(mobjParties.Count - 1)
            lCounter = 0
            For Each objParty As Party In mobjParties
                structParty = New QuareVel.Shared.Structures.structParty
                structParty.JobNumber = objParty.JobNumber
                structParty.CRNumber = objParty.CRNumber
                structParty.UserID = objParty.UserID
                structParty.Type = objParty.Type
                structParty.ShortCode = objParty.ShortCode
                structParty.ICNumber = objParty.ICNumber
                structParty.Name1 = objParty.Name1
                structParty.Name2 = objParty.Name2
                structParty.Name3 = objParty.Name3
                structParty.TelephoneNumber = objParty.TelephoneNumber
                '09.03.07 Merge
                structParty.PartyCRNumber = objParty.PartyCRNumber
                structParty.PartyName1 = objParty.PartyName1
                structParty.PartyName2 = objParty.PartyName2
                structParty.PartyName3 = objParty.PartyName3
                structParty.PartyAddress1 = objParty.PartyAddress1
                structParty.PartyAddress2 = objParty.PartyAddress2
                structParty.PartyAddress3 = objParty.PartyAddress3
                structParty.CityName = objParty.CityName
                structParty.CountrySubentityCode = objParty.CountrySubentityCode
                structParty.CountrySubentity = objParty.CountrySubentity
                structParty.PostalZone = objParty.PostalZone
                structParty.CountryCode = objParty.CountryCode
                'END 09.03.07 Merge
                structParty.CompleteIndicator = objParty.CompleteIndicator
                structParty.TaskID = objParty.TaskID
                structParty.TimeStamp = objParty.TimeStamp
                msTranshipmentMovement.Parties(lCounter) = structParty
                structParty = Nothing
                lCounter = lCounter + 1
            Next
            structParty = Nothing

            'Licences array
            ReDim msTranshipmentMovement.Licences(mobjLicences.Count - 1)
            ' The array keeps the full Licences count even when entries are skipped. Filled slots
            ' are packed at the front and the rest stay as ReDim created them. For example, five
            ' licences with two blank IDNumbers give an array of length five, with slots 0 to 2
            ' filled and slots 3 and 4 unset.
            lCounter = 0
            For Each objLicence As Licence In mobjLicences

                ' A licence is copied only when JobNumber, CRNumber, UserID and IDNumber are all
                ' present. The nested test also rejects them when they are blank after trimming,
                ' so a value made only of spaces counts as missing.
                If Not objLicence.JobNumber Is Nothing And Not objLicence.CRNumber Is Nothing And _
                    Not objLicence.UserID Is Nothing And Not objLicence.IDNumber Is Nothing Then
                    If Not Len(Trim(objLicence.JobNumber)) = 0 And Not Len(Trim(objLicence.CRNumber)) = 0 And _
                        Not Len(Trim(objLicence.UserID)) = 0 And Not Len(Trim(objLicence.IDNumber)) = 0 Then

                        structLicence = New QuareVel.Shared.Structures.structLicence
                        structLicence.JobNumber = objLicence.JobNumber
                        structLicence.CRNumber = objLicence.CRNumber
                        structLicence.UserID = objLicence.UserID
                        structLicence.SequenceNumber = objLicence.SequenceNumber
                        structLicence.IDNumber = objLicence.IDNumber
                        structLicence.CompleteIndicator = objLicence.CompleteIndicator
                        structLicence.TaskID = objLicence.TaskID
                        structLicence.TimeStamp = objLicence.TimeStamp
                        msTranshipmentMovement.Licences(lCounter) = structLicence
                        structLicence = Nothing
                        lCounter = lCounter + 1

                    End If
                End If

            Next
            structLicence = Nothing

            'Supporting Document References array
            ReDim msTranshipmentMovement.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            lCounter = 0
            For Each objSupportingDocRef As SupportingDocRef In mobjSupportingDocRefs

                ' This follows the same rule as for licences, with DocumentID as the fourth
                ' required key. References with a missing or blank key are skipped and leave unset
                ' slots at the end of the array.
                If Not objSupportingDocRef.JobNumber Is Nothing And Not objSupportingDocRef.CRNumber Is Nothing And _
                    Not objSupportingDocRef.UserID Is Nothing And Not objSupportingDocRef.DocumentID Is Nothing Then
                    If Not Len(Trim(objSupportingDocRef.JobNumber)) = 0 And Not Len(Trim(objSupportingDocRef.CRNumber)) = 0 And _
                        Not Len(Trim(objSupportingDocRef.UserID)) = 0 And Not Len(Trim(objSupportingDocRef.DocumentID)) = 0 Then


                        structSupportingDocumentReference = New QuareVel.Shared.Structures.structSupportingDocumentReference
                        structSupportingDocumentReference.JobNumber = objSupportingDocRef.JobNumber
                        structSupportingDocumentReference.CRNumber = objSupportingDocRef.CRNumber
                        structSupportingDocumentReference.UserID = objSupportingDocRef.UserID
                        structSupportingDocumentReference.SequenceNumber = objSupportingDocRef.SequenceNumber
                        structSupportingDocumentReference.DocumentID = objSupportingDocRef.DocumentID
                        structSupportingDocumentReference.FileName = objSupportingDocRef.FileName
                        structSupportingDocumentReference.CompleteIndicator = objSupportingDocRef.CompleteIndicator
                        structSupportingDocumentReference.TaskID = objSupportingDocRef.TaskID
                        structSupportingDocumentReference.TimeStamp = objSupportingDocRef.TimeStamp
                        msTranshipmentMovement.SupportingDocumentReferences(lCounter) = structSupportingDocumentReference
                        structSupportingDocumentReference = Nothing
                        lCounter = lCounter + 1

                    End If
                End If

            Next

            structSupportingDocumentReference = Nothing
            'Item, item description, item marks and numbers, item CASC products and item CASC product Addtls arrays
            ReDim msTranshipmentMovement.Items(mobjItems.TotalItemCount() - 1)
            '22.06.2005 UAT(1)
            lCounter = 0
            ' The counters are reset here because lCounter and lCounter2 still hold values from
            ' the earlier lists. lCounter now counts stored items only, not enumerated ones.
            lCounter2 = 0
            lCounter3 = 0


            For Each objItem As Item In mobjItems
                If Not objItem Is Nothing Then
                    ' An item is copied only when it is not Nothing and JobNumber, CRNumber,
                    ' UserID and HSCode are present and not blank after trimming. Skipped items
                    ' leave unset slots at the end of Items. An item's descriptions, marks and
                    ' CASC products are built only when the item itself is taken.
                    If Not objItem.JobNumber Is Nothing And Not objItem.CRNumber Is Nothing And _
                        Not objItem.UserID Is Nothing And Not objItem.HSCode Is Nothing Then
                        If Not Len(Trim(objItem.JobNumber)) = 0 And Not Len(Trim(objItem.CRNumber)) = 0 And _
                            Not Len(Trim(objItem.UserID)) = 0 And Not Len(Trim(objItem.HSCode)) = 0 Then


                            structItem = New QuareVel.Shared.Structures.structItem
                            structItem.JobNumber = objItem.JobNumber
                            structItem.CRNumber = objItem.CRNumber
                            structItem.UserID = objItem.UserID
                            structItem.SequenceNumber = objItem.SequenceNumber
                            structItem.HSCode = objItem.HSCode
                            structItem.ShortCode = objItem.ShortCode
                            structItem.HSType = objItem.HSType
                            structItem.DutyRateType = objItem.DutyRateType
                            ''add control indicator
                            structItem.ControlledIndicator = objItem.ControlledIndicator
                            ' 24.02.07 Merge
                            structItem.DutiableIndicator = objItem.DutiableIndicator
                            structItem.ItemQuantity = objItem.ItemQuantity
                            structItem.ItemUOM = objItem.ItemUOM
                            '26.05.06 Merged with UAT
                            structItem.TotalDutiableQuantity = objItem.TotalDutiableQuantity
                            structItem.TotalDutiableUOM = objItem.TotalDutiableUOM
                            'END 26.05.06 Merged with UAT
                            ' END 24.02.07 Merge
                            structItem.DutiableQuantity = objItem.DutiableQuantity
                            structItem.DutiableUOM = objItem.DutiableUOM
                            ' UAT(3) - 240405
                            structItem.AlcoholPercentQuantity = objItem.AlcoholPercentQuantity
                            structItem.AlcoholPercentUOM = objItem.AlcoholPercentUOM
                            'End UAT (3)
                            structItem.CountryOrigin = objItem.CountryOrigin

                            structItem.CIFFOBAmount = objItem.CIFFOBAmount
                            structItem.LastSellingPriceAmount = objItem.LastSellingPriceAmount

                            structItem.UnitPriceAmount = objItem.UnitPriceAmount
                            structItem.UnitPriceCurrencyCode = objItem.UnitPriceCurrencyCode
                            structItem.UnitPriceExchangeRate = objItem.UnitPriceExchangeRate
                            structItem.OptionalItemChargeAmount = objItem.OptionalItemChargeAmount
                            structItem.OptionalItemChargeCurrencyCode = objItem.OptionalItemChargeCurrencyCode
                            structItem.OptionalItemChargeExchangeRate = objItem.OptionalItemChargeExchangeRate
                            structItem.BrandName = objItem.BrandName
                            structItem.ModelDescription = objItem.ModelDescription
                            structItem.DangerousGoodsIndicator = objItem.DangerousGoodsIndicator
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
                            structItem.InMAWBOUCROBLNumber = objItem.InMAWBOUCROBLNumber
                            structItem.OutMAWBOUCROBLNumber = objItem.OutMAWBOUCROBLNumber
                            structItem.InHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                            structItem.OutHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber
                            structItem.ItemInvoiceNumber = objItem.ItemInvoiceNumber

                            structItem.EngineCapacityValue = objItem.EngineCapacityValue
                            structItem.EngineCapacityCode = objItem.EngineCapacityCode
                            structItem.VehicleType = objItem.VehicleType
                            structItem.VehicleRegistrationNumber = objItem.VehicleRegistrationNumber
                            structItem.OriginalRegistrationDate = objItem.OriginalRegistrationDate
                            'UAT(1) 18072005
                            structItem.PreferentialCode = objItem.PreferentialCode
                            'END UAT(1) 18072005
                            structItem.GoodsServicesTaxPercent = objItem.GoodsServicesTaxPercent
                            structItem.GoodsServicesTaxAmount = objItem.GoodsServicesTaxAmount
                            structItem.ExciseDutyRateValue = objItem.ExciseDutyRateValue
                            structItem.ExciseDutyRateUOM = objItem.ExciseDutyRateUOM
                            structItem.ExciseDutyRateAmount = objItem.ExciseDutyRateAmount
                            structItem.CustomsDutyRateValue = objItem.CustomsDutyRateValue
                            structItem.CustomsDutyRateUOM = objItem.CustomsDutyRateUOM
                            structItem.CustomsDutyRateAmount = objItem.CustomsDutyRateAmount
                            structItem.OtherTaxRateValue = objItem.OtherTaxRateValue
                            structItem.OtherTaxRateUOM = objItem.OtherTaxRateUOM
                            structItem.OtherTaxAmount = objItem.OtherTaxAmount
                            structItem.GoodsServicesTaxRefundAmount = objItem.GoodsServicesTaxRefundAmount
                            structItem.ExciseDutyRefundAmount = objItem.ExciseDutyRefundAmount
                            structItem.CustomsDutyRefundAmount = objItem.CustomsDutyRefundAmount
                            structItem.OtherTaxRefundAmount = objItem.OtherTaxRefundAmount
                            lCounter2 = 0
                            ReDim structItem.ItemDescriptions(objItem.ItemDescriptions.Count - 1)
                            For Each objItemDescription As ItemDescription In objItem.ItemDescriptions
                                If Not objItemDescription.JobNumber Is Nothing And Not objItemDescription.CRNumber Is Nothing And _
                                    Not objItemDescription.UserID Is Nothing Then
                                    ' Len returns 0 for Nothing, so DescriptionType and
                                    ' Description1 are still rejected when missing, even though
                                    ' the test above does not check them for Nothing. No Trim is
                                    ' applied, so any of these values made only of spaces passes.
                                    If Not Len(objItemDescription.JobNumber) = 0 And Not Len(objItemDescription.CRNumber) = 0 And _
                                        Not Len(objItemDescription.UserID) = 0 And Not Len(objItemDescription.DescriptionType) = 0 And _
                                         Not Len(objItemDescription.Description1) = 0 Then

                                        structItemDescription = New QuareVel.Shared.Structures.structItemDescription
                                        structItemDescription.JobNumber = objItemDescription.JobNumber
                                        structItemDescription.CRNumber = objItemDescription.CRNumber
                                        structItemDescription.UserID = objItemDescription.UserID
                                        ' ItemNumber on each description, mark, CASC product and
                                        ' additional is taken from the parent item's
                                        ' SequenceNumber. This ties every child row to its item
                                        ' whatever the child object itself holds.
                                        structItemDescription.ItemNumber = objItem.SequenceNumber
                                        structItemDescription.DescriptionType = objItemDescription.DescriptionType
                                        structItemDescription.SequenceNumber = objItemDescription.SequenceNumber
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
                                        structItem.ItemDescriptions(lCounter2) = structItemDescription
                                        structItemDescription = Nothing
                                        lCounter2 = lCounter2 + 1

                                    End If
                                End If
                            Next
                            ' lCounter2 is shared by descriptions, marks and CASC products.
                            ' Resetting it before each list keeps each array filling from index 0.
                            ' Without the reset, marks and products would be written at indexes
                            ' past the descriptions and could run past the end of their own
                            ' arrays.
                            lCounter2 = 0
                            ReDim structItem.ItemMarksAndNumbers(objItem.ItemMarksAndNumbers.Count - 1)
                            ' Marks and numbers are copied without any completeness check, and so
                            ' are the CASC products below. Each array is filled slot for slot in
                            ' collection order.
                            For Each objItemMarksAndNumbers As ItemMarksAndNumbers In objItem.ItemMarksAndNumbers
                                structItemMarksAndNumbers = New QuareVel.Shared.Structures.structItemMarksAndNumbers
                                structItemMarksAndNumbers.JobNumber = objItemMarksAndNumbers.JobNumber
                                structItemMarksAndNumbers.CRNumber = objItemMarksAndNumbers.CRNumber
                                structItemMarksAndNumbers.UserID = objItemMarksAndNumbers.UserID
                                structItemMarksAndNumbers.ItemNumber = objItem.SequenceNumber
                                structItemMarksAndNumbers.SequenceNumber = objItemMarksAndNumbers.SequenceNumber
                                structItemMarksAndNumbers.MarksAndNumbers = objItemMarksAndNumbers.MarksAndNumbers
                                structItemMarksAndNumbers.CompleteIndicator = objItemMarksAndNumbers.CompleteIndicator
                                structItemMarksAndNumbers.TaskID = objItemMarksAndNumbers.TaskID
                                structItemMarksAndNumbers.TimeStamp = objItemMarksAndNumbers.TimeStamp
                                structItem.ItemMarksAndNumbers(lCounter2) = structItemMarksAndNumbers
                                structItemMarksAndNumbers = Nothing
                                lCounter2 = lCounter2 + 1
                            Next
                            lCounter2 = 0
                            ReDim structItem.ItemCASCProducts(objItem.ItemCASCProducts.Count - 1)
                            For Each objItemCASCProduct As ItemCASCProduct In objItem.ItemCASCProducts
                                structItemCASCProduct = New QuareVel.Shared.Structures.structItemCASCProduct
                                structItemCASCProduct.JobNumber = objItemCASCProduct.JobNumber
                                structItemCASCProduct.CRNumber = objItemCASCProduct.CRNumber
                                structItemCASCProduct.UserID = objItemCASCProduct.UserID
                                structItemCASCProduct.ItemNumber = objItem.SequenceNumber
                                structItemCASCProduct.SequenceNumber = objItemCASCProduct.SequenceNumber
                                structItemCASCProduct.CASCProductCode = objItemCASCProduct.CASCProductCode
                                structItemCASCProduct.CASCProductQuantity = objItemCASCProduct.CASCProductQuantity
                                structItemCASCProduct.CASCProductUOM = objItemCASCProduct.CASCProductUOM

                                '10.01.08 Merge
                                lCounter3 = 0
                                ' lCounter3 is reset for each CASC product, so each product's
                                ' additionals start at slot 0 of that product's own array. The
                                ' array is sized from the full count. Additionals whose JobNumber,
                                ' CRNumber or UserID is missing or empty (Len of Nothing is 0) are
                                ' skipped and leave unset slots at the end.
                                ReDim structItemCASCProduct.ItemCASCProductAdditionals(objItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                                For Each objItemCASCProductAdditional As ItemCASCProductAdditional In objItemCASCProduct.ItemCASCProductAdditionals
                                    If Not Len(objItemCASCProductAdditional.JobNumber) = 0 And Not Len(objItemCASCProductAdditional.CRNumber) = 0 And _
                                        Not Len(objItemCASCProductAdditional.UserID) = 0 Then
                                        structItemCASCProductAdditional = New QuareVel.Shared.Structures.structItemCASCProductAdditional
                                        structItemCASCProductAdditional.JobNumber = objItemCASCProductAdditional.JobNumber
                                        structItemCASCProductAdditional.CRNumber = objItemCASCProductAdditional.CRNumber
                                        structItemCASCProductAdditional.UserID = objItemCASCProductAdditional.UserID
                                        structItemCASCProductAdditional.ItemNumber = objItem.SequenceNumber
                                        ' The additional record takes the parent CASC product's
                                        ' SequenceNumber as its own SequenceNumber, and its own
                                        ' position goes into AdditionalSequenceNumber. Together
                                        ' with ItemNumber from the item, this keys each additional
                                        ' to one CASC product of one item.
                                        structItemCASCProductAdditional.SequenceNumber = objItemCASCProduct.SequenceNumber
                                        structItemCASCProductAdditional.CASCProductCode = objItemCASCProductAdditional.CASCProductCode
                                        structItemCASCProductAdditional.AdditionalSequenceNumber = objItemCASCProductAdditional.AdditionalSequenceNumber
                                        structItemCASCProductAdditional.CASCCodeOne = objItemCASCProductAdditional.CASCCodeOne
                                        structItemCASCProductAdditional.CASCCodeTwo = objItemCASCProductAdditional.CASCCodeTwo
                                        structItemCASCProductAdditional.CASCCodeThree = objItemCASCProductAdditional.CASCCodeThree
                                        structItemCASCProductAdditional.EndUseDescription1 = objItemCASCProductAdditional.EndUseDescription1
                                        structItemCASCProductAdditional.EndUseDescription2 = objItemCASCProductAdditional.EndUseDescription2
                                        structItemCASCProductAdditional.EndUseDescription3 = objItemCASCProductAdditional.EndUseDescription3
                                        structItemCASCProductAdditional.CompleteIndicator = objItemCASCProductAdditional.CompleteIndicator
                                        structItemCASCProductAdditional.TaskID = objItemCASCProductAdditional.TaskID
                                        structItemCASCProductAdditional.TimeStamp = objItemCASCProductAdditional.TimeStamp
                                        structItemCASCProduct.ItemCASCProductAdditionals(lCounter3) = structItemCASCProductAdditional
                                        structItemCASCProductAdditional = Nothing
                                        lCounter3 = lCounter3 + 1
                                    End If
                                Next
                                ' END 10.01.08 Merge

                                structItemCASCProduct.CompleteIndicator = objItemCASCProduct.CompleteIndicator
                                structItemCASCProduct.TaskID = objItemCASCProduct.TaskID
                                structItemCASCProduct.TimeStamp = objItemCASCProduct.TimeStamp
                                structItem.ItemCASCProducts(lCounter2) = structItemCASCProduct
                                structItemCASCProduct = Nothing
                                lCounter2 = lCounter2 + 1
                            Next

                            structItem.CompleteIndicator = objItem.CompleteIndicator
                            'UAT(3)-180205 
                            structItem.TaskID = objItem.TaskID
                            structItem.TimeStamp = objItem.TimeStamp
                            'UAT(3) 
                            structItem.ItemCertficateCDSIndicator = objItem.ItemCertficateCDSIndicator
                            msTranshipmentMovement.Items(lCounter) = structItem
                            structItem = Nothing
                            lCounter = lCounter + 1
                        End If
                    End If
                End If
            Next

            structItem = Nothing


            'Summary array
            msTranshipmentMovement.Summary.JobNumber = mobjSummary.JobNumber
            msTranshipmentMovement.Summary.CRNumber = mobjSummary.CRNumber
            msTranshipmentMovement.Summary.UserID = mobjSummary.UserID
            ' NumberOfItems is copied as the summary object holds it and is not recounted here. It
            ' therefore need not match the number of Items slots filled above.
            msTranshipmentMovement.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msTranshipmentMovement.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msTranshipmentMovement.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msTranshipmentMovement.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msTranshipmentMovement.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msTranshipmentMovement.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msTranshipmentMovement.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msTranshipmentMovement.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msTranshipmentMovement.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msTranshipmentMovement.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            ' New refund amount fields..
            msTranshipmentMovement.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msTranshipmentMovement.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msTranshipmentMovement.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msTranshipmentMovement.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msTranshipmentMovement.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msTranshipmentMovement.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            'UAT(3)-180205 
            msTranshipmentMovement.Summary.TaskID = mobjSummary.TaskID
            msTranshipmentMovement.Summary.TimeStamp = mobjSummary.TimeStamp
            'UAT(3) 

            'Update data
            oTranshipmentMovement = New DC.TranshipmentMovementDC
            ' The save is keyed by JobNumber, CRNumber, UserID and MessageType from the message
            ' object, not from the header or from the copied structures. If these differ from the
            ' header's keys, the message object's values are the ones passed.
            oTranshipmentMovement.Update(msTranshipmentMovement, mobjTradeNetMessage.JobNumber, mobjTradeNetMessage.CRNumber, _
                                        mobjTradeNetMessage.UserID, mobjTradeNetMessage.MessageType)
            oTranshipmentMovement = Nothing

            ' This is reached only when the save returned without an exception. A failure anywhere
            ' above skips both the success event and the reset of mblnDirty, so the object stays
            ' marked as changed and can be saved again.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))

            'Reset dirty flag
            mblnDirty = False

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
