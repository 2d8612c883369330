Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class TranshipmentMovement
    Inherits TradEConnectUC.BusinessBase

#Region "Methods"
    ''' <summary>
    ''' Builds the whole transfer record in msTranshipmentMovement from the member objects and hands
    ''' it to the data layer. Only if that call returns does it raise the Save change event and
    ''' clear the dirty flag. Any exception from copying or saving goes to the caller, so after a
    ''' failure the record stays dirty and no event fires.
    ''' </summary>
    Public Sub Save()

        Try

            ' The message, header, cargo and summary sections are single records copied field by
            ' field, with no checks. Their member objects must already exist, or the copy stops
            ' with an exception.
            msTranshipmentMovement.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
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
            msTranshipmentMovement.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            msTranshipmentMovement.Header.JobNumber = mobjHeader.JobNumber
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
            msTranshipmentMovement.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msTranshipmentMovement.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msTranshipmentMovement.Header.TaskID = mobjHeader.TaskID
            msTranshipmentMovement.Header.TimeStamp = mobjHeader.TimeStamp

            ' Every array here is created as New T(Count - 1) {}, which gives exactly Count slots.
            ' A Count of 0 gives an upper bound of -1, which is an empty array rather than an
            ' error. Remarks are copied without any filter, so every slot is filled.
            msTranshipmentMovement.HeaderRemarks = New structHeaderRemarks(mobjHeaderRemarks.Count - 1) {}
            Dim intHeaderRemarksCounter As Integer = 0
            For Each objHeaderRemark As QuareVel.UC.HeaderRemarks In mobjHeaderRemarks
                Dim objHR As New structHeaderRemarks()
                objHR.JobNumber = objHeaderRemark.JobNumber
                objHR.CRNumber = objHeaderRemark.CRNumber
                objHR.UserID = objHeaderRemark.UserID
                objHR.SequenceNumber = objHeaderRemark.SequenceNumber
                objHR.Remarks = objHeaderRemark.Remarks
                objHR.CompleteIndicator = objHeaderRemark.CompleteIndicator
                objHR.TaskID = objHeaderRemark.TaskID
                objHR.TimeStamp = objHeaderRemark.TimeStamp

                msTranshipmentMovement.HeaderRemarks(intHeaderRemarksCounter) = objHR
                objHR = Nothing

                intHeaderRemarksCounter = intHeaderRemarksCounter + 1
            Next

            Dim intHeaderCounter As Integer = 0
            ' The array gets one slot for each source entry, but only entries that pass the check
            ' below are written, packed from slot 0. Skipped entries leave the trailing slots at
            ' their default value. For example, 4 codes with the third one incomplete fill slots 0
            ' to 2 and leave slot 3 unset.
            msTranshipmentMovement.HeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1) {}
            ' From here on, intHeaderRemarksCounter is reused as the write index for every
            ' top-level list, and it is set back to 0 before each loop. Without a reset, writes
            ' would start where the previous list ended and could run past the end of the new
            ' array.
            intHeaderRemarksCounter = 0
            For Each objHeaderCustomsProcedureCode As QuareVel.UC.HeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes

                ' An entry is kept only if it is not Nothing and JobNumber, CRNumber and UserID
                ' are all non-empty. There is no Trim here, so a key of spaces passes, unlike the
                ' licence, document and item checks. The And inside each bracket does not
                ' short-circuit, so every part is evaluated.
                If Not objHeaderCustomsProcedureCode Is Nothing AndAlso (Not objHeaderCustomsProcedureCode.JobNumber Is Nothing And Not objHeaderCustomsProcedureCode.CRNumber Is Nothing And Not objHeaderCustomsProcedureCode.UserID Is Nothing) AndAlso (Len(objHeaderCustomsProcedureCode.JobNumber) <> 0 And Len(objHeaderCustomsProcedureCode.CRNumber) <> 0 And Len(objHeaderCustomsProcedureCode.UserID) <> 0) Then

                    Dim objHCPC As New structHeaderCustomsProcedureCode()
                    objHCPC.JobNumber = objHeaderCustomsProcedureCode.JobNumber
                    objHCPC.CRNumber = objHeaderCustomsProcedureCode.CRNumber
                    objHCPC.UserID = objHeaderCustomsProcedureCode.UserID
                    ' SequenceNumber and CustomsProcedureCode must be assigned before the
                    ' processing-code loop, because each child reads them back from objHCPC.
                    objHCPC.SequenceNumber = objHeaderCustomsProcedureCode.SequenceNumber
                    objHCPC.AdditionalProcedureCode = objHeaderCustomsProcedureCode.AdditionalProcedureCode
                    objHCPC.CustomsProcedureCode = objHeaderCustomsProcedureCode.CustomsProcedureCode
                    objHCPC.CustomsProcedureShortCode = objHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    objHCPC.Description = objHeaderCustomsProcedureCode.Description
                    ' The child array is sized to all processing codes of this procedure code. As
                    ' with the parent list, children that fail the check leave trailing slots at
                    ' their default value.
                    objHCPC.CustomsProcessingCodes = New structHeaderCustomsProcessingCode(objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1) {}


                    ' This index is declared inside the procedure-code loop, so it starts at 0 for
                    ' each parent, and children are packed from slot 0 of their own array.
                    Dim intHeaderCustomsProcessingCodes As Integer = 0
                    For Each objHeaderCustomsProcessingCodes As QuareVel.UC.HeaderCustomsProcessingCode In objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes

                        ' Processing codes are only visited for a procedure code that passed the
                        ' check above. A skipped procedure code drops all of its processing codes
                        ' with it.
                        If Not objHeaderCustomsProcessingCodes Is Nothing AndAlso (Not objHeaderCustomsProcessingCodes.JobNumber Is Nothing And Not objHeaderCustomsProcessingCodes.CRNumber Is Nothing And Not objHeaderCustomsProcessingCodes.UserID Is Nothing) AndAlso (Len(objHeaderCustomsProcessingCodes.JobNumber) <> 0 And Len(objHeaderCustomsProcessingCodes.CRNumber) <> 0 And Len(objHeaderCustomsProcessingCodes.UserID) <> 0) Then


                            Dim objHCPCC As New structHeaderCustomsProcessingCode()
                            objHCPCC.JobNumber = objHeaderCustomsProcessingCodes.JobNumber
                            objHCPCC.CRNumber = objHeaderCustomsProcessingCodes.CRNumber
                            objHCPCC.UserID = objHeaderCustomsProcessingCodes.UserID
                            ' The child takes SequenceNumber and CustomsProcedureCode from the
                            ' copied procedure code, not from its own source entry. This ties each
                            ' processing code to its parent.
                            objHCPCC.SequenceNumber = objHCPC.SequenceNumber
                            objHCPCC.CustomsProcedureCode = objHCPC.CustomsProcedureCode
                            objHCPCC.AdditionalSequenceNumber = objHeaderCustomsProcessingCodes.AdditionalSequenceNumber
                            objHCPCC.ProcessingCodeOne = objHeaderCustomsProcessingCodes.ProcessingCodeOne
                            objHCPCC.ProcessingCodeTwo = objHeaderCustomsProcessingCodes.ProcessingCodeTwo
                            objHCPCC.ProcessingCodeThree = objHeaderCustomsProcessingCodes.ProcessingCodeThree
                            objHCPCC.CompleteIndicator = objHeaderCustomsProcessingCodes.CompleteIndicator
                            objHCPCC.TaskID = objHeaderCustomsProcessingCodes.TaskID
                            objHCPCC.TimeStamp = objHeaderCustomsProcessingCodes.TimeStamp

                            objHCPC.CustomsProcessingCodes(intHeaderCustomsProcessingCodes) = objHCPCC
                            objHCPCC = Nothing

                            intHeaderCustomsProcessingCodes = intHeaderCustomsProcessingCodes + 1
                        End If
                    Next
                    objHCPC.CompleteIndicator = objHeaderCustomsProcedureCode.CompleteIndicator
                    objHCPC.TaskID = objHeaderCustomsProcedureCode.TaskID
                    objHCPC.TimeStamp = objHeaderCustomsProcedureCode.TimeStamp

                    msTranshipmentMovement.HeaderCustomsProcedureCode(intHeaderRemarksCounter) = objHCPC
                    objHCPC = Nothing

                    intHeaderRemarksCounter = intHeaderRemarksCounter + 1
                End If
            Next

            msTranshipmentMovement.Cargo.JobNumber = mobjCargo.JobNumber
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
            msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msTranshipmentMovement.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msTranshipmentMovement.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msTranshipmentMovement.Cargo.TaskID = mobjCargo.TaskID
            msTranshipmentMovement.Cargo.TimeStamp = mobjCargo.TimeStamp

            ' Equipment, transports and parties are copied without a filter, so every slot is
            ' filled and a Count of 0 gives an empty array.
            msTranshipmentMovement.CargoTransportEquipments = New structCargoTransportEquipment(mobjCargoTransportEquipments.Count - 1) {}
            intHeaderRemarksCounter = 0
            For Each objCargoTransportEquipment As QuareVel.UC.CargoTransportEquipment In mobjCargoTransportEquipments

                Dim objCTE As New structCargoTransportEquipment()
                objCTE.JobNumber = objCargoTransportEquipment.JobNumber
                objCTE.CRNumber = objCargoTransportEquipment.CRNumber
                objCTE.UserID = objCargoTransportEquipment.UserID
                objCTE.SequenceNumber = objCargoTransportEquipment.SequenceNumber
                objCTE.EquipmentID = objCargoTransportEquipment.EquipmentID
                objCTE.TypeCode = objCargoTransportEquipment.TypeCode
                objCTE.SizeCode = objCargoTransportEquipment.SizeCode
                objCTE.SizeTypeCode = objCargoTransportEquipment.SizeTypeCode
                objCTE.EquipmentWeightMeasureNumeric = objCargoTransportEquipment.EquipmentWeightMeasureNumeric
                objCTE.TransportEquipmentSealID = objCargoTransportEquipment.TransportEquipmentSealID
                objCTE.CompleteIndicator = objCargoTransportEquipment.CompleteIndicator
                objCTE.TaskID = objCargoTransportEquipment.TaskID
                objCTE.TimeStamp = objCargoTransportEquipment.TimeStamp

                msTranshipmentMovement.CargoTransportEquipments(intHeaderRemarksCounter) = objCTE
                objCTE = Nothing

                intHeaderRemarksCounter = intHeaderRemarksCounter + 1
            Next

            msTranshipmentMovement.Transports = New structTransport(mobjTransports.Count - 1) {}
            intHeaderRemarksCounter = 0
            For Each objTransport As QuareVel.UC.Transport In mobjTransports

                Dim objT As New structTransport()
                objT.JobNumber = objTransport.JobNumber
                objT.CRNumber = objTransport.CRNumber
                objT.UserID = objTransport.UserID
                objT.SequenceNumber = objTransport.SequenceNumber
                objT.Direction = objTransport.Direction
                objT.TransportModeCode = objTransport.TransportModeCode
                objT.TransportID = objTransport.TransportID
                objT.VesselName = objTransport.VesselName
                objT.MAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                objT.VesselLocationShortCode = objTransport.VesselLocationShortCode
                objT.VesselLocationCode = objTransport.VesselLocationCode
                objT.VesselLocationName = objTransport.VesselLocationName
                objT.ArrivalDate = objTransport.ArrivalDate
                objT.LoadingPort = objTransport.LoadingPort
                objT.VesselType = objTransport.VesselType
                objT.NetRegisterTonnage = objTransport.NetRegisterTonnage
                objT.VesselNationality = objTransport.VesselNationality
                objT.TowingVesselID = objTransport.TowingVesselID
                objT.TowingVesselName = objTransport.TowingVesselName
                objT.LoadingNextPort = objTransport.LoadingNextPort
                objT.LoadingFinalPort = objTransport.LoadingFinalPort
                objT.DepartureDate = objTransport.DepartureDate
                objT.DischargePort = objTransport.DischargePort
                objT.FinalDestinationCountry = objTransport.FinalDestinationCountry
                objT.CompleteIndicator = objTransport.CompleteIndicator
                objT.TaskID = objTransport.TaskID
                objT.TimeStamp = objTransport.TimeStamp

                msTranshipmentMovement.Transports(intHeaderRemarksCounter) = objT
                objT = Nothing

                intHeaderRemarksCounter = intHeaderRemarksCounter + 1
            Next

            msTranshipmentMovement.Parties = New QuareVel.Shared.Structures.structParty(mobjParties.Count - 1) {}
            intHeaderRemarksCounter = 0
            For Each objParty As QuareVel.UC.Party In mobjParties

                Dim objP As New structParty()
                objP.JobNumber = objParty.JobNumber
                objP.CRNumber = objParty.CRNumber
                objP.UserID = objParty.UserID
                objP.Type = objParty.Type
                objP.ShortCode = objParty.ShortCode
                objP.ICNumber = objParty.ICNumber
                objP.Name1 = objParty.Name1
                objP.Name2 = objParty.Name2
                objP.Name3 = objParty.Name3
                objP.TelephoneNumber = objParty.TelephoneNumber
                objP.PartyCRNumber = objParty.PartyCRNumber
                objP.PartyName1 = objParty.PartyName1
                objP.PartyName2 = objParty.PartyName2
                objP.PartyName3 = objParty.PartyName3
                objP.PartyAddress1 = objParty.PartyAddress1
                objP.PartyAddress2 = objParty.PartyAddress2
                objP.PartyAddress3 = objParty.PartyAddress3
                objP.CityName = objParty.CityName
                objP.CountrySubentityCode = objParty.CountrySubentityCode
                objP.CountrySubentity = objParty.CountrySubentity
                objP.PostalZone = objParty.PostalZone
                objP.CountryCode = objParty.CountryCode
                objP.CompleteIndicator = objParty.CompleteIndicator
                objP.TaskID = objParty.TaskID
                objP.TimeStamp = objParty.TimeStamp

                msTranshipmentMovement.Parties(intHeaderRemarksCounter) = objP
                objP = Nothing

                intHeaderRemarksCounter = intHeaderRemarksCounter + 1
            Next

            msTranshipmentMovement.Licences = New structLicence(mobjLicences.Count - 1) {}
            intHeaderRemarksCounter = 0
            For Each objLicence As QuareVel.UC.Licence In mobjLicences

                ' A licence needs JobNumber, CRNumber, UserID and IDNumber. Each is trimmed before
                ' the length test, so a value of only spaces counts as empty and the licence is
                ' skipped. For example, three licences whose second IDNumber is "  " give an array
                ' of length 3, with the first and third licences in slots 0 and 1 and slot 2 left
                ' at its default value.
                If (Not objLicence.JobNumber Is Nothing And Not objLicence.CRNumber Is Nothing And Not objLicence.UserID Is Nothing And Not objLicence.IDNumber Is Nothing) AndAlso (Len(Trim(objLicence.JobNumber)) <> 0 And Len(Trim(objLicence.CRNumber)) <> 0 And Len(Trim(objLicence.UserID)) <> 0 And Len(Trim(objLicence.IDNumber)) <> 0) Then
                    Dim objL As New structLicence()
                    objL.JobNumber = objLicence.JobNumber
                    objL.CRNumber = objLicence.CRNumber
                    objL.UserID = objLicence.UserID
                    objL.SequenceNumber = objLicence.SequenceNumber
                    objL.IDNumber = objLicence.IDNumber
                    objL.CompleteIndicator = objLicence.CompleteIndicator
                    objL.TaskID = objLicence.TaskID
                    objL.TimeStamp = objLicence.TimeStamp

                    msTranshipmentMovement.Licences(intHeaderRemarksCounter) = objL
                    objL = Nothing

                    intHeaderRemarksCounter = intHeaderRemarksCounter + 1
                End If
            Next

            msTranshipmentMovement.SupportingDocumentReferences = New structSupportingDocumentReference(mobjSupportingDocRefs.Count - 1) {}
            intHeaderRemarksCounter = 0
            For Each objSupportingDocRef As QuareVel.UC.SupportingDocRef In mobjSupportingDocRefs

                ' Document references follow the same rule as licences, with DocumentID as the
                ' fourth required field. FileName is not checked, so it may be empty.
                If (Not objSupportingDocRef.JobNumber Is Nothing And Not objSupportingDocRef.CRNumber Is Nothing And Not objSupportingDocRef.UserID Is Nothing And Not objSupportingDocRef.DocumentID Is Nothing) AndAlso (Len(Trim(objSupportingDocRef.JobNumber)) <> 0 And Len(Trim(objSupportingDocRef.CRNumber)) <> 0 And Len(Trim(objSupportingDocRef.UserID)) <> 0 And Len(Trim(objSupportingDocRef.DocumentID)) <> 0) Then
                    Dim objSDR As New structSupportingDocumentReference()
                    objSDR.JobNumber = objSupportingDocRef.JobNumber
                    objSDR.CRNumber = objSupportingDocRef.CRNumber
                    objSDR.UserID = objSupportingDocRef.UserID
                    objSDR.SequenceNumber = objSupportingDocRef.SequenceNumber
                    objSDR.DocumentID = objSupportingDocRef.DocumentID
                    objSDR.FileName = objSupportingDocRef.FileName
                    objSDR.CompleteIndicator = objSupportingDocRef.CompleteIndicator
                    objSDR.TaskID = objSupportingDocRef.TaskID
                    objSDR.TimeStamp = objSupportingDocRef.TimeStamp

                    msTranshipmentMovement.SupportingDocumentReferences(intHeaderRemarksCounter) = objSDR
                    objSDR = Nothing

                    intHeaderRemarksCounter = intHeaderRemarksCounter + 1
                End If
            Next

            'Ok now the fun stuff... Items
            msTranshipmentMovement.Items = New structItem(mobjItems.TotalItemCount() - 1) {}
            ' The items array is sized by mobjItems.TotalItemCount() rather than by the number of
            ' items that pass the check below. intItemCounter writes the passing items into slots
            ' from 0 in order, so TotalItemCount must be at least that number, or the write throws
            ' IndexOutOfRangeException.
            Dim intItemCounter As Integer = 0
            ' intICDCounter is the write index for descriptions, marks and CASC products in turn.
            ' intICPCounter is the write index for the additionals of a single CASC product.
            Dim intICDCounter As Integer = 0
            Dim intICPCounter As Integer = 0

            For Each objItem As QuareVel.UC.Item In mobjItems

                ' An item needs JobNumber, CRNumber, UserID and HSCode, trimmed as for licences. A
                ' skipped item also drops its descriptions, marks and CASC products, because its
                ' nested lists are only visited when it passes.
                If Not objItem Is Nothing AndAlso (Not objItem.JobNumber Is Nothing And Not objItem.CRNumber Is Nothing And Not objItem.UserID Is Nothing And Not objItem.HSCode Is Nothing) AndAlso (Len(Trim(objItem.JobNumber)) <> 0 And Len(Trim(objItem.CRNumber)) <> 0 And Len(Trim(objItem.UserID)) <> 0 And Len(Trim(objItem.HSCode)) <> 0) Then
                    Dim objNewItem As New structItem()
                    objNewItem.JobNumber = objItem.JobNumber
                    objNewItem.CRNumber = objItem.CRNumber
                    objNewItem.UserID = objItem.UserID
                    objNewItem.SequenceNumber = objItem.SequenceNumber
                    objNewItem.HSCode = objItem.HSCode
                    objNewItem.ShortCode = objItem.ShortCode
                    objNewItem.HSType = objItem.HSType
                    objNewItem.ControlledIndicator = objItem.ControlledIndicator
                    objNewItem.DutyRateType = objItem.DutyRateType
                    objNewItem.DutiableIndicator = objItem.DutiableIndicator
                    objNewItem.ItemQuantity = objItem.ItemQuantity
                    objNewItem.ItemUOM = objItem.ItemUOM
                    objNewItem.TotalDutiableQuantity = objItem.TotalDutiableQuantity
                    objNewItem.TotalDutiableUOM = objItem.TotalDutiableUOM
                    objNewItem.DutiableQuantity = objItem.DutiableQuantity
                    objNewItem.DutiableUOM = objItem.DutiableUOM
                    objNewItem.AlcoholPercentQuantity = objItem.AlcoholPercentQuantity
                    objNewItem.AlcoholPercentUOM = objItem.AlcoholPercentUOM
                    objNewItem.CountryOrigin = objItem.CountryOrigin
                    objNewItem.CIFFOBAmount = objItem.CIFFOBAmount
                    objNewItem.LastSellingPriceAmount = objItem.LastSellingPriceAmount
                    objNewItem.UnitPriceAmount = objItem.UnitPriceAmount
                    objNewItem.UnitPriceCurrencyCode = objItem.UnitPriceCurrencyCode
                    objNewItem.UnitPriceExchangeRate = objItem.UnitPriceExchangeRate
                    objNewItem.OptionalItemChargeAmount = objItem.OptionalItemChargeAmount
                    objNewItem.OptionalItemChargeCurrencyCode = objItem.OptionalItemChargeCurrencyCode
                    objNewItem.OptionalItemChargeExchangeRate = objItem.OptionalItemChargeExchangeRate
                    objNewItem.BrandName = objItem.BrandName
                    objNewItem.ModelDescription = objItem.ModelDescription
                    objNewItem.DangerousGoodsIndicator = objItem.DangerousGoodsIndicator
                    objNewItem.OuterPackQuantity = objItem.OuterPackQuantity
                    objNewItem.OuterPackUOM = objItem.OuterPackUOM
                    objNewItem.InPackQuantity = objItem.InPackQuantity
                    objNewItem.InPackUOM = objItem.InPackUOM
                    objNewItem.InnerPackQuantity = objItem.InnerPackQuantity
                    objNewItem.InnerPackUOM = objItem.InnerPackUOM
                    objNewItem.InmostPackQuantity = objItem.InmostPackQuantity
                    objNewItem.InmostPackUOM = objItem.InmostPackUOM
                    objNewItem.CurrentLotNumber = objItem.CurrentLotNumber
                    objNewItem.PreviousLotNumber = objItem.PreviousLotNumber
                    objNewItem.Marking = objItem.Marking
                    objNewItem.InMAWBOUCROBLNumber = objItem.InMAWBOUCROBLNumber
                    objNewItem.OutMAWBOUCROBLNumber = objItem.OutMAWBOUCROBLNumber
                    objNewItem.InHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                    objNewItem.OutHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber
                    objNewItem.ItemInvoiceNumber = objItem.ItemInvoiceNumber
                    objNewItem.EngineCapacityValue = objItem.EngineCapacityValue
                    objNewItem.EngineCapacityCode = objItem.EngineCapacityCode
                    objNewItem.VehicleType = objItem.VehicleType
                    objNewItem.VehicleRegistrationNumber = objItem.VehicleRegistrationNumber
                    objNewItem.OriginalRegistrationDate = objItem.OriginalRegistrationDate
                    objNewItem.PreferentialCode = objItem.PreferentialCode
                    objNewItem.GoodsServicesTaxPercent = objItem.GoodsServicesTaxPercent
                    objNewItem.GoodsServicesTaxAmount = objItem.GoodsServicesTaxAmount
                    objNewItem.ExciseDutyRateValue = objItem.ExciseDutyRateValue
                    objNewItem.ExciseDutyRateUOM = objItem.ExciseDutyRateUOM
                    objNewItem.ExciseDutyRateAmount = objItem.ExciseDutyRateAmount
                    objNewItem.CustomsDutyRateValue = objItem.CustomsDutyRateValue
                    objNewItem.CustomsDutyRateUOM = objItem.CustomsDutyRateUOM
                    objNewItem.CustomsDutyRateAmount = objItem.CustomsDutyRateAmount
                    objNewItem.OtherTaxRateValue = objItem.OtherTaxRateValue
                    objNewItem.OtherTaxRateUOM = objItem.OtherTaxRateUOM
                    objNewItem.OtherTaxAmount = objItem.OtherTaxAmount
                    objNewItem.GoodsServicesTaxRefundAmount = objItem.GoodsServicesTaxRefundAmount
                    objNewItem.ExciseDutyRefundAmount = objItem.ExciseDutyRefundAmount
                    objNewItem.CustomsDutyRefundAmount = objItem.CustomsDutyRefundAmount
                    objNewItem.OtherTaxRefundAmount = objItem.OtherTaxRefundAmount

                    'ItemDescriptions
                    intICDCounter = 0
                    ' Descriptions, marks and CASC products are each sized to the source count of
                    ' this item. Entries that fail their check leave trailing slots unset.
                    objNewItem.ItemDescriptions = New structItemDescription(objItem.ItemDescriptions.Count - 1) {}
                    For Each objItemDescription As QuareVel.UC.ItemDescription In objItem.ItemDescriptions

                        ' Besides the three keys, a description needs a non-empty DescriptionType
                        ' and Description1. These two are only length-tested, and Len of Nothing
                        ' is 0, so a missing value is rejected as well. Nothing is trimmed here.
                        If (Not objItemDescription.JobNumber Is Nothing And Not objItemDescription.CRNumber Is Nothing And Not objItemDescription.UserID Is Nothing) AndAlso (Len(objItemDescription.JobNumber) <> 0 And Len(objItemDescription.CRNumber) <> 0 And Len(objItemDescription.UserID) <> 0 And Len(objItemDescription.DescriptionType) <> 0 And Len(objItemDescription.Description1) <> 0) Then

                            Dim objID As New structItemDescription()
                            objID.JobNumber = objItemDescription.JobNumber
                            objID.CRNumber = objItemDescription.CRNumber
                            objID.UserID = objItemDescription.UserID
                            ' ItemNumber comes from the parent item's SequenceNumber, which ties
                            ' each description to its item. Marks, CASC products and their
                            ' additionals do the same.
                            objID.ItemNumber = objItem.SequenceNumber
                            objID.DescriptionType = objItemDescription.DescriptionType
                            objID.SequenceNumber = objItemDescription.SequenceNumber
                            objID.Description1 = objItemDescription.Description1
                            objID.Description2 = objItemDescription.Description2
                            objID.Description3 = objItemDescription.Description3
                            objID.Description4 = objItemDescription.Description4
                            objID.Description5 = objItemDescription.Description5
                            objID.Description6 = objItemDescription.Description6
                            objID.Description7 = objItemDescription.Description7
                            objID.Description8 = objItemDescription.Description8
                            objID.Description9 = objItemDescription.Description9
                            objID.Description10 = objItemDescription.Description10
                            objID.Description11 = objItemDescription.Description11
                            objID.CompleteIndicator = objItemDescription.CompleteIndicator
                            objID.TaskID = objItemDescription.TaskID
                            objID.TimeStamp = objItemDescription.TimeStamp

                            objNewItem.ItemDescriptions(intICDCounter) = objID
                            objID = Nothing
                            intICDCounter = intICDCounter + 1


                        End If
                    Next

                    ' This reset is needed because intICDCounter still holds the number of
                    ' descriptions written. Without it, marks would be written from that offset
                    ' and could run past the end of the marks array.
                    intICDCounter = 0
                    'ItemMarksAndNumbers
                    objNewItem.ItemMarksAndNumbers = New structItemMarksAndNumbers(objItem.ItemMarksAndNumbers.Count - 1) {}
                    For Each objItemMarksAndNumbers As QuareVel.UC.ItemMarksAndNumbers In objItem.ItemMarksAndNumbers

                        If (Not objItemMarksAndNumbers.JobNumber Is Nothing And Not objItemMarksAndNumbers.CRNumber Is Nothing And Not objItemMarksAndNumbers.UserID Is Nothing) AndAlso (Len(objItemMarksAndNumbers.JobNumber) <> 0 And Len(objItemMarksAndNumbers.CRNumber) <> 0 And Len(objItemMarksAndNumbers.UserID) <> 0) Then

                            Dim objIMN As New structItemMarksAndNumbers()
                            objIMN.JobNumber = objItemMarksAndNumbers.JobNumber
                            objIMN.CRNumber = objItemMarksAndNumbers.CRNumber
                            objIMN.UserID = objItemMarksAndNumbers.UserID
                            objIMN.ItemNumber = objItem.SequenceNumber
                            objIMN.SequenceNumber = objItemMarksAndNumbers.SequenceNumber
                            objIMN.MarksAndNumbers = objItemMarksAndNumbers.MarksAndNumbers
                            objIMN.CompleteIndicator = objItemMarksAndNumbers.CompleteIndicator
                            objIMN.TaskID = objItemMarksAndNumbers.TaskID
                            objIMN.TimeStamp = objItemMarksAndNumbers.TimeStamp

                            objNewItem.ItemMarksAndNumbers(intICDCounter) = objIMN
                            objIMN = Nothing
                            intICDCounter = intICDCounter + 1


                        End If
                    Next

                    ' Reset again before the CASC products, which use intICDCounter as their write
                    ' index at the end of the loop below.
                    intICDCounter = 0
                    'ItemCASCProducts
                    objNewItem.ItemCASCProducts = New structItemCASCProduct(objItem.ItemCASCProducts.Count - 1) {}
                    For Each objItemCASCProduct As QuareVel.UC.ItemCASCProduct In objItem.ItemCASCProducts

                        If (Not objItemCASCProduct.JobNumber Is Nothing And Not objItemCASCProduct.CRNumber Is Nothing And Not objItemCASCProduct.UserID Is Nothing) AndAlso (Len(objItemCASCProduct.JobNumber) <> 0 And Len(objItemCASCProduct.CRNumber) <> 0 And Len(objItemCASCProduct.UserID) <> 0) Then

                            Dim objICP As New structItemCASCProduct()
                            objICP.JobNumber = objItemCASCProduct.JobNumber
                            objICP.CRNumber = objItemCASCProduct.CRNumber
                            objICP.UserID = objItemCASCProduct.UserID
                            objICP.ItemNumber = objItem.SequenceNumber
                            objICP.SequenceNumber = objItemCASCProduct.SequenceNumber
                            objICP.CASCProductCode = objItemCASCProduct.CASCProductCode
                            objICP.CASCProductQuantity = objItemCASCProduct.CASCProductQuantity
                            objICP.CASCProductUOM = objItemCASCProduct.CASCProductUOM

                            ' Reset for each CASC product, so that its additionals start at slot 0
                            ' of their own array.
                            intICPCounter = 0
                            'ItemCASCProductAdditionals
                            objICP.ItemCASCProductAdditionals = New structItemCASCProductAdditional(objItemCASCProduct.ItemCASCProductAdditionals.Count - 1) {}
                            For Each objItemCASCProductAdditional As QuareVel.UC.ItemCASCProductAdditional In objItemCASCProduct.ItemCASCProductAdditionals

                                If (Not objItemCASCProductAdditional.JobNumber Is Nothing And Not objItemCASCProductAdditional.CRNumber Is Nothing And Not objItemCASCProductAdditional.UserID Is Nothing) AndAlso (Len(objItemCASCProductAdditional.JobNumber) <> 0 And Len(objItemCASCProductAdditional.CRNumber) <> 0 And Len(objItemCASCProductAdditional.UserID) <> 0) Then

                                    Dim objICPC As New structItemCASCProductAdditional()
                                    objICPC.JobNumber = objItemCASCProductAdditional.JobNumber
                                    objICPC.CRNumber = objItemCASCProductAdditional.CRNumber
                                    objICPC.UserID = objItemCASCProductAdditional.UserID
                                    objICPC.ItemNumber = objItem.SequenceNumber
                                    ' SequenceNumber is taken from the owning CASC product, not
                                    ' from the additional itself. Each additional therefore
                                    ' carries the item number, the product sequence and its own
                                    ' AdditionalSequenceNumber.
                                    objICPC.SequenceNumber = objItemCASCProduct.SequenceNumber
                                    objICPC.CASCProductCode = objItemCASCProductAdditional.CASCProductCode
                                    objICPC.AdditionalSequenceNumber = objItemCASCProductAdditional.AdditionalSequenceNumber
                                    objICPC.CASCCodeOne = objItemCASCProductAdditional.CASCCodeOne
                                    objICPC.CASCCodeTwo = objItemCASCProductAdditional.CASCCodeTwo
                                    objICPC.CASCCodeThree = objItemCASCProductAdditional.CASCCodeThree
                                    objICPC.EndUseDescription1 = objItemCASCProductAdditional.EndUseDescription1
                                    objICPC.EndUseDescription2 = objItemCASCProductAdditional.EndUseDescription2
                                    objICPC.EndUseDescription3 = objItemCASCProductAdditional.EndUseDescription3
                                    objICPC.CompleteIndicator = objItemCASCProductAdditional.CompleteIndicator
                                    objICPC.TaskID = objItemCASCProductAdditional.TaskID
                                    objICPC.TimeStamp = objItemCASCProductAdditional.TimeStamp

                                    objICP.ItemCASCProductAdditionals(intICPCounter) = objICPC
                                    objICPC = Nothing
                                    intICPCounter = intICPCounter + 1


                                End If
                            Next

                            objICP.CompleteIndicator = objItemCASCProduct.CompleteIndicator
                            objICP.TaskID = objItemCASCProduct.TaskID
                            objICP.TimeStamp = objItemCASCProduct.TimeStamp

                            ' Products are written at intICDCounter, which is why it was reset
                            ' above. They are packed from slot 0 in the order they pass the check,
                            ' and trailing slots stay at their default value.
                            objNewItem.ItemCASCProducts(intICDCounter) = objICP
                            objICP = Nothing

                            intICDCounter = intICDCounter + 1
                        End If
                    Next

                    objNewItem.CompleteIndicator = objItem.CompleteIndicator
                    objNewItem.TaskID = objItem.TaskID
                    objNewItem.TimeStamp = objItem.TimeStamp
                    objNewItem.ItemCertficateCDSIndicator = objItem.ItemCertficateCDSIndicator

                    msTranshipmentMovement.Items(intItemCounter) = objNewItem
                    objNewItem = Nothing

                    intItemCounter = intItemCounter + 1
                End If
            Next

            ' The summary is copied as stored. NumberOfItems and the totals are not recomputed
            ' from the items copied above, so they can differ from the number of filled item
            ' slots.
            msTranshipmentMovement.Summary.JobNumber = mobjSummary.JobNumber
            msTranshipmentMovement.Summary.CRNumber = mobjSummary.CRNumber
            msTranshipmentMovement.Summary.UserID = mobjSummary.UserID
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
            msTranshipmentMovement.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msTranshipmentMovement.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msTranshipmentMovement.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msTranshipmentMovement.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msTranshipmentMovement.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msTranshipmentMovement.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msTranshipmentMovement.Summary.TaskID = mobjSummary.TaskID
            msTranshipmentMovement.Summary.TimeStamp = mobjSummary.TimeStamp

            ' A new data-layer object is created for each save and used through
            ' ITranshipmentMovement. The whole record, including any unfilled trailing slots, is
            ' passed in one call.
            Dim oData As ITranshipmentMovement = New QuareVel.DC.TranshipmentMovementDC()
            oData.Save(msTranshipmentMovement)
            oData = Nothing

            'fire our change event
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
            ' The dirty flag is cleared only after Save has returned and the event has been
            ' raised. A failure in either one leaves the flag set.
            mblnDirty = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
