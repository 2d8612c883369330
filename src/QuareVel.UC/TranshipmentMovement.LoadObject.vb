Imports TradEConnectUC
Imports QuareVel.DC
Imports QuareVel.Shared
Imports CalnoRix.Utilities
Imports Business.Rules.Base

Partial Public Class TranshipmentMovement
    Inherits BusinessBase


#Region " Methods "

    ''' <summary>
    ''' Rebuilds every in-memory part of the declaration from msTranshipmentMovement. The single
    ''' objects (message, header, cargo, summary) are replaced with new instances. The
    ''' collections are cleared and refilled in place. No block reads a field written by another
    ''' block, so the blocks can be reordered without changing the result.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' The message part is always copied in full, with no key check. So it is loaded even
        ' when the header, cargo or summary are left blank below.
        mobjTradeNetMessage = New TradeNetMessage
        mobjTradeNetMessage.JobNumber = msTranshipmentMovement.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msTranshipmentMovement.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msTranshipmentMovement.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msTranshipmentMovement.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msTranshipmentMovement.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msTranshipmentMovement.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msTranshipmentMovement.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msTranshipmentMovement.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msTranshipmentMovement.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msTranshipmentMovement.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msTranshipmentMovement.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msTranshipmentMovement.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msTranshipmentMovement.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msTranshipmentMovement.TradeNetMessage.TimeStamp
        mobjTradeNetMessage.PermitPrintIndicator = msTranshipmentMovement.TradeNetMessage.PermitPrintIndicator
        ' A new Header is assigned before the key check. Any header from an earlier load is
        ' dropped even when nothing is copied into the new one.
        mobjHeader = New Header
        ' The header is filled only when JobNumber, CRNumber and UserID are all non-null. If
        ' any one is missing, mobjHeader stays the empty Header created above and none of the
        ' other header fields are copied, even if they hold data.
        If msTranshipmentMovement.Header.JobNumber IsNot Nothing And msTranshipmentMovement.Header.CRNumber IsNot Nothing And msTranshipmentMovement.Header.UserID IsNot Nothing Then
            mobjHeader.JobNumber = msTranshipmentMovement.Header.JobNumber
            mobjHeader.CRNumber = msTranshipmentMovement.Header.CRNumber
            mobjHeader.UserID = msTranshipmentMovement.Header.UserID
            mobjHeader.MessageReference = msTranshipmentMovement.Header.MessageReference
            mobjHeader.UCRID = msTranshipmentMovement.Header.UCRID
            mobjHeader.UCRDate = msTranshipmentMovement.Header.UCRDate
            mobjHeader.UCRSequence = msTranshipmentMovement.Header.UCRSequence
            mobjHeader.DeclarantID = msTranshipmentMovement.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msTranshipmentMovement.Header.IssuingAuthorityID
            mobjHeader.MessageType = msTranshipmentMovement.Header.MessageType
            mobjHeader.DeclarationType = msTranshipmentMovement.Header.DeclarationType
            mobjHeader.ApplicationType = msTranshipmentMovement.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msTranshipmentMovement.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msTranshipmentMovement.Header.PreviousPermitNumber
            mobjHeader.CertificateAdditionalInformation1 = msTranshipmentMovement.Header.CertificateAdditionalInformation1
            mobjHeader.CertificateAdditionalInformation2 = msTranshipmentMovement.Header.CertificateAdditionalInformation2
            mobjHeader.CertificateAdditionalInformation3 = msTranshipmentMovement.Header.CertificateAdditionalInformation3
            mobjHeader.CertificateAdditionalInformation4 = msTranshipmentMovement.Header.CertificateAdditionalInformation4
            mobjHeader.CertificateAdditionalInformation5 = msTranshipmentMovement.Header.CertificateAdditionalInformation5
            mobjHeader.AdditionalRecipientID1 = msTranshipmentMovement.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msTranshipmentMovement.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msTranshipmentMovement.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msTranshipmentMovement.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msTranshipmentMovement.Header.CancellationReasonCode
            mobjHeader.StrategicGoodsIndicator = msTranshipmentMovement.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msTranshipmentMovement.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msTranshipmentMovement.Header.WithCOIndicator
            mobjHeader.SubmissionDatetime = msTranshipmentMovement.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msTranshipmentMovement.Header.CompleteIndicator
            mobjHeader.TaskID = msTranshipmentMovement.Header.TaskID
            mobjHeader.TimeStamp = msTranshipmentMovement.Header.TimeStamp
        End If

        If mobjHeaderRemarks Is Nothing Then
        End If
        ' The collection is cleared, not replaced. Any code holding a reference to it sees the
        ' new contents, and calling this again does not add the earlier rows a second time.
        mobjHeaderRemarks.Clear()
        ' A null array leaves the collection empty. An empty array does the same, because a
        ' loop from 0 to -1 runs no passes.
        If msTranshipmentMovement.HeaderRemarks IsNot Nothing Then
            For intHe = 0 To msTranshipmentMovement.HeaderRemarks.Length - 1
                ' The object is declared inside the loop, so each row gets its own instance
                ' and no two entries in the collection share one object.
                Dim objHeaderRemarks As New HeaderRemarks
                objHeaderRemarks.JobNumber = msTranshipmentMovement.HeaderRemarks(intHe).JobNumber
                objHeaderRemarks.CRNumber = msTranshipmentMovement.HeaderRemarks(intHe).CRNumber
                objHeaderRemarks.UserID = msTranshipmentMovement.HeaderRemarks(intHe).UserID
                objHeaderRemarks.SequenceNumber = msTranshipmentMovement.HeaderRemarks(intHe).SequenceNumber
                objHeaderRemarks.Remarks = msTranshipmentMovement.HeaderRemarks(intHe).Remarks
                objHeaderRemarks.CompleteIndicator = msTranshipmentMovement.HeaderRemarks(intHe).CompleteIndicator
                objHeaderRemarks.TaskID = msTranshipmentMovement.HeaderRemarks(intHe).TaskID
                objHeaderRemarks.TimeStamp = msTranshipmentMovement.HeaderRemarks(intHe).TimeStamp
                mobjHeaderRemarks.Add(objHeaderRemarks)
                ' This only drops the local variable. The collection still holds the object
                ' added just above.
                objHeaderRemarks = Nothing
            Next
        End If

        ' Procedure codes are cleared and refilled like the remarks. A null or empty source
        ' array leaves them empty.
        mobjHeaderCustomsProcedureCodes.Clear()
        If msTranshipmentMovement.HeaderCustomsProcedureCode IsNot Nothing Then
            For intHCustom = 0 To msTranshipmentMovement.HeaderCustomsProcedureCode.Length - 1
                Dim objHeaderCustomsProcedureCode As New HeaderCustomsProcedureCode
                objHeaderCustomsProcedureCode.JobNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).JobNumber
                objHeaderCustomsProcedureCode.CRNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CRNumber
                objHeaderCustomsProcedureCode.UserID = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).UserID
                objHeaderCustomsProcedureCode.SequenceNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).SequenceNumber
                objHeaderCustomsProcedureCode.AdditionalProcedureCode = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).AdditionalProcedureCode
                objHeaderCustomsProcedureCode.CustomsProcedureCode = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcedureCode
                objHeaderCustomsProcedureCode.Description = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).Description
                ' Processing codes belong to their own procedure code and are stored on it,
                ' not in a list on this class. A null array leaves that procedure code with no
                ' processing codes.
                objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Clear()
                If msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes IsNot Nothing Then
                    For intHProcessing = 0 To msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes.Length - 1
                        If msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes.Length = 0 Then Exit For
                        Dim objHeaderCustomsProcessingCode As New HeaderCustomsProcessingCode
                        objHeaderCustomsProcessingCode.JobNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).JobNumber
                        objHeaderCustomsProcessingCode.CRNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).CRNumber
                        objHeaderCustomsProcessingCode.UserID = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).UserID
                        objHeaderCustomsProcessingCode.SequenceNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).SequenceNumber
                        objHeaderCustomsProcessingCode.CustomsProcedureCode = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).CustomsProcedureCode
                        objHeaderCustomsProcessingCode.AdditionalSequenceNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).AdditionalSequenceNumber
                        objHeaderCustomsProcessingCode.ProcessingCodeOne = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).ProcessingCodeOne
                        objHeaderCustomsProcessingCode.ProcessingCodeTwo = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).ProcessingCodeTwo
                        objHeaderCustomsProcessingCode.ProcessingCodeThree = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).ProcessingCodeThree
                        objHeaderCustomsProcessingCode.CompleteIndicator = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).CompleteIndicator
                        objHeaderCustomsProcessingCode.TaskID = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).TaskID
                        objHeaderCustomsProcessingCode.TimeStamp = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CustomsProcessingCodes(intHProcessing).TimeStamp
                        objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCode)
                        objHeaderCustomsProcessingCode = Nothing
                    Next
                End If

                ' These three values are set after the child processing codes are filled. They
                ' come from the procedure code row itself, not from its children.
                objHeaderCustomsProcedureCode.CompleteIndicator = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).CompleteIndicator
                objHeaderCustomsProcedureCode.TaskID = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).TaskID
                objHeaderCustomsProcedureCode.TimeStamp = msTranshipmentMovement.HeaderCustomsProcedureCode(intHCustom).TimeStamp
                ' The procedure code is added only after its processing codes are attached.
                ' The collection never holds a half-built entry from this method.
                mobjHeaderCustomsProcedureCodes.Add(objHeaderCustomsProcedureCode)
                objHeaderCustomsProcedureCode = Nothing
            Next
        End If

        mobjCargo = New Cargo
        ' The same three-key rule as the header applies here. If any of the three is Nothing,
        ' mobjCargo stays a blank Cargo and no location, period or date field is carried over.
        If msTranshipmentMovement.Cargo.JobNumber IsNot Nothing And msTranshipmentMovement.Cargo.CRNumber IsNot Nothing And msTranshipmentMovement.Cargo.UserID IsNot Nothing Then
            mobjCargo.JobNumber = msTranshipmentMovement.Cargo.JobNumber
            mobjCargo.CRNumber = msTranshipmentMovement.Cargo.CRNumber
            mobjCargo.UserID = msTranshipmentMovement.Cargo.UserID
            mobjCargo.CargoPackingType = msTranshipmentMovement.Cargo.CargoPackingType
            mobjCargo.ReleaseLocationShortCode = msTranshipmentMovement.Cargo.ReleaseLocationShortCode
            mobjCargo.ReleaseLocationCode = msTranshipmentMovement.Cargo.ReleaseLocationCode
            mobjCargo.ReleaseLocationNameAddress = msTranshipmentMovement.Cargo.ReleaseLocationNameAddress
            mobjCargo.ReleaseLocationCategory = msTranshipmentMovement.Cargo.ReleaseLocationCategory
            mobjCargo.ReceiptLocationShortCode = msTranshipmentMovement.Cargo.ReceiptLocationShortCode
            mobjCargo.ReceiptLocationCode = msTranshipmentMovement.Cargo.ReceiptLocationCode
            mobjCargo.ReceiptLocationNameAddress = msTranshipmentMovement.Cargo.ReceiptLocationNameAddress
            mobjCargo.ReceiptLocationCategory = msTranshipmentMovement.Cargo.ReceiptLocationCategory
            mobjCargo.StorageLocationShortCode = msTranshipmentMovement.Cargo.StorageLocationShortCode
            mobjCargo.StorageLocationCode = msTranshipmentMovement.Cargo.StorageLocationCode
            mobjCargo.StorageLocationCategory = msTranshipmentMovement.Cargo.StorageLocationCategory
            mobjCargo.SupplyIndicator = msTranshipmentMovement.Cargo.SupplyIndicator
            mobjCargo.ExhibitionTemporaryImportPeriod = msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriod
            mobjCargo.ExhibitionTemporaryImportPeriodStart = msTranshipmentMovement.Cargo.ExhibitionTemporaryImportPeriodStart
            mobjCargo.RemovalStartDate = msTranshipmentMovement.Cargo.RemovalStartDate
            mobjCargo.CompleteIndicator = msTranshipmentMovement.Cargo.CompleteIndicator
            mobjCargo.TaskID = msTranshipmentMovement.Cargo.TaskID
            mobjCargo.TimeStamp = msTranshipmentMovement.Cargo.TimeStamp
        End If

        ' Equipment rows are cleared and refilled. They are not tied to the cargo key check
        ' above, so they load even when mobjCargo is left blank.
        mobjCargoTransportEquipments.Clear()
        If msTranshipmentMovement.CargoTransportEquipments IsNot Nothing Then
            For intCargo = 0 To msTranshipmentMovement.CargoTransportEquipments.Length - 1
                Dim objCargoTransportEquipment As New CargoTransportEquipment
                objCargoTransportEquipment.JobNumber = msTranshipmentMovement.CargoTransportEquipments(intCargo).JobNumber
                objCargoTransportEquipment.CRNumber = msTranshipmentMovement.CargoTransportEquipments(intCargo).CRNumber
                objCargoTransportEquipment.UserID = msTranshipmentMovement.CargoTransportEquipments(intCargo).UserID
                objCargoTransportEquipment.SequenceNumber = msTranshipmentMovement.CargoTransportEquipments(intCargo).SequenceNumber
                objCargoTransportEquipment.EquipmentID = msTranshipmentMovement.CargoTransportEquipments(intCargo).EquipmentID
                objCargoTransportEquipment.TypeCode = msTranshipmentMovement.CargoTransportEquipments(intCargo).TypeCode
                objCargoTransportEquipment.SizeCode = msTranshipmentMovement.CargoTransportEquipments(intCargo).SizeCode
                objCargoTransportEquipment.SizeTypeCode = msTranshipmentMovement.CargoTransportEquipments(intCargo).SizeTypeCode
                objCargoTransportEquipment.EquipmentWeightMeasureNumeric = msTranshipmentMovement.CargoTransportEquipments(intCargo).EquipmentWeightMeasureNumeric
                objCargoTransportEquipment.TransportEquipmentSealID = msTranshipmentMovement.CargoTransportEquipments(intCargo).TransportEquipmentSealID
                objCargoTransportEquipment.CompleteIndicator = msTranshipmentMovement.CargoTransportEquipments(intCargo).CompleteIndicator
                objCargoTransportEquipment.TaskID = msTranshipmentMovement.CargoTransportEquipments(intCargo).TaskID
                objCargoTransportEquipment.TimeStamp = msTranshipmentMovement.CargoTransportEquipments(intCargo).TimeStamp
                mobjCargoTransportEquipments.Add(objCargoTransportEquipment)
                objCargoTransportEquipment = Nothing
            Next
        End If

        ' Transports are loaded in source order, with every direction in one collection.
        ' Direction is copied as stored and is not used to sort or split the rows.
        mobjTransports.Clear()
        If msTranshipmentMovement.Transports IsNot Nothing Then
            For intTrans = 0 To msTranshipmentMovement.Transports.Length - 1
                Dim objTransport As New Transport
                objTransport.JobNumber = msTranshipmentMovement.Transports(intTrans).JobNumber
                objTransport.CRNumber = msTranshipmentMovement.Transports(intTrans).CRNumber
                objTransport.UserID = msTranshipmentMovement.Transports(intTrans).UserID
                objTransport.SequenceNumber = msTranshipmentMovement.Transports(intTrans).SequenceNumber
                objTransport.Direction = msTranshipmentMovement.Transports(intTrans).Direction
                objTransport.TransportModeCode = msTranshipmentMovement.Transports(intTrans).TransportModeCode
                objTransport.TransportID = msTranshipmentMovement.Transports(intTrans).TransportID
                objTransport.VesselName = msTranshipmentMovement.Transports(intTrans).VesselName
                objTransport.MAWBOUCROBLNumber = msTranshipmentMovement.Transports(intTrans).MAWBOUCROBLNumber
                objTransport.VesselLocationShortCode = msTranshipmentMovement.Transports(intTrans).VesselLocationShortCode
                objTransport.VesselLocationCode = msTranshipmentMovement.Transports(intTrans).VesselLocationCode
                objTransport.VesselLocationName = msTranshipmentMovement.Transports(intTrans).VesselLocationName
                objTransport.ArrivalDate = msTranshipmentMovement.Transports(intTrans).ArrivalDate
                objTransport.LoadingPort = msTranshipmentMovement.Transports(intTrans).LoadingPort
                objTransport.VesselType = msTranshipmentMovement.Transports(intTrans).VesselType
                objTransport.NetRegisterTonnage = msTranshipmentMovement.Transports(intTrans).NetRegisterTonnage
                objTransport.VesselNationality = msTranshipmentMovement.Transports(intTrans).VesselNationality
                objTransport.TowingVesselID = msTranshipmentMovement.Transports(intTrans).TowingVesselID
                objTransport.TowingVesselName = msTranshipmentMovement.Transports(intTrans).TowingVesselName
                objTransport.LoadingNextPort = msTranshipmentMovement.Transports(intTrans).LoadingNextPort
                objTransport.LoadingFinalPort = msTranshipmentMovement.Transports(intTrans).LoadingFinalPort
                objTransport.DepartureDate = msTranshipmentMovement.Transports(intTrans).DepartureDate
                objTransport.DischargePort = msTranshipmentMovement.Transports(intTrans).DischargePort
                objTransport.FinalDestinationCountry = msTranshipmentMovement.Transports(intTrans).FinalDestinationCountry
                objTransport.CompleteIndicator = msTranshipmentMovement.Transports(intTrans).CompleteIndicator
                objTransport.TaskID = msTranshipmentMovement.Transports(intTrans).TaskID
                objTransport.TimeStamp = msTranshipmentMovement.Transports(intTrans).TimeStamp
                mobjTransports.Add(objTransport)
                objTransport = Nothing
            Next
        End If

        ' Parties are cleared and refilled from the source array in order. Duplicate rows in
        ' the source give duplicate Party objects, because nothing here checks Type or
        ' ShortCode.
        mobjParties.Clear()
        If msTranshipmentMovement.Parties IsNot Nothing Then
            For intParties = 0 To msTranshipmentMovement.Parties.Length - 1
                Dim objParty As New Party
                objParty.JobNumber = msTranshipmentMovement.Parties(intParties).JobNumber
                objParty.CRNumber = msTranshipmentMovement.Parties(intParties).CRNumber
                objParty.UserID = msTranshipmentMovement.Parties(intParties).UserID
                objParty.Type = msTranshipmentMovement.Parties(intParties).Type
                objParty.ShortCode = msTranshipmentMovement.Parties(intParties).ShortCode
                objParty.ICNumber = msTranshipmentMovement.Parties(intParties).ICNumber
                objParty.Name1 = msTranshipmentMovement.Parties(intParties).Name1
                objParty.Name2 = msTranshipmentMovement.Parties(intParties).Name2
                objParty.Name3 = msTranshipmentMovement.Parties(intParties).Name3
                objParty.TelephoneNumber = msTranshipmentMovement.Parties(intParties).TelephoneNumber
                objParty.PartyCRNumber = msTranshipmentMovement.Parties(intParties).PartyCRNumber
                objParty.PartyName1 = msTranshipmentMovement.Parties(intParties).PartyName1
                objParty.PartyName2 = msTranshipmentMovement.Parties(intParties).PartyName2
                objParty.PartyName3 = msTranshipmentMovement.Parties(intParties).PartyName3
                objParty.PartyAddress1 = msTranshipmentMovement.Parties(intParties).PartyAddress1
                objParty.PartyAddress2 = msTranshipmentMovement.Parties(intParties).PartyAddress2
                objParty.PartyAddress3 = msTranshipmentMovement.Parties(intParties).PartyAddress3
                objParty.CityName = msTranshipmentMovement.Parties(intParties).CityName
                objParty.CountrySubentityCode = msTranshipmentMovement.Parties(intParties).CountrySubentityCode
                objParty.CountrySubentity = msTranshipmentMovement.Parties(intParties).CountrySubentity
                objParty.PostalZone = msTranshipmentMovement.Parties(intParties).PostalZone
                objParty.CountryCode = msTranshipmentMovement.Parties(intParties).CountryCode
                objParty.CompleteIndicator = msTranshipmentMovement.Parties(intParties).CompleteIndicator
                objParty.TaskID = msTranshipmentMovement.Parties(intParties).TaskID
                objParty.TimeStamp = msTranshipmentMovement.Parties(intParties).TimeStamp
                mobjParties.Add(objParty)
                objParty = Nothing
            Next
        End If

        ' Licences are cleared and refilled. A null source array leaves the collection empty.
        mobjLicences.Clear()
        If msTranshipmentMovement.Licences IsNot Nothing Then
            For intLic = 0 To msTranshipmentMovement.Licences.Length - 1
                Dim objLic As New Licence
                objLic.JobNumber = msTranshipmentMovement.Licences(intLic).JobNumber
                objLic.CRNumber = msTranshipmentMovement.Licences(intLic).CRNumber
                objLic.UserID = msTranshipmentMovement.Licences(intLic).UserID
                objLic.SequenceNumber = msTranshipmentMovement.Licences(intLic).SequenceNumber
                objLic.IDNumber = msTranshipmentMovement.Licences(intLic).IDNumber
                objLic.CompleteIndicator = msTranshipmentMovement.Licences(intLic).CompleteIndicator
                objLic.TaskID = msTranshipmentMovement.Licences(intLic).TaskID
                objLic.TimeStamp = msTranshipmentMovement.Licences(intLic).TimeStamp
                mobjLicences.Add(objLic)
                objLic = Nothing
            Next
        End If

        ' Only the document ID and file name are copied here. No file is opened or checked.
        mobjSupportingDocRefs.Clear()
        If msTranshipmentMovement.SupportingDocumentReferences IsNot Nothing Then
            For intSup = 0 To msTranshipmentMovement.SupportingDocumentReferences.Length - 1
                Dim objSup As New SupportingDocRef
                objSup.JobNumber = msTranshipmentMovement.SupportingDocumentReferences(intSup).JobNumber
                objSup.CRNumber = msTranshipmentMovement.SupportingDocumentReferences(intSup).CRNumber
                objSup.UserID = msTranshipmentMovement.SupportingDocumentReferences(intSup).UserID
                objSup.SequenceNumber = msTranshipmentMovement.SupportingDocumentReferences(intSup).SequenceNumber
                objSup.DocumentID = msTranshipmentMovement.SupportingDocumentReferences(intSup).DocumentID
                objSup.FileName = msTranshipmentMovement.SupportingDocumentReferences(intSup).FileName
                objSup.CompleteIndicator = msTranshipmentMovement.SupportingDocumentReferences(intSup).CompleteIndicator
                objSup.TaskID = msTranshipmentMovement.SupportingDocumentReferences(intSup).TaskID
                objSup.TimeStamp = msTranshipmentMovement.SupportingDocumentReferences(intSup).TimeStamp
                mobjSupportingDocRefs.Add(objSup)
                objSup = Nothing
            Next
        End If

        ' Items are rebuilt in source order. Each Item gets its descriptions, marks and CASC
        ' products before it is added to mobjItems.
        mobjItems.Clear()
        If msTranshipmentMovement.Items IsNot Nothing Then
            For intItem = 0 To msTranshipmentMovement.Items.Length - 1
                Dim objItem As New Item
                objItem.JobNumber = msTranshipmentMovement.Items(intItem).JobNumber
                objItem.CRNumber = msTranshipmentMovement.Items(intItem).CRNumber
                objItem.UserID = msTranshipmentMovement.Items(intItem).UserID
                objItem.SequenceNumber = msTranshipmentMovement.Items(intItem).SequenceNumber
                objItem.HSCode = msTranshipmentMovement.Items(intItem).HSCode
                objItem.ShortCode = msTranshipmentMovement.Items(intItem).ShortCode
                objItem.HSType = msTranshipmentMovement.Items(intItem).HSType
                objItem.DutyRateType = msTranshipmentMovement.Items(intItem).DutyRateType
                objItem.ItemQuantity = msTranshipmentMovement.Items(intItem).ItemQuantity
                objItem.DutiableIndicator = msTranshipmentMovement.Items(intItem).DutiableIndicator
                objItem.ControlledIndicator = msTranshipmentMovement.Items(intItem).ControlledIndicator
                objItem.ItemUOM = msTranshipmentMovement.Items(intItem).ItemUOM
                objItem.TotalDutiableQuantity = msTranshipmentMovement.Items(intItem).TotalDutiableQuantity
                objItem.TotalDutiableUOM = msTranshipmentMovement.Items(intItem).TotalDutiableUOM
                objItem.DutiableQuantity = msTranshipmentMovement.Items(intItem).DutiableQuantity
                objItem.DutiableUOM = msTranshipmentMovement.Items(intItem).DutiableUOM
                objItem.AlcoholPercentQuantity = msTranshipmentMovement.Items(intItem).AlcoholPercentQuantity
                objItem.AlcoholPercentUOM = msTranshipmentMovement.Items(intItem).AlcoholPercentUOM
                objItem.CountryOrigin = msTranshipmentMovement.Items(intItem).CountryOrigin
                objItem.CIFFOBAmount = msTranshipmentMovement.Items(intItem).CIFFOBAmount
                objItem.LastSellingPriceAmount = msTranshipmentMovement.Items(intItem).LastSellingPriceAmount
                objItem.UnitPriceAmount = msTranshipmentMovement.Items(intItem).UnitPriceAmount
                objItem.UnitPriceCurrencyCode = msTranshipmentMovement.Items(intItem).UnitPriceCurrencyCode
                objItem.UnitPriceExchangeRate = msTranshipmentMovement.Items(intItem).UnitPriceExchangeRate
                objItem.OptionalItemChargeAmount = msTranshipmentMovement.Items(intItem).OptionalItemChargeAmount
                objItem.OptionalItemChargeCurrencyCode = msTranshipmentMovement.Items(intItem).OptionalItemChargeCurrencyCode
                objItem.OptionalItemChargeExchangeRate = msTranshipmentMovement.Items(intItem).OptionalItemChargeExchangeRate
                objItem.BrandName = msTranshipmentMovement.Items(intItem).BrandName
                objItem.ModelDescription = msTranshipmentMovement.Items(intItem).ModelDescription
                objItem.DangerousGoodsIndicator = msTranshipmentMovement.Items(intItem).DangerousGoodsIndicator
                objItem.OuterPackQuantity = msTranshipmentMovement.Items(intItem).OuterPackQuantity
                objItem.OuterPackUOM = msTranshipmentMovement.Items(intItem).OuterPackUOM
                objItem.InPackQuantity = msTranshipmentMovement.Items(intItem).InPackQuantity
                objItem.InPackUOM = msTranshipmentMovement.Items(intItem).InPackUOM
                objItem.InnerPackQuantity = msTranshipmentMovement.Items(intItem).InnerPackQuantity
                objItem.InnerPackUOM = msTranshipmentMovement.Items(intItem).InnerPackUOM
                objItem.InmostPackQuantity = msTranshipmentMovement.Items(intItem).InmostPackQuantity
                objItem.InmostPackUOM = msTranshipmentMovement.Items(intItem).InmostPackUOM
                objItem.CurrentLotNumber = msTranshipmentMovement.Items(intItem).CurrentLotNumber
                objItem.PreviousLotNumber = msTranshipmentMovement.Items(intItem).PreviousLotNumber
                objItem.Marking = msTranshipmentMovement.Items(intItem).Marking
                objItem.InMAWBOUCROBLNumber = msTranshipmentMovement.Items(intItem).InMAWBOUCROBLNumber
                objItem.OutMAWBOUCROBLNumber = msTranshipmentMovement.Items(intItem).OutMAWBOUCROBLNumber
                objItem.InHAWBHUCRHBLNumber = msTranshipmentMovement.Items(intItem).InHAWBHUCRHBLNumber
                objItem.OutHAWBHUCRHBLNumber = msTranshipmentMovement.Items(intItem).OutHAWBHUCRHBLNumber
                objItem.ItemInvoiceNumber = msTranshipmentMovement.Items(intItem).ItemInvoiceNumber
                objItem.EngineCapacityValue = msTranshipmentMovement.Items(intItem).EngineCapacityValue
                objItem.EngineCapacityCode = msTranshipmentMovement.Items(intItem).EngineCapacityCode
                objItem.VehicleType = msTranshipmentMovement.Items(intItem).VehicleType
                objItem.VehicleRegistrationNumber = msTranshipmentMovement.Items(intItem).VehicleRegistrationNumber
                objItem.OriginalRegistrationDate = msTranshipmentMovement.Items(intItem).OriginalRegistrationDate
                objItem.PreferentialCode = msTranshipmentMovement.Items(intItem).PreferentialCode
                objItem.GoodsServicesTaxPercent = msTranshipmentMovement.Items(intItem).GoodsServicesTaxPercent
                objItem.GoodsServicesTaxAmount = msTranshipmentMovement.Items(intItem).GoodsServicesTaxAmount
                objItem.ExciseDutyRateValue = msTranshipmentMovement.Items(intItem).ExciseDutyRateValue
                objItem.ExciseDutyRateUOM = msTranshipmentMovement.Items(intItem).ExciseDutyRateUOM
                objItem.ExciseDutyRateAmount = msTranshipmentMovement.Items(intItem).ExciseDutyRateAmount
                objItem.CustomsDutyRateValue = msTranshipmentMovement.Items(intItem).CustomsDutyRateValue
                objItem.CustomsDutyRateUOM = msTranshipmentMovement.Items(intItem).CustomsDutyRateUOM
                objItem.CustomsDutyRateAmount = msTranshipmentMovement.Items(intItem).CustomsDutyRateAmount
                objItem.OtherTaxRateValue = msTranshipmentMovement.Items(intItem).OtherTaxRateValue
                objItem.OtherTaxRateUOM = msTranshipmentMovement.Items(intItem).OtherTaxRateUOM
                objItem.OtherTaxAmount = msTranshipmentMovement.Items(intItem).OtherTaxAmount
                objItem.GoodsServicesTaxRefundAmount = msTranshipmentMovement.Items(intItem).GoodsServicesTaxRefundAmount
                objItem.ExciseDutyRefundAmount = msTranshipmentMovement.Items(intItem).ExciseDutyRefundAmount
                objItem.CustomsDutyRefundAmount = msTranshipmentMovement.Items(intItem).CustomsDutyRefundAmount
                objItem.OtherTaxRefundAmount = msTranshipmentMovement.Items(intItem).OtherTaxRefundAmount
                objItem.CompleteIndicator = msTranshipmentMovement.Items(intItem).CompleteIndicator
                objItem.TaskID = msTranshipmentMovement.Items(intItem).TaskID
                objItem.TimeStamp = msTranshipmentMovement.Items(intItem).TimeStamp
                ' The child collections of a new Item are cleared before filling. This
                ' guarantees they start empty, whatever a new Item holds at first.
                objItem.ItemDescriptions.Clear()
                If msTranshipmentMovement.Items(intItem).ItemDescriptions IsNot Nothing Then
                    For intIDe = 0 To msTranshipmentMovement.Items(intItem).ItemDescriptions.Length - 1
                        ' Description entries whose Description1 is null or empty are
                        ' skipped, and later entries of that item are still loaded. So with
                        ' entries A, "", C both A and C are loaded. The Length = 0 test
                        ' never fires, because the loop does not run at all for an empty
                        ' array.
                        If msTranshipmentMovement.Items(intItem).ItemDescriptions.Length = 0 Then Exit For
                        If String.IsNullOrEmpty(msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description1) Then Continue For
                        Dim objItemDescriptions As New ItemDescription
                        objItemDescriptions.JobNumber = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).JobNumber
                        objItemDescriptions.CRNumber = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).CRNumber
                        objItemDescriptions.UserID = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).UserID
                        objItemDescriptions.ItemNumber = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).ItemNumber
                        objItemDescriptions.DescriptionType = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).DescriptionType
                        objItemDescriptions.SequenceNumber = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).SequenceNumber
                        objItemDescriptions.Description1 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description1
                        objItemDescriptions.Description2 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description2
                        objItemDescriptions.Description3 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description3
                        objItemDescriptions.Description4 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description4
                        objItemDescriptions.Description5 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description5
                        objItemDescriptions.Description6 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description6
                        objItemDescriptions.Description7 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description7
                        objItemDescriptions.Description8 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description8
                        objItemDescriptions.Description9 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description9
                        objItemDescriptions.Description10 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description10
                        objItemDescriptions.Description11 = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).Description11
                        objItemDescriptions.CompleteIndicator = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).CompleteIndicator
                        objItemDescriptions.TaskID = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).TaskID
                        objItemDescriptions.TimeStamp = msTranshipmentMovement.Items(intItem).ItemDescriptions(intIDe).TimeStamp
                        ' ItemGDSDescriptions is overwritten on every pass, so the item keeps
                        ' the text of the last description loaded, not of all of them. Only
                        ' Description1 to Description5 are joined, with no separator: "ABC"
                        ' and "DEF" give "ABCDEF". Description6 to Description11 stay only on
                        ' the ItemDescription. With no description loaded, the property keeps
                        ' whatever a new Item starts with.
                        objItem.ItemGDSDescriptions = objItemDescriptions.Description1 & objItemDescriptions.Description2 & objItemDescriptions.Description3 & objItemDescriptions.Description4 & objItemDescriptions.Description5
                        objItem.ItemDescriptions.Add(objItemDescriptions)
                        objItemDescriptions = Nothing
                    Next
                End If

                ' Marks and numbers are copied without the empty-text stop used for
                ' descriptions. An entry with blank MarksAndNumbers is still added.
                objItem.ItemMarksAndNumbers.Clear()
                If msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers IsNot Nothing Then
                    For intIMark = 0 To msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers.Length - 1
                        Dim objItemMarksAndNumbers As New ItemMarksAndNumbers
                        objItemMarksAndNumbers.JobNumber = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).JobNumber
                        objItemMarksAndNumbers.CRNumber = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).CRNumber
                        objItemMarksAndNumbers.UserID = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).UserID
                        objItemMarksAndNumbers.ItemNumber = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).ItemNumber
                        objItemMarksAndNumbers.SequenceNumber = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).SequenceNumber
                        objItemMarksAndNumbers.MarksAndNumbers = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).MarksAndNumbers
                        objItemMarksAndNumbers.CompleteIndicator = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).CompleteIndicator
                        objItemMarksAndNumbers.TaskID = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).TaskID
                        objItemMarksAndNumbers.TimeStamp = msTranshipmentMovement.Items(intItem).ItemMarksAndNumbers(intIMark).TimeStamp
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next
                End If

                ' CASC products have a second level of children. Each product's additional
                ' entries are attached to that product, not to the item.
                objItem.ItemCASCProducts.Clear()
                If msTranshipmentMovement.Items(intItem).ItemCASCProducts IsNot Nothing Then
                    For intICasc = 0 To msTranshipmentMovement.Items(intItem).ItemCASCProducts.Length - 1
                        Dim objItemCASCProduct As New ItemCASCProduct
                        objItemCASCProduct.JobNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).JobNumber
                        objItemCASCProduct.CRNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).CRNumber
                        objItemCASCProduct.UserID = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).UserID
                        objItemCASCProduct.ItemNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemNumber
                        objItemCASCProduct.SequenceNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).SequenceNumber
                        objItemCASCProduct.CASCProductCode = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).CASCProductCode
                        objItemCASCProduct.CASCProductQuantity = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).CASCProductQuantity
                        objItemCASCProduct.CASCProductUOM = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).CASCProductUOM
                        objItemCASCProduct.CompleteIndicator = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).CompleteIndicator
                        objItemCASCProduct.TaskID = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).TaskID
                        objItemCASCProduct.TimeStamp = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).TimeStamp
                        ' A null additionals array leaves this product with an empty
                        ' additionals collection, while the product itself is still added.
                        objItemCASCProduct.ItemCASCProductAdditionals.Clear()
                        If msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals IsNot Nothing Then
                            For intLicences = 0 To msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals.Length - 1
                                Dim objItemCASCProductAdditional As New ItemCASCProductAdditional
                                objItemCASCProductAdditional.JobNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).JobNumber
                                objItemCASCProductAdditional.CRNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).CRNumber
                                objItemCASCProductAdditional.UserID = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).UserID
                                objItemCASCProductAdditional.ItemNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).ItemNumber
                                objItemCASCProductAdditional.SequenceNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).SequenceNumber
                                objItemCASCProductAdditional.CASCProductCode = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).CASCProductCode
                                objItemCASCProductAdditional.AdditionalSequenceNumber = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).AdditionalSequenceNumber
                                objItemCASCProductAdditional.CASCCodeOne = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).CASCCodeOne
                                objItemCASCProductAdditional.CASCCodeTwo = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).CASCCodeTwo
                                objItemCASCProductAdditional.CASCCodeThree = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).CASCCodeThree
                                objItemCASCProductAdditional.EndUseDescription1 = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).EndUseDescription1
                                objItemCASCProductAdditional.EndUseDescription2 = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).EndUseDescription2
                                objItemCASCProductAdditional.EndUseDescription3 = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).EndUseDescription3
                                objItemCASCProductAdditional.CompleteIndicator = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).CompleteIndicator
                                objItemCASCProductAdditional.TaskID = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).TaskID
                                objItemCASCProductAdditional.TimeStamp = msTranshipmentMovement.Items(intItem).ItemCASCProducts(intICasc).ItemCASCProductAdditionals(intLicences).TimeStamp
                                objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                objItemCASCProductAdditional = Nothing
                            Next
                        End If
                        ' The product is added only after its additionals are filled.
                        objItem.ItemCASCProducts.Add(objItemCASCProduct)
                        objItemCASCProduct = Nothing
                    Next
                End If
                ' The item is added only after all three of its child collections are filled.
                ' Code that reads mobjItems afterwards never sees an item whose children are
                ' still loading.
                mobjItems.Add(objItem)
                objItem = Nothing
            Next
        End If

        mobjSummary = New Summary
        ' The summary uses the same three-key rule. If any key is missing, mobjSummary stays
        ' blank even though items may have been loaded above.
        If msTranshipmentMovement.Summary.JobNumber IsNot Nothing And msTranshipmentMovement.Summary.CRNumber IsNot Nothing And msTranshipmentMovement.Summary.UserID IsNot Nothing Then
            mobjSummary.JobNumber = msTranshipmentMovement.Summary.JobNumber
            mobjSummary.CRNumber = msTranshipmentMovement.Summary.CRNumber
            mobjSummary.UserID = msTranshipmentMovement.Summary.UserID
            ' NumberOfItems and every total below are copied as stored. Nothing here recounts
            ' mobjItems or adds up item amounts, so the summary matches the items only if the
            ' saved data already did.
            mobjSummary.NumberOfItems = msTranshipmentMovement.Summary.NumberOfItems
            mobjSummary.TotalCIFFOBAmount = msTranshipmentMovement.Summary.TotalCIFFOBAmount
            mobjSummary.TotalOuterPackValue = msTranshipmentMovement.Summary.TotalOuterPackValue
            mobjSummary.TotalOuterPackUOM = msTranshipmentMovement.Summary.TotalOuterPackUOM
            mobjSummary.TotalGrossWeightValue = msTranshipmentMovement.Summary.TotalGrossWeightValue
            mobjSummary.TotalGrossWeightUOM = msTranshipmentMovement.Summary.TotalGrossWeightUOM
            mobjSummary.TotalGoodsServicesTaxAmount = msTranshipmentMovement.Summary.TotalGoodsServicesTaxAmount
            mobjSummary.TotalExciseDutyAmount = msTranshipmentMovement.Summary.TotalExciseDutyAmount
            mobjSummary.TotalCustomsDutyAmount = msTranshipmentMovement.Summary.TotalCustomsDutyAmount
            mobjSummary.TotalAmountPayable = msTranshipmentMovement.Summary.TotalAmountPayable
            mobjSummary.TotalGoodsServicesTaxRefundAmount = msTranshipmentMovement.Summary.TotalGoodsServicesTaxRefundAmount
            mobjSummary.TotalExciseDutyRefundAmount = msTranshipmentMovement.Summary.TotalExciseDutyRefundAmount
            mobjSummary.TotalCustomsDutyRefundAmount = msTranshipmentMovement.Summary.TotalCustomsDutyRefundAmount
            mobjSummary.TotalOtherTaxAmount = msTranshipmentMovement.Summary.TotalOtherTaxAmount
            mobjSummary.TotalOtherTaxRefundAmount = msTranshipmentMovement.Summary.TotalOtherTaxRefundAmount
            mobjSummary.CompleteIndicator = msTranshipmentMovement.Summary.CompleteIndicator
            mobjSummary.TaskID = msTranshipmentMovement.Summary.TaskID
            mobjSummary.TimeStamp = msTranshipmentMovement.Summary.TimeStamp
        End If

    End Sub

#End Region

End Class
