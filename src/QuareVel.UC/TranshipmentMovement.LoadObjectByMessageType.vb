Imports QuareVel.DC
Imports QuareVel.Shared.ApplicationLayer

Partial Public Class TranshipmentMovement
    Inherits TradEConnectUC.BusinessBase
#Region " Private Methods "

    ''' <summary>
    ''' Rebuilds the screen's business objects from msTranshipmentMovement. Every collection is
    ''' cleared and refilled, so entries held before are replaced and never merged. Header, Cargo
    ''' and Summary are always replaced by new instances, even when their key check fails. Values
    ''' are copied as sent: sequence numbers, counts and totals are not recalculated or checked
    ''' against each other. If a read throws part way, the sections before it are already replaced
    ''' and the ones after it keep their old contents.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal strMessageType As String)

        'Populate the message object with the values generated from the Message object
        mobjTradeNetMessage = New TradeNetMessage
        ' TradeNetMessage is copied with no key check, so msTranshipmentMovement and its
        ' TradeNetMessage must both be set before this method runs. Header, Cargo and Summary must
        ' also be set, because their fields are read in the key checks below.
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
        'IVV-1298
        mobjTradeNetMessage.PermitPrintIndicator = msTranshipmentMovement.TradeNetMessage.PermitPrintIndicator
        'IVV-1298-END

        mobjHeader = New Header

        'Populate the Header object with the values generated from the Message object
        If Not msTranshipmentMovement.Header.JobNumber Is Nothing And _
         Not msTranshipmentMovement.Header.CRNumber Is Nothing And _
         Not msTranshipmentMovement.Header.UserID Is Nothing Then

            ' 'Refresh all the values of existing objects based on the values from db
            mobjHeader.JobNumber = msTranshipmentMovement.Header.JobNumber
            ' This block runs only when JobNumber, CRNumber and UserID are all not Nothing; an
            ' empty string still passes. If any one is Nothing, mobjHeader stays the blank new
            ' Header created above, not the previous header. And evaluates all three reads, so
            ' each must be readable.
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
            'IVV-1298
            mobjHeader.CompleteIndicator = msTranshipmentMovement.Header.CompleteIndicator
            'IVV-1298-END
            mobjHeader.TaskID = msTranshipmentMovement.Header.TaskID
            mobjHeader.TimeStamp = msTranshipmentMovement.Header.TimeStamp

        End If

        'Clear the existing HeaderRemarks collection
        mobjHeaderRemarks.Clear()

        'Loop through the HeaderRemarks coming from the web.
        If Not msTranshipmentMovement.HeaderRemarks Is Nothing Then

            Dim liCntr As Integer

            ' The bounds run from 0 to Length - 1, so an empty array makes no pass and leaves the
            ' collection empty after the Clear. An element that is Nothing throws a
            ' NullReferenceException on its first field read. Remarks keep the message order and
            ' its SequenceNumber values; nothing is sorted or renumbered.
            For liCntr = 0 To msTranshipmentMovement.HeaderRemarks.Length - 1
                Dim loObj As New HeaderRemarks

                loObj.JobNumber = msTranshipmentMovement.HeaderRemarks(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.HeaderRemarks(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.HeaderRemarks(liCntr).UserID
                loObj.SequenceNumber = msTranshipmentMovement.HeaderRemarks(liCntr).SequenceNumber
                loObj.Remarks = msTranshipmentMovement.HeaderRemarks(liCntr).Remarks
                loObj.CompleteIndicator = msTranshipmentMovement.HeaderRemarks(liCntr).CompleteIndicator
                loObj.TaskID = msTranshipmentMovement.HeaderRemarks(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.HeaderRemarks(liCntr).TimeStamp

                ' The collection keeps the added object. Setting loObj to Nothing afterwards only
                ' drops the local reference. Dim ... As New sits inside the loop body, so each
                ' pass builds a fresh object and no two entries share an instance.
                mobjHeaderRemarks.Add(loObj)
                loObj = Nothing
            Next
        End If

        'Clear the existing HeaderCustomsProcedureCode collection
        mobjHeaderCustomsProcedureCodes.Clear()

        'Loop through the HeaderCustomsProcedureCode coming from the web.
        If Not msTranshipmentMovement.HeaderCustomsProcedureCode Is Nothing Then

            Dim liCntr As Integer


            ' Each procedure code is built with its own processing codes before it is added. A
            ' Nothing HeaderCustomsProcedureCode array leaves the collection empty.
            For liCntr = 0 To msTranshipmentMovement.HeaderCustomsProcedureCode.Length - 1

                Dim loObj As New HeaderCustomsProcedureCode

                loObj.JobNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).UserID
                loObj.SequenceNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).SequenceNumber
                loObj.AdditionalProcedureCode = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).AdditionalProcedureCode
                loObj.CustomsProcedureCode = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcedureCode
                loObj.Description = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).Description

                ' Emptying the new object's list keeps it holding only the processing codes of
                ' this procedure code entry.
                loObj.HeaderCustomsProcessingCodes.Clear()

                'Loop through the HeaderCustomsProcessingCodes coming from the web.
                If Not msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes Is Nothing Then
                    Dim liCustCount As Integer
                    ' Processing codes are stored under their own procedure code, not in a shared
                    ' list, so the codes of one procedure code cannot appear under another.
                    For liCustCount = 0 To msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes.Length - 1
                        If msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes.Length = 0 Then Exit For

                        Dim loObjCus As New HeaderCustomsProcessingCode

                        loObjCus.JobNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).JobNumber
                        loObjCus.CRNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).CRNumber
                        loObjCus.UserID = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).UserID
                        loObjCus.SequenceNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).SequenceNumber
                        ' CustomsProcedureCode and SequenceNumber come from the child entry as
                        ' sent. They are not set from the parent, so a mismatch in the message is
                        ' kept as it is.
                        loObjCus.CustomsProcedureCode = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).CustomsProcedureCode
                        loObjCus.AdditionalSequenceNumber = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).AdditionalSequenceNumber
                        loObjCus.ProcessingCodeOne = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).ProcessingCodeOne
                        loObjCus.ProcessingCodeTwo = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).ProcessingCodeTwo
                        loObjCus.ProcessingCodeThree = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).ProcessingCodeThree

                        loObjCus.CompleteIndicator = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).CompleteIndicator
                        loObjCus.TaskID = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).TaskID
                        loObjCus.TimeStamp = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CustomsProcessingCodes(liCustCount).TimeStamp

                        loObj.HeaderCustomsProcessingCodes.Add(loObjCus)

                        loObjCus = Nothing
                    Next


                End If


                'IVV-1298
                loObj.CompleteIndicator = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).CompleteIndicator
                'IVV-1298-END
                loObj.TaskID = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.HeaderCustomsProcedureCode(liCntr).TimeStamp

                ' The entry is added only after its processing codes are filled. If reading a
                ' child throws, the partly built entry is never added.
                mobjHeaderCustomsProcedureCodes.Add(loObj)
                loObj = Nothing
            Next

        End If

        'Create a new instance of a Cargo object
        mobjCargo = New Cargo

        'Populate the Cargo object with the values generated from the message object
        If Not msTranshipmentMovement.Cargo.JobNumber Is Nothing And _
         Not msTranshipmentMovement.Cargo.CRNumber Is Nothing And _
         Not msTranshipmentMovement.Cargo.UserID Is Nothing Then

            'Refresh all the values of existing objects based on the values from db
            mobjCargo.JobNumber = msTranshipmentMovement.Cargo.JobNumber
            ' Same rule as the header: the cargo fields are copied only when all three keys are
            ' not Nothing. Otherwise mobjCargo stays a blank new Cargo, while the container list
            ' below is still filled.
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
            'IVV-1298
            mobjCargo.CompleteIndicator = msTranshipmentMovement.Cargo.CompleteIndicator
            'IVV-1298-END
            mobjCargo.TaskID = msTranshipmentMovement.Cargo.TaskID
            mobjCargo.TimeStamp = msTranshipmentMovement.Cargo.TimeStamp

        End If

        'Clear the existing CargoTransportEquipment collection
        mobjCargoTransportEquipments.Clear()

        'Loop through the CargoTransportEquipment coming from the web.
        If Not msTranshipmentMovement.CargoTransportEquipments Is Nothing Then

            Dim liCntr As Integer

            ' Containers form a flat list beside mobjCargo, not inside it. They are loaded whether
            ' or not the cargo key check passed.
            For liCntr = 0 To msTranshipmentMovement.CargoTransportEquipments.Length - 1
                Dim loObj As New CargoTransportEquipment

                loObj.JobNumber = msTranshipmentMovement.CargoTransportEquipments(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.CargoTransportEquipments(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.CargoTransportEquipments(liCntr).UserID
                loObj.SequenceNumber = msTranshipmentMovement.CargoTransportEquipments(liCntr).SequenceNumber
                loObj.EquipmentID = msTranshipmentMovement.CargoTransportEquipments(liCntr).EquipmentID
                loObj.TypeCode = msTranshipmentMovement.CargoTransportEquipments(liCntr).TypeCode
                loObj.SizeCode = msTranshipmentMovement.CargoTransportEquipments(liCntr).SizeCode
                loObj.SizeTypeCode = msTranshipmentMovement.CargoTransportEquipments(liCntr).SizeTypeCode
                loObj.EquipmentWeightMeasureNumeric = msTranshipmentMovement.CargoTransportEquipments(liCntr).EquipmentWeightMeasureNumeric
                loObj.TransportEquipmentSealID = msTranshipmentMovement.CargoTransportEquipments(liCntr).TransportEquipmentSealID
                'IVV-1298
                loObj.CompleteIndicator = msTranshipmentMovement.CargoTransportEquipments(liCntr).CompleteIndicator
                'IVV-1298-END
                loObj.TaskID = msTranshipmentMovement.CargoTransportEquipments(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.CargoTransportEquipments(liCntr).TimeStamp

                mobjCargoTransportEquipments.Add(loObj)
                loObj = Nothing
            Next
        End If

        'Clear the existing Transport collection
        mobjTransports.Clear()

        'Loop through the Transport coming from the web.
        If Not msTranshipmentMovement.Transports Is Nothing Then

            Dim liCntr As Integer

            ' Every transport goes into this one collection whatever its Direction, in message
            ' order.
            For liCntr = 0 To msTranshipmentMovement.Transports.Length - 1
                Dim loObj As New Transport

                loObj.JobNumber = msTranshipmentMovement.Transports(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.Transports(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.Transports(liCntr).UserID
                loObj.SequenceNumber = msTranshipmentMovement.Transports(liCntr).SequenceNumber
                loObj.Direction = msTranshipmentMovement.Transports(liCntr).Direction
                loObj.TransportModeCode = msTranshipmentMovement.Transports(liCntr).TransportModeCode
                loObj.TransportID = msTranshipmentMovement.Transports(liCntr).TransportID
                loObj.VesselName = msTranshipmentMovement.Transports(liCntr).VesselName
                loObj.MAWBOUCROBLNumber = msTranshipmentMovement.Transports(liCntr).MAWBOUCROBLNumber
                loObj.VesselLocationShortCode = msTranshipmentMovement.Transports(liCntr).VesselLocationShortCode
                loObj.VesselLocationCode = msTranshipmentMovement.Transports(liCntr).VesselLocationCode
                loObj.VesselLocationName = msTranshipmentMovement.Transports(liCntr).VesselLocationName
                loObj.ArrivalDate = msTranshipmentMovement.Transports(liCntr).ArrivalDate
                loObj.LoadingPort = msTranshipmentMovement.Transports(liCntr).LoadingPort
                loObj.VesselType = msTranshipmentMovement.Transports(liCntr).VesselType
                loObj.NetRegisterTonnage = msTranshipmentMovement.Transports(liCntr).NetRegisterTonnage
                loObj.VesselNationality = msTranshipmentMovement.Transports(liCntr).VesselNationality
                loObj.TowingVesselID = msTranshipmentMovement.Transports(liCntr).TowingVesselID
                loObj.TowingVesselName = msTranshipmentMovement.Transports(liCntr).TowingVesselName
                loObj.LoadingNextPort = msTranshipmentMovement.Transports(liCntr).LoadingNextPort
                loObj.LoadingFinalPort = msTranshipmentMovement.Transports(liCntr).LoadingFinalPort
                loObj.DepartureDate = msTranshipmentMovement.Transports(liCntr).DepartureDate
                loObj.DischargePort = msTranshipmentMovement.Transports(liCntr).DischargePort
                loObj.FinalDestinationCountry = msTranshipmentMovement.Transports(liCntr).FinalDestinationCountry
                'IVV-1298
                loObj.CompleteIndicator = msTranshipmentMovement.Transports(liCntr).CompleteIndicator
                'IVV-1298-END
                loObj.TaskID = msTranshipmentMovement.Transports(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.Transports(liCntr).TimeStamp

                mobjTransports.Add(loObj)
                loObj = Nothing
            Next
        End If

        'Clear the existing Party collection
        mobjParties.Clear()

        'Loop through the Party coming from the web.
        If Not msTranshipmentMovement.Parties Is Nothing Then

            Dim liCntr As Integer

            ' No SequenceNumber is copied for parties; they keep the order of the message array.
            For liCntr = 0 To msTranshipmentMovement.Parties.Length - 1
                Dim loObj As New Party

                loObj.JobNumber = msTranshipmentMovement.Parties(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.Parties(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.Parties(liCntr).UserID
                loObj.Type = msTranshipmentMovement.Parties(liCntr).Type
                loObj.ShortCode = msTranshipmentMovement.Parties(liCntr).ShortCode
                loObj.ICNumber = msTranshipmentMovement.Parties(liCntr).ICNumber
                loObj.Name1 = msTranshipmentMovement.Parties(liCntr).Name1
                loObj.Name2 = msTranshipmentMovement.Parties(liCntr).Name2
                loObj.Name3 = msTranshipmentMovement.Parties(liCntr).Name3
                loObj.TelephoneNumber = msTranshipmentMovement.Parties(liCntr).TelephoneNumber
                loObj.PartyCRNumber = msTranshipmentMovement.Parties(liCntr).PartyCRNumber
                loObj.PartyName1 = msTranshipmentMovement.Parties(liCntr).PartyName1
                loObj.PartyName2 = msTranshipmentMovement.Parties(liCntr).PartyName2
                loObj.PartyName3 = msTranshipmentMovement.Parties(liCntr).PartyName3
                loObj.PartyAddress1 = msTranshipmentMovement.Parties(liCntr).PartyAddress1
                loObj.PartyAddress2 = msTranshipmentMovement.Parties(liCntr).PartyAddress2
                loObj.PartyAddress3 = msTranshipmentMovement.Parties(liCntr).PartyAddress3
                loObj.CityName = msTranshipmentMovement.Parties(liCntr).CityName
                loObj.CountrySubentityCode = msTranshipmentMovement.Parties(liCntr).CountrySubentityCode
                loObj.CountrySubentity = msTranshipmentMovement.Parties(liCntr).CountrySubentity
                loObj.PostalZone = msTranshipmentMovement.Parties(liCntr).PostalZone
                loObj.CountryCode = msTranshipmentMovement.Parties(liCntr).CountryCode
                'IVV-1298
                loObj.CompleteIndicator = msTranshipmentMovement.Parties(liCntr).CompleteIndicator
                'IVV-1298-END
                loObj.TaskID = msTranshipmentMovement.Parties(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.Parties(liCntr).TimeStamp

                mobjParties.Add(loObj)
                loObj = Nothing
            Next
        End If

        'Clear the existing Licence collection
        mobjLicences.Clear()

        'Loop through the Licence coming from the web.
        If Not msTranshipmentMovement.Licences Is Nothing Then

            Dim liCntr As Integer

            For liCntr = 0 To msTranshipmentMovement.Licences.Length - 1
                Dim loObj As New Licence

                loObj.JobNumber = msTranshipmentMovement.Licences(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.Licences(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.Licences(liCntr).UserID
                loObj.SequenceNumber = msTranshipmentMovement.Licences(liCntr).SequenceNumber
                loObj.IDNumber = msTranshipmentMovement.Licences(liCntr).IDNumber
                'IVV-1298
                loObj.CompleteIndicator = msTranshipmentMovement.Licences(liCntr).CompleteIndicator
                'IVV-1298-END
                loObj.TaskID = msTranshipmentMovement.Licences(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.Licences(liCntr).TimeStamp

                mobjLicences.Add(loObj)
                loObj = Nothing
            Next
        End If

        'Clear the existing SupportingDocRef collection
        mobjSupportingDocRefs.Clear()

        'Loop through the SupportingDocumentReferences coming from the web.
        If Not msTranshipmentMovement.SupportingDocumentReferences Is Nothing Then

            Dim liCntr As Integer

            For liCntr = 0 To msTranshipmentMovement.SupportingDocumentReferences.Length - 1
                Dim loObj As New SupportingDocRef

                loObj.JobNumber = msTranshipmentMovement.SupportingDocumentReferences(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.SupportingDocumentReferences(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.SupportingDocumentReferences(liCntr).UserID
                loObj.SequenceNumber = msTranshipmentMovement.SupportingDocumentReferences(liCntr).SequenceNumber
                loObj.DocumentID = msTranshipmentMovement.SupportingDocumentReferences(liCntr).DocumentID
                loObj.FileName = msTranshipmentMovement.SupportingDocumentReferences(liCntr).FileName
                loObj.CompleteIndicator = msTranshipmentMovement.SupportingDocumentReferences(liCntr).CompleteIndicator
                loObj.TaskID = msTranshipmentMovement.SupportingDocumentReferences(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.SupportingDocumentReferences(liCntr).TimeStamp

                mobjSupportingDocRefs.Add(loObj)
                loObj = Nothing
            Next
        End If

        'Clear the existing Items collection
        mobjItems.Clear()

        'Loop through the Items coming from the web.
        If Not msTranshipmentMovement.Items Is Nothing Then

            Dim liCntr As Integer

            For liCntr = 0 To msTranshipmentMovement.Items.Length - 1
                Dim loObj As New Item

                loObj.JobNumber = msTranshipmentMovement.Items(liCntr).JobNumber
                loObj.CRNumber = msTranshipmentMovement.Items(liCntr).CRNumber
                loObj.UserID = msTranshipmentMovement.Items(liCntr).UserID
                loObj.SequenceNumber = msTranshipmentMovement.Items(liCntr).SequenceNumber
                loObj.HSCode = msTranshipmentMovement.Items(liCntr).HSCode
                loObj.ShortCode = msTranshipmentMovement.Items(liCntr).ShortCode
                loObj.HSType = msTranshipmentMovement.Items(liCntr).HSType
                loObj.DutyRateType = msTranshipmentMovement.Items(liCntr).DutyRateType
                loObj.ItemQuantity = msTranshipmentMovement.Items(liCntr).ItemQuantity
                loObj.DutiableIndicator = msTranshipmentMovement.Items(liCntr).DutiableIndicator
                loObj.ControlledIndicator = msTranshipmentMovement.Items(liCntr).ControlledIndicator
                loObj.ItemUOM = msTranshipmentMovement.Items(liCntr).ItemUOM
                loObj.TotalDutiableQuantity = msTranshipmentMovement.Items(liCntr).TotalDutiableQuantity
                loObj.TotalDutiableUOM = msTranshipmentMovement.Items(liCntr).TotalDutiableUOM
                loObj.DutiableQuantity = msTranshipmentMovement.Items(liCntr).DutiableQuantity
                loObj.DutiableUOM = msTranshipmentMovement.Items(liCntr).DutiableUOM
                loObj.AlcoholPercentQuantity = msTranshipmentMovement.Items(liCntr).AlcoholPercentQuantity
                loObj.AlcoholPercentUOM = msTranshipmentMovement.Items(liCntr).AlcoholPercentUOM
                loObj.CountryOrigin = msTranshipmentMovement.Items(liCntr).CountryOrigin
                ' Amounts, unit prices, exchange rates and currency codes are copied as sent. No
                ' conversion with UnitPriceExchangeRate or OptionalItemChargeExchangeRate is done
                ' here.
                loObj.CIFFOBAmount = msTranshipmentMovement.Items(liCntr).CIFFOBAmount
                loObj.LastSellingPriceAmount = msTranshipmentMovement.Items(liCntr).LastSellingPriceAmount
                loObj.UnitPriceAmount = msTranshipmentMovement.Items(liCntr).UnitPriceAmount
                loObj.UnitPriceCurrencyCode = msTranshipmentMovement.Items(liCntr).UnitPriceCurrencyCode
                loObj.UnitPriceExchangeRate = msTranshipmentMovement.Items(liCntr).UnitPriceExchangeRate
                loObj.OptionalItemChargeAmount = msTranshipmentMovement.Items(liCntr).OptionalItemChargeAmount
                loObj.OptionalItemChargeCurrencyCode = msTranshipmentMovement.Items(liCntr).OptionalItemChargeCurrencyCode
                loObj.OptionalItemChargeExchangeRate = msTranshipmentMovement.Items(liCntr).OptionalItemChargeExchangeRate
                loObj.BrandName = msTranshipmentMovement.Items(liCntr).BrandName
                loObj.ModelDescription = msTranshipmentMovement.Items(liCntr).ModelDescription
                loObj.DangerousGoodsIndicator = msTranshipmentMovement.Items(liCntr).DangerousGoodsIndicator
                loObj.OuterPackQuantity = msTranshipmentMovement.Items(liCntr).OuterPackQuantity
                loObj.OuterPackUOM = msTranshipmentMovement.Items(liCntr).OuterPackUOM
                loObj.InPackQuantity = msTranshipmentMovement.Items(liCntr).InPackQuantity
                loObj.InPackUOM = msTranshipmentMovement.Items(liCntr).InPackUOM
                loObj.InnerPackQuantity = msTranshipmentMovement.Items(liCntr).InnerPackQuantity
                loObj.InnerPackUOM = msTranshipmentMovement.Items(liCntr).InnerPackUOM
                loObj.InmostPackQuantity = msTranshipmentMovement.Items(liCntr).InmostPackQuantity
                loObj.InmostPackUOM = msTranshipmentMovement.Items(liCntr).InmostPackUOM
                loObj.CurrentLotNumber = msTranshipmentMovement.Items(liCntr).CurrentLotNumber
                loObj.PreviousLotNumber = msTranshipmentMovement.Items(liCntr).PreviousLotNumber
                loObj.Marking = msTranshipmentMovement.Items(liCntr).Marking
                loObj.InMAWBOUCROBLNumber = msTranshipmentMovement.Items(liCntr).InMAWBOUCROBLNumber
                loObj.OutMAWBOUCROBLNumber = msTranshipmentMovement.Items(liCntr).OutMAWBOUCROBLNumber
                loObj.InHAWBHUCRHBLNumber = msTranshipmentMovement.Items(liCntr).InHAWBHUCRHBLNumber
                loObj.OutHAWBHUCRHBLNumber = msTranshipmentMovement.Items(liCntr).OutHAWBHUCRHBLNumber
                loObj.ItemInvoiceNumber = msTranshipmentMovement.Items(liCntr).ItemInvoiceNumber
                loObj.EngineCapacityValue = msTranshipmentMovement.Items(liCntr).EngineCapacityValue
                loObj.EngineCapacityCode = msTranshipmentMovement.Items(liCntr).EngineCapacityCode
                loObj.VehicleType = msTranshipmentMovement.Items(liCntr).VehicleType
                loObj.VehicleRegistrationNumber = msTranshipmentMovement.Items(liCntr).VehicleRegistrationNumber
                loObj.OriginalRegistrationDate = msTranshipmentMovement.Items(liCntr).OriginalRegistrationDate
                loObj.PreferentialCode = msTranshipmentMovement.Items(liCntr).PreferentialCode
                loObj.GoodsServicesTaxPercent = msTranshipmentMovement.Items(liCntr).GoodsServicesTaxPercent
                loObj.GoodsServicesTaxAmount = msTranshipmentMovement.Items(liCntr).GoodsServicesTaxAmount
                loObj.ExciseDutyRateValue = msTranshipmentMovement.Items(liCntr).ExciseDutyRateValue
                loObj.ExciseDutyRateUOM = msTranshipmentMovement.Items(liCntr).ExciseDutyRateUOM
                loObj.ExciseDutyRateAmount = msTranshipmentMovement.Items(liCntr).ExciseDutyRateAmount
                loObj.CustomsDutyRateValue = msTranshipmentMovement.Items(liCntr).CustomsDutyRateValue
                loObj.CustomsDutyRateUOM = msTranshipmentMovement.Items(liCntr).CustomsDutyRateUOM
                loObj.CustomsDutyRateAmount = msTranshipmentMovement.Items(liCntr).CustomsDutyRateAmount
                loObj.OtherTaxRateValue = msTranshipmentMovement.Items(liCntr).OtherTaxRateValue
                loObj.OtherTaxRateUOM = msTranshipmentMovement.Items(liCntr).OtherTaxRateUOM
                loObj.OtherTaxAmount = msTranshipmentMovement.Items(liCntr).OtherTaxAmount
                loObj.GoodsServicesTaxRefundAmount = msTranshipmentMovement.Items(liCntr).GoodsServicesTaxRefundAmount
                loObj.ExciseDutyRefundAmount = msTranshipmentMovement.Items(liCntr).ExciseDutyRefundAmount
                loObj.CustomsDutyRefundAmount = msTranshipmentMovement.Items(liCntr).CustomsDutyRefundAmount
                loObj.OtherTaxRefundAmount = msTranshipmentMovement.Items(liCntr).OtherTaxRefundAmount
                'IVV-1298
                loObj.CompleteIndicator = msTranshipmentMovement.Items(liCntr).CompleteIndicator
                'IVV-1298-END
                loObj.TaskID = msTranshipmentMovement.Items(liCntr).TaskID
                loObj.TimeStamp = msTranshipmentMovement.Items(liCntr).TimeStamp

                'Clear the existing ItemDescription collection
                loObj.ItemDescriptions.Clear()

                'Loop through the ItemDescriptions coming from the web.
                If Not msTranshipmentMovement.Items(liCntr).ItemDescriptions Is Nothing Then
                    Dim liDescCount As Integer
                    For liDescCount = 0 To msTranshipmentMovement.Items(liCntr).ItemDescriptions.Length - 1
                        If msTranshipmentMovement.Items(liCntr).ItemDescriptions.Length = 0 Then Exit For
                        ' An entry whose Description1 is Nothing or empty is skipped, and the
                        ' later descriptions of this item are still loaded.
                        If String.IsNullOrEmpty(msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description1) Then Continue For

                        Dim loDescObj As New ItemDescription

                        loDescObj.JobNumber = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).JobNumber
                        loDescObj.CRNumber = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).CRNumber
                        loDescObj.UserID = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).UserID
                        ' ItemNumber comes from the description entry, not from the parent item's
                        ' SequenceNumber, so the link stored is the one in the message.
                        loDescObj.ItemNumber = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).ItemNumber
                        loDescObj.DescriptionType = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).DescriptionType
                        loDescObj.SequenceNumber = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).SequenceNumber
                        loDescObj.Description1 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description1
                        loDescObj.Description2 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description2
                        loDescObj.Description3 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description3
                        loDescObj.Description4 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description4
                        loDescObj.Description5 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description5
                        loDescObj.Description6 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description6
                        loDescObj.Description7 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description7
                        loDescObj.Description8 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description8
                        loDescObj.Description9 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description9
                        loDescObj.Description10 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description10
                        loDescObj.Description11 = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).Description11
                        'IVV-1298
                        loDescObj.CompleteIndicator = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).CompleteIndicator
                        'IVV-1298-ENd
                        loDescObj.TaskID = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).TaskID
                        loDescObj.TimeStamp = msTranshipmentMovement.Items(liCntr).ItemDescriptions(liDescCount).TimeStamp

                        'Populate the temp desc column
                        loObj.ItemGDSDescriptions = loDescObj.Description1 & loDescObj.Description2 & loDescObj.Description3 & loDescObj.Description4 & loDescObj.Description5

                        loObj.ItemDescriptions.Add(loDescObj)
                        loDescObj = Nothing
                    Next

                End If

                'Clear the existing ItemMarksAndNumbers collection
                loObj.ItemMarksAndNumbers.Clear()

                'Loop through the ItemMarksAndNumbers coming from the web.
                If Not msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers Is Nothing Then
                    Dim liMarkCount As Integer
                    ' Marks have no empty-text check: every entry, blank or not, is loaded.
                    For liMarkCount = 0 To msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers.Length - 1
                        Dim loMarkObj As New ItemMarksAndNumbers

                        loMarkObj.JobNumber = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).JobNumber
                        loMarkObj.CRNumber = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).CRNumber
                        loMarkObj.UserID = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).UserID
                        loMarkObj.ItemNumber = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).ItemNumber
                        loMarkObj.SequenceNumber = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).SequenceNumber
                        loMarkObj.MarksAndNumbers = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).MarksAndNumbers
                        'IVV-1298
                        loMarkObj.CompleteIndicator = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).CompleteIndicator
                        'IVV-1298-END
                        loMarkObj.TaskID = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).TaskID
                        loMarkObj.TimeStamp = msTranshipmentMovement.Items(liCntr).ItemMarksAndNumbers(liMarkCount).TimeStamp

                        loObj.ItemMarksAndNumbers.Add(loMarkObj)
                        loMarkObj = Nothing
                    Next

                End If

                'Clear the existing ItemCASCProducts collection
                loObj.ItemCASCProducts.Clear()

                'Loop through the ItemCASCProducts coming from the web.
                If Not msTranshipmentMovement.Items(liCntr).ItemCASCProducts Is Nothing Then
                    Dim liCASCCount As Integer
                    ' CASC products nest one level deeper. Each holds its own additionals list,
                    ' which is filled before the product is added to the item.
                    For liCASCCount = 0 To msTranshipmentMovement.Items(liCntr).ItemCASCProducts.Length - 1
                        Dim loCASCObj As New ItemCASCProduct

                        loCASCObj.JobNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).JobNumber
                        loCASCObj.CRNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).CRNumber
                        loCASCObj.UserID = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).UserID
                        loCASCObj.ItemNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemNumber
                        loCASCObj.SequenceNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).SequenceNumber
                        loCASCObj.CASCProductCode = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).CASCProductCode
                        loCASCObj.CASCProductQuantity = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).CASCProductQuantity
                        loCASCObj.CASCProductUOM = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).CASCProductUOM
                        'IVV-1298
                        loCASCObj.CompleteIndicator = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).CompleteIndicator
                        'IVV-1298-END
                        loCASCObj.TaskID = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).TaskID
                        loCASCObj.TimeStamp = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).TimeStamp


                        'Clear the existing ItemCASCProductAdditionals collection
                        loCASCObj.ItemCASCProductAdditionals.Clear()

                        'Loop through the ItemCASCProductAdditionals coming from the web.
                        If Not msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals Is Nothing Then
                            Dim liProductAddCount As Integer
                            ' Additionals belong to this CASC product only. A Nothing
                            ' ItemCASCProductAdditionals array leaves the product's list empty
                            ' after the Clear.
                            For liProductAddCount = 0 To msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals.Length - 1
                                Dim loProductAddObj As New ItemCASCProductAdditional

                                loProductAddObj.JobNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).JobNumber
                                loProductAddObj.CRNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).CRNumber
                                loProductAddObj.UserID = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).UserID
                                loProductAddObj.ItemNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).ItemNumber
                                loProductAddObj.SequenceNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).SequenceNumber
                                loProductAddObj.CASCProductCode = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).CASCProductCode
                                loProductAddObj.AdditionalSequenceNumber = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).AdditionalSequenceNumber
                                loProductAddObj.CASCCodeOne = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).CASCCodeOne
                                loProductAddObj.CASCCodeTwo = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).CASCCodeTwo
                                loProductAddObj.CASCCodeThree = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).CASCCodeThree
                                loProductAddObj.EndUseDescription1 = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).EndUseDescription1
                                loProductAddObj.EndUseDescription2 = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).EndUseDescription2
                                loProductAddObj.EndUseDescription3 = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).EndUseDescription3
                                'IVV-1298
                                loProductAddObj.CompleteIndicator = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).CompleteIndicator
                                'IVV-1298-END
                                loProductAddObj.TaskID = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).TaskID
                                loProductAddObj.TimeStamp = msTranshipmentMovement.Items(liCntr).ItemCASCProducts(liCASCCount).ItemCASCProductAdditionals(liProductAddCount).TimeStamp

                                loCASCObj.ItemCASCProductAdditionals.Add(loProductAddObj)
                                loProductAddObj = Nothing
                            Next
                        End If

                        loObj.ItemCASCProducts.Add(loCASCObj)
                        loCASCObj = Nothing
                    Next
                End If

                ' An item is added only after its descriptions, marks and CASC products are
                ' loaded. An exception while reading a child leaves that item out of mobjItems,
                ' while the items before it stay loaded.
                mobjItems.Add(loObj)
                loObj = Nothing
            Next
        End If

        'Create a new instance of a Summary object
        mobjSummary = New Summary

        'Populate the Summary object with the values generated from the message object
        If Not msTranshipmentMovement.Summary.JobNumber Is Nothing And _
         Not msTranshipmentMovement.Summary.CRNumber Is Nothing And _
         Not msTranshipmentMovement.Summary.UserID Is Nothing Then

            'Refresh all the values of existing objects based on the values from db
            mobjSummary.JobNumber = msTranshipmentMovement.Summary.JobNumber
            ' Same rule as the header: with any key missing, mobjSummary stays a blank new Summary
            ' while the item collections above stay loaded.
            mobjSummary.CRNumber = msTranshipmentMovement.Summary.CRNumber
            mobjSummary.UserID = msTranshipmentMovement.Summary.UserID
            ' Counts and totals are taken from the message as they are. NumberOfItems is not
            ' compared with the number of items loaded above. A message stating 3 items with two
            ' Items entries keeps 3 here. The totals are likewise not summed from the item
            ' amounts.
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
            'IVV-1298
            mobjSummary.CompleteIndicator = msTranshipmentMovement.Summary.CompleteIndicator
            'IVV-1298-END
            mobjSummary.TaskID = msTranshipmentMovement.Summary.TaskID
            mobjSummary.TimeStamp = msTranshipmentMovement.Summary.TimeStamp
        End If

    End Sub

#End Region

End Class
