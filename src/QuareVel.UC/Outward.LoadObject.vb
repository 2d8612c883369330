Option Strict Off
Option Explicit On

Imports QuareVel.DC
Imports QuareVel.Shared
Imports TradEConnectUC
Imports TradEConnectUC.Message

Partial Public Class Outward
    Inherits TradEConnectUC.BusinessBase

#Region " Methods "

    ''' <summary>
    ''' Rebuilds every business object of this declaration from msOutward and replaces whatever was
    ''' loaded before. Single objects are created anew, and collections are cleared before being
    ''' refilled. A source array that is Nothing or empty leaves its collection empty, since a For
    ''' from 0 to -1 makes no passes. With Option Strict Off, a type mismatch between a message
    ''' field and its business property is converted when the line runs instead of being refused at
    ''' compile time. Such a conversion can throw at that point.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' f walks each top-level array in turn. Nested arrays each use their own counter so an
        ' inner loop never moves f: l for processing codes, i for item descriptions, k for marks,
        ' g for CASC products, h for their additionals and j for certificate descriptions. Reusing
        ' f inside a nested loop would skip or repeat outer entries.
        Dim f As Integer
        Dim g As Integer
        Dim h As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer

        '>> TradeNetMessage
        mobjTradeNetMessage = New TradeNetMessage
        ' The message status fields are copied without any key check, so msOutward.TradeNetMessage
        ' must not be Nothing.
        mobjTradeNetMessage.JobNumber = msOutward.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msOutward.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msOutward.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msOutward.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msOutward.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msOutward.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msOutward.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msOutward.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msOutward.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msOutward.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msOutward.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msOutward.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msOutward.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msOutward.TradeNetMessage.TimeStamp
        '-->    
        mobjTradeNetMessage.PermitPrintIndicator = msOutward.TradeNetMessage.PermitPrintIndicator

        '>> Header
        mobjHeader = New Header
        ' The header is copied only when JobNumber, CRNumber and UserID are all present. If any of
        ' them is Nothing, mobjHeader stays a blank new Header rather than a partly filled one. VB
        ' And evaluates all three tests, which does no harm here because each test only compares
        ' with Nothing. msOutward.Header itself must exist.
        If Not (msOutward.Header.JobNumber Is Nothing) And _
           Not (msOutward.Header.CRNumber Is Nothing) And _
           Not (msOutward.Header.UserID Is Nothing) Then

            mobjHeader.JobNumber = msOutward.Header.JobNumber
            mobjHeader.CRNumber = msOutward.Header.CRNumber
            mobjHeader.UserID = msOutward.Header.UserID
            mobjHeader.MessageReference = msOutward.Header.MessageReference
            mobjHeader.UCRID = msOutward.Header.UCRID
            mobjHeader.UCRDate = msOutward.Header.UCRDate
            mobjHeader.UCRSequence = msOutward.Header.UCRSequence
            mobjHeader.DeclarantID = msOutward.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msOutward.Header.IssuingAuthorityID
            mobjHeader.MessageType = msOutward.Header.MessageType
            mobjHeader.DeclarationType = msOutward.Header.DeclarationType
            mobjHeader.ApplicationType = msOutward.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msOutward.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msOutward.Header.PreviousPermitNumber
            mobjHeader.CertificateAdditionalInformation1 = msOutward.Header.CertificateAdditionalInformation1
            mobjHeader.CertificateAdditionalInformation2 = msOutward.Header.CertificateAdditionalInformation2
            mobjHeader.CertificateAdditionalInformation3 = msOutward.Header.CertificateAdditionalInformation3
            mobjHeader.CertificateAdditionalInformation4 = msOutward.Header.CertificateAdditionalInformation4
            mobjHeader.CertificateAdditionalInformation5 = msOutward.Header.CertificateAdditionalInformation5
            mobjHeader.AdditionalRecipientID1 = msOutward.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msOutward.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msOutward.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msOutward.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msOutward.Header.CancellationReasonCode
            mobjHeader.StrategicGoodsIndicator = msOutward.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msOutward.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msOutward.Header.WithCOIndicator
            mobjHeader.SubmissionDatetime = msOutward.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msOutward.Header.CompleteIndicator
            mobjHeader.TaskID = msOutward.Header.TaskID
            mobjHeader.TimeStamp = msOutward.Header.TimeStamp
        End If
        '-->

        '>> HeaderRemarks
        Dim objHeaderRemarks As HeaderRemarks
        ' Clearing first makes a reload replace the previous remarks instead of appending to them.
        mobjHeaderRemarks.Clear()
        If Not msOutward.HeaderRemarks Is Nothing Then
            For f = 0 To msOutward.HeaderRemarks.Length - 1
                ' A new instance per entry is needed because the collection keeps the reference it
                ' is given. Reusing one object would leave every entry pointing at the same
                ' remark. Setting the local to Nothing afterwards only drops the local reference,
                ' and the added object stays in the collection.
                objHeaderRemarks = New HeaderRemarks
                objHeaderRemarks.JobNumber = msOutward.HeaderRemarks(f).JobNumber
                objHeaderRemarks.CRNumber = msOutward.HeaderRemarks(f).CRNumber
                objHeaderRemarks.UserID = msOutward.HeaderRemarks(f).UserID
                objHeaderRemarks.SequenceNumber = msOutward.HeaderRemarks(f).SequenceNumber
                objHeaderRemarks.Remarks = msOutward.HeaderRemarks(f).Remarks
                objHeaderRemarks.CompleteIndicator = msOutward.HeaderRemarks(f).CompleteIndicator
                objHeaderRemarks.TaskID = msOutward.HeaderRemarks(f).TaskID
                objHeaderRemarks.TimeStamp = msOutward.HeaderRemarks(f).TimeStamp
                mobjHeaderRemarks.Add(objHeaderRemarks)
                objHeaderRemarks = Nothing
            Next f
        End If
        objHeaderRemarks = Nothing
        '-->

        '>> HeaderCustomsProdecudureCode
        Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode

        ' Clearing first makes a reload replace the procedure codes rather than add to the earlier
        ' set.
        mobjHeaderCustomsProcedureCodes.Clear()
        If Not msOutward.HeaderCustomsProcedureCode Is Nothing Then
            If msOutward.HeaderCustomsProcedureCode.Length > 0 Then
                For f = 0 To msOutward.HeaderCustomsProcedureCode.Length - 1
                    objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCode
                    objHeaderCustomsProcedureCode.JobNumber = msOutward.HeaderCustomsProcedureCode(f).JobNumber
                    objHeaderCustomsProcedureCode.CRNumber = msOutward.HeaderCustomsProcedureCode(f).CRNumber
                    objHeaderCustomsProcedureCode.UserID = msOutward.HeaderCustomsProcedureCode(f).UserID
                    objHeaderCustomsProcedureCode.SequenceNumber = msOutward.HeaderCustomsProcedureCode(f).SequenceNumber
                    objHeaderCustomsProcedureCode.AdditionalProcedureCode = msOutward.HeaderCustomsProcedureCode(f).AdditionalProcedureCode
                    objHeaderCustomsProcedureCode.CustomsProcedureCode = msOutward.HeaderCustomsProcedureCode(f).CustomsProcedureCode
                    objHeaderCustomsProcedureCode.Description = msOutward.HeaderCustomsProcedureCode(f).Description
                    objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Clear()
                    If Not msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes Is Nothing Then
                        ' Processing codes belong to the procedure code being built. Each one is
                        ' added to that code's own list, so codes from different procedure codes
                        ' never mix.
                        For l = 0 To msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes.Length - 1
                            If msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes.Length = 0 Then Exit For

                            objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode
                            objHeaderCustomsProcessingCode.JobNumber = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).JobNumber
                            objHeaderCustomsProcessingCode.CRNumber = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).CRNumber
                            objHeaderCustomsProcessingCode.UserID = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).UserID
                            objHeaderCustomsProcessingCode.SequenceNumber = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).SequenceNumber
                            objHeaderCustomsProcessingCode.CustomsProcedureCode = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).CustomsProcedureCode
                            objHeaderCustomsProcessingCode.AdditionalSequenceNumber = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).AdditionalSequenceNumber
                            objHeaderCustomsProcessingCode.ProcessingCodeOne = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).ProcessingCodeOne
                            objHeaderCustomsProcessingCode.ProcessingCodeTwo = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).ProcessingCodeTwo
                            objHeaderCustomsProcessingCode.ProcessingCodeThree = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).ProcessingCodeThree
                            objHeaderCustomsProcessingCode.CompleteIndicator = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).CompleteIndicator
                            objHeaderCustomsProcessingCode.TaskID = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).TaskID
                            objHeaderCustomsProcessingCode.TimeStamp = msOutward.HeaderCustomsProcedureCode(f).CustomsProcessingCodes(l).TimeStamp
                            objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCode)
                            objHeaderCustomsProcessingCode = Nothing
                        Next l
                    End If

                    ' These fields are set after the processing codes. They do not depend on that
                    ' list, so the order between the two steps has no effect.
                    objHeaderCustomsProcedureCode.CompleteIndicator = msOutward.HeaderCustomsProcedureCode(f).CompleteIndicator
                    objHeaderCustomsProcedureCode.TaskID = msOutward.HeaderCustomsProcedureCode(f).TaskID
                    objHeaderCustomsProcedureCode.TimeStamp = msOutward.HeaderCustomsProcedureCode(f).TimeStamp
                    mobjHeaderCustomsProcedureCodes.Add(objHeaderCustomsProcedureCode)
                    objHeaderCustomsProcedureCode = Nothing
                Next f
            End If
        End If
        objHeaderCustomsProcedureCode = Nothing
        '-->


        '>> Certificate
        Dim objCertificateDetails As CertificateDetails
        Dim objCertificateDetailsOthers As CertificateDetailsOthers
        ' mobjCertificate is replaced by a new object rather than cleared. Its CertificateDetails
        ' and CertificateDetailsOthers lists therefore start from what New Certificate holds, and
        ' the loops below add to those lists.
        mobjCertificate = New Certificate

        ' The certificate's own fields are copied only when all three keys are present.
        ' msOutward.Certificate must exist, because its fields and both detail arrays are read
        ' below whatever this test gives.
        If Not (msOutward.Certificate.JobNumber Is Nothing) And _
           Not (msOutward.Certificate.CRNumber Is Nothing) And _
           Not (msOutward.Certificate.UserID Is Nothing) Then

            mobjCertificate.ApplicationProductType = msOutward.Certificate.ApplicationProductType
            mobjCertificate.CompleteIndicator = msOutward.Certificate.CompleteIndicator
            mobjCertificate.CRNumber = msOutward.Certificate.CRNumber
            mobjCertificate.CurrencyCode = msOutward.Certificate.CurrencyCode
            mobjCertificate.EntryYear = msOutward.Certificate.EntryYear
            mobjCertificate.GSPDonorCountry = msOutward.Certificate.GSPDonorCountry
            mobjCertificate.JobNumber = msOutward.Certificate.JobNumber
            mobjCertificate.PreferenceContentPercent = msOutward.Certificate.PreferenceContentPercent
            mobjCertificate.TaskID = msOutward.Certificate.TaskID
            mobjCertificate.TimeStamp = msOutward.Certificate.TimeStamp
            mobjCertificate.UserID = msOutward.Certificate.UserID
        End If

        ' This block sits outside the key check above. Certificate details are therefore copied
        ' even when the certificate's JobNumber, CRNumber or UserID is Nothing and its own fields
        ' stayed at their defaults. Unlike CertificateDetailsOthers below, no detail entry is
        ' tested for keys.
        If Not msOutward.Certificate.CertificateDetails Is Nothing Then
            If msOutward.Certificate.CertificateDetails.Length > 0 Then
                For f = 0 To msOutward.Certificate.CertificateDetails.Length - 1
                    objCertificateDetails = New CertificateDetails
                    objCertificateDetails.JobNumber = msOutward.Certificate.CertificateDetails(f).JobNumber
                    objCertificateDetails.CRNumber = msOutward.Certificate.CertificateDetails(f).CRNumber
                    objCertificateDetails.UserID = msOutward.Certificate.CertificateDetails(f).UserID
                    objCertificateDetails.CertificateType = msOutward.Certificate.CertificateDetails(f).CertificateType
                    objCertificateDetails.CompleteIndicator = msOutward.Certificate.CertificateDetails(f).CompleteIndicator
                    objCertificateDetails.CopiesNumeric = msOutward.Certificate.CertificateDetails(f).CopiesNumeric
                    objCertificateDetails.SequenceNumber = msOutward.Certificate.CertificateDetails(f).SequenceNumber
                    objCertificateDetails.TaskID = msOutward.Certificate.CertificateDetails(f).TaskID
                    objCertificateDetails.TimeStamp = msOutward.Certificate.CertificateDetails(f).TimeStamp
                    mobjCertificate.CertificateDetails.Add(objCertificateDetails)
                    objCertificateDetails = Nothing
                Next f
            End If
        End If


        If Not msOutward.Certificate.CertificateDetailsOthers Is Nothing Then
            For f = 0 To msOutward.Certificate.CertificateDetailsOthers.Length - 1
                ' Entries missing JobNumber, CRNumber or UserID are skipped one at a time, and the
                ' remaining entries are still copied. An all-incomplete array leaves the list as
                ' New Certificate made it.
                If Not (msOutward.Certificate.CertificateDetailsOthers(f).JobNumber Is Nothing) And _
                   Not (msOutward.Certificate.CertificateDetailsOthers(f).CRNumber Is Nothing) And _
                   Not (msOutward.Certificate.CertificateDetailsOthers(f).UserID Is Nothing) Then

                    objCertificateDetailsOthers = New CertificateDetailsOthers
                    objCertificateDetailsOthers.JobNumber = msOutward.Certificate.CertificateDetailsOthers(f).JobNumber
                    objCertificateDetailsOthers.CRNumber = msOutward.Certificate.CertificateDetailsOthers(f).CRNumber
                    objCertificateDetailsOthers.UserID = msOutward.Certificate.CertificateDetailsOthers(f).UserID
                    objCertificateDetailsOthers.DetailsType = msOutward.Certificate.CertificateDetailsOthers(f).DetailsType
                    objCertificateDetailsOthers.SequenceNumber = msOutward.Certificate.CertificateDetailsOthers(f).SequenceNumber
                    objCertificateDetailsOthers.DetailsItem = msOutward.Certificate.CertificateDetailsOthers(f).DetailsItem
                    objCertificateDetailsOthers.CompleteIndicator = msOutward.Certificate.CertificateDetailsOthers(f).CompleteIndicator
                    objCertificateDetailsOthers.TaskID = msOutward.Certificate.CertificateDetailsOthers(f).TaskID
                    objCertificateDetailsOthers.TimeStamp = msOutward.Certificate.CertificateDetailsOthers(f).TimeStamp
                    mobjCertificate.CertificateDetailsOthers.Add(objCertificateDetailsOthers)
                    objCertificateDetailsOthers = Nothing
                End If
            Next f
        End If
        '-->    

        '>> Cargo
        mobjCargo = New Cargo

        ' Cargo follows the same rule as the header: all three keys are needed, or mobjCargo stays
        ' a blank new Cargo. msOutward.Cargo must not be Nothing.
        If Not (msOutward.Cargo.JobNumber Is Nothing) And _
           Not (msOutward.Cargo.CRNumber Is Nothing) And _
           Not (msOutward.Cargo.UserID Is Nothing) Then

            mobjCargo.JobNumber = msOutward.Cargo.JobNumber
            mobjCargo.CRNumber = msOutward.Cargo.CRNumber
            mobjCargo.UserID = msOutward.Cargo.UserID
            mobjCargo.CargoPackingType = msOutward.Cargo.CargoPackingType
            mobjCargo.ReleaseLocationShortCode = msOutward.Cargo.ReleaseLocationShortCode
            mobjCargo.ReleaseLocationCode = msOutward.Cargo.ReleaseLocationCode
            mobjCargo.ReleaseLocationNameAddress = msOutward.Cargo.ReleaseLocationNameAddress
            mobjCargo.ReleaseLocationCategory = msOutward.Cargo.ReleaseLocationCategory
            mobjCargo.ReceiptLocationShortCode = msOutward.Cargo.ReceiptLocationShortCode
            mobjCargo.ReceiptLocationCode = msOutward.Cargo.ReceiptLocationCode
            mobjCargo.ReceiptLocationNameAddress = msOutward.Cargo.ReceiptLocationNameAddress
            mobjCargo.ReceiptLocationCategory = msOutward.Cargo.ReceiptLocationCategory
            mobjCargo.StorageLocationShortCode = msOutward.Cargo.StorageLocationShortCode
            mobjCargo.StorageLocationCode = msOutward.Cargo.StorageLocationCode
            mobjCargo.StorageLocationCategory = msOutward.Cargo.StorageLocationCategory
            mobjCargo.SupplyIndicator = msOutward.Cargo.SupplyIndicator
            mobjCargo.RemovalStartDate = msOutward.Cargo.RemovalStartDate
            mobjCargo.ExhibitionTemporaryImportPeriod = msOutward.Cargo.ExhibitionTemporaryImportPeriod
            mobjCargo.ExhibitionTemporaryImportPeriodStart = msOutward.Cargo.ExhibitionTemporaryImportPeriodStart
            mobjCargo.CompleteIndicator = msOutward.Cargo.CompleteIndicator
            mobjCargo.TaskID = msOutward.Cargo.TaskID
            mobjCargo.TimeStamp = msOutward.Cargo.TimeStamp
        End If
        '-->

        '>> CargoTransportEquipments
        Dim objCargoTransportEquipment As CargoTransportEquipment
        ' The list is emptied before reloading. If CargoTransportEquipments is Nothing, the list
        ' stays empty rather than keeping earlier equipment.
        mobjCargoTransportEquipments.Clear()
        If Not msOutward.CargoTransportEquipments Is Nothing Then
            For f = 0 To msOutward.CargoTransportEquipments.Length - 1
                objCargoTransportEquipment = New CargoTransportEquipment
                objCargoTransportEquipment.JobNumber = msOutward.CargoTransportEquipments(f).JobNumber
                objCargoTransportEquipment.CRNumber = msOutward.CargoTransportEquipments(f).CRNumber
                objCargoTransportEquipment.UserID = msOutward.CargoTransportEquipments(f).UserID
                objCargoTransportEquipment.SequenceNumber = msOutward.CargoTransportEquipments(f).SequenceNumber
                objCargoTransportEquipment.EquipmentID = msOutward.CargoTransportEquipments(f).EquipmentID
                objCargoTransportEquipment.TypeCode = msOutward.CargoTransportEquipments(f).TypeCode
                objCargoTransportEquipment.SizeCode = msOutward.CargoTransportEquipments(f).SizeCode
                objCargoTransportEquipment.SizeTypeCode = msOutward.CargoTransportEquipments(f).SizeTypeCode
                objCargoTransportEquipment.EquipmentWeightMeasureNumeric = msOutward.CargoTransportEquipments(f).EquipmentWeightMeasureNumeric
                objCargoTransportEquipment.TransportEquipmentSealID = msOutward.CargoTransportEquipments(f).TransportEquipmentSealID
                objCargoTransportEquipment.CompleteIndicator = msOutward.CargoTransportEquipments(f).CompleteIndicator
                objCargoTransportEquipment.TaskID = msOutward.CargoTransportEquipments(f).TaskID
                objCargoTransportEquipment.TimeStamp = msOutward.CargoTransportEquipments(f).TimeStamp
                mobjCargoTransportEquipments.Add(objCargoTransportEquipment)
                objCargoTransportEquipment = Nothing
            Next f
        End If
        objCargoTransportEquipment = Nothing
        '-->

        '>> Transports
        Dim objTransport As Transport
        ' Transports are cleared and refilled in message order. SequenceNumber is copied as sent,
        ' not renumbered.
        mobjTransports.Clear()
        If Not msOutward.Transports Is Nothing Then
            For f = 0 To msOutward.Transports.Length - 1
                objTransport = New Transport
                objTransport.JobNumber = msOutward.Transports(f).JobNumber
                objTransport.CRNumber = msOutward.Transports(f).CRNumber
                objTransport.UserID = msOutward.Transports(f).UserID
                objTransport.SequenceNumber = msOutward.Transports(f).SequenceNumber
                objTransport.Direction = msOutward.Transports(f).Direction
                objTransport.TransportModeCode = msOutward.Transports(f).TransportModeCode
                objTransport.TransportID = msOutward.Transports(f).TransportID
                objTransport.VesselName = msOutward.Transports(f).VesselName
                objTransport.MAWBOUCROBLNumber = msOutward.Transports(f).MAWBOUCROBLNumber
                objTransport.VesselLocationShortCode = msOutward.Transports(f).VesselLocationShortCode
                objTransport.VesselLocationCode = msOutward.Transports(f).VesselLocationCode
                objTransport.VesselLocationName = msOutward.Transports(f).VesselLocationName
                objTransport.ArrivalDate = msOutward.Transports(f).ArrivalDate
                objTransport.LoadingPort = msOutward.Transports(f).LoadingPort
                objTransport.VesselType = msOutward.Transports(f).VesselType
                objTransport.NetRegisterTonnage = msOutward.Transports(f).NetRegisterTonnage
                objTransport.VesselNationality = msOutward.Transports(f).VesselNationality
                objTransport.TowingVesselID = msOutward.Transports(f).TowingVesselID
                objTransport.TowingVesselName = msOutward.Transports(f).TowingVesselName
                objTransport.LoadingNextPort = msOutward.Transports(f).LoadingNextPort
                objTransport.LoadingFinalPort = msOutward.Transports(f).LoadingFinalPort
                objTransport.DepartureDate = msOutward.Transports(f).DepartureDate
                objTransport.DischargePort = msOutward.Transports(f).DischargePort
                objTransport.FinalDestinationCountry = msOutward.Transports(f).FinalDestinationCountry
                objTransport.CompleteIndicator = msOutward.Transports(f).CompleteIndicator
                objTransport.TaskID = msOutward.Transports(f).TaskID
                objTransport.TimeStamp = msOutward.Transports(f).TimeStamp
                mobjTransports.Add(objTransport)
                objTransport = Nothing
            Next f
        End If
        objTransport = Nothing
        '-->

        '>> Parties
        Dim objParty As Party
        ' Parties are cleared and refilled as sent. No entry is checked for keys or duplicate
        ' Type.
        mobjParties.Clear()
        If Not msOutward.Parties Is Nothing Then
            For f = 0 To msOutward.Parties.Length - 1
                objParty = New Party
                objParty.JobNumber = msOutward.Parties(f).JobNumber
                objParty.CRNumber = msOutward.Parties(f).CRNumber
                objParty.UserID = msOutward.Parties(f).UserID
                objParty.Type = msOutward.Parties(f).Type
                objParty.ShortCode = msOutward.Parties(f).ShortCode
                objParty.ICNumber = msOutward.Parties(f).ICNumber
                objParty.Name1 = msOutward.Parties(f).Name1
                objParty.Name2 = msOutward.Parties(f).Name2
                objParty.Name3 = msOutward.Parties(f).Name3
                objParty.TelephoneNumber = msOutward.Parties(f).TelephoneNumber
                objParty.PartyCRNumber = msOutward.Parties(f).PartyCRNumber
                objParty.PartyName1 = msOutward.Parties(f).PartyName1
                objParty.PartyName2 = msOutward.Parties(f).PartyName2
                objParty.PartyName3 = msOutward.Parties(f).PartyName3
                objParty.PartyAddress1 = msOutward.Parties(f).PartyAddress1
                objParty.PartyAddress2 = msOutward.Parties(f).PartyAddress2
                objParty.PartyAddress3 = msOutward.Parties(f).PartyAddress3
                objParty.CityName = msOutward.Parties(f).CityName
                objParty.CountrySubentityCode = msOutward.Parties(f).CountrySubentityCode
                objParty.CountrySubentity = msOutward.Parties(f).CountrySubentity
                objParty.PostalZone = msOutward.Parties(f).PostalZone
                objParty.CountryCode = msOutward.Parties(f).CountryCode
                objParty.CompleteIndicator = msOutward.Parties(f).CompleteIndicator
                objParty.TaskID = msOutward.Parties(f).TaskID
                objParty.TimeStamp = msOutward.Parties(f).TimeStamp
                mobjParties.Add(objParty)
                objParty = Nothing
            Next f
        End If
        objParty = Nothing
        '-->   

        '>> Licences
        Dim objLicence As Licence
        ' Licences are cleared and refilled in message order, with no key check per entry.
        mobjLicences.Clear()
        If Not msOutward.Licences Is Nothing Then
            For f = 0 To msOutward.Licences.Length - 1
                objLicence = New Licence
                objLicence.JobNumber = msOutward.Licences(f).JobNumber
                objLicence.CRNumber = msOutward.Licences(f).CRNumber
                objLicence.UserID = msOutward.Licences(f).UserID
                objLicence.SequenceNumber = msOutward.Licences(f).SequenceNumber
                objLicence.IDNumber = msOutward.Licences(f).IDNumber
                objLicence.CompleteIndicator = msOutward.Licences(f).CompleteIndicator
                objLicence.TaskID = msOutward.Licences(f).TaskID
                objLicence.TimeStamp = msOutward.Licences(f).TimeStamp
                mobjLicences.Add(objLicence)
                objLicence = Nothing
            Next f
        End If
        objLicence = Nothing
        '-->

        '>> SupportingDocRefs
        Dim objSupportingDocRef As SupportingDocRef
        ' Supporting document references are cleared and refilled in message order, with no key
        ' check per entry.
        mobjSupportingDocRefs.Clear()
        If Not msOutward.SupportingDocumentReferences Is Nothing Then
            For f = 0 To msOutward.SupportingDocumentReferences.Length - 1
                objSupportingDocRef = New SupportingDocRef
                objSupportingDocRef.JobNumber = msOutward.SupportingDocumentReferences(f).JobNumber
                objSupportingDocRef.CRNumber = msOutward.SupportingDocumentReferences(f).CRNumber
                objSupportingDocRef.UserID = msOutward.SupportingDocumentReferences(f).UserID
                objSupportingDocRef.SequenceNumber = msOutward.SupportingDocumentReferences(f).SequenceNumber
                objSupportingDocRef.DocumentID = msOutward.SupportingDocumentReferences(f).DocumentID
                objSupportingDocRef.FileName = msOutward.SupportingDocumentReferences(f).FileName
                objSupportingDocRef.CompleteIndicator = msOutward.SupportingDocumentReferences(f).CompleteIndicator
                objSupportingDocRef.TaskID = msOutward.SupportingDocumentReferences(f).TaskID
                objSupportingDocRef.TimeStamp = msOutward.SupportingDocumentReferences(f).TimeStamp
                mobjSupportingDocRefs.Add(objSupportingDocRef)
                objSupportingDocRef = Nothing
            Next f
        End If
        objSupportingDocRef = Nothing
        '-->

        '>> Items
        Dim objItemDescription As ItemDescription
        Dim objItemMarksAndNumber As ItemMarksAndNumbers
        Dim objItemCASCProduct As ItemCASCProduct
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional
        Dim objItemCertificate As ItemCertificate
        Dim objItemCertificateDescription As ItemCertificateDescription
        Dim objItem As Item

        ' Items are cleared, and each item then rebuilds its nested lists from the message alone.
        ' Unlike CASC products and certificate descriptions, items are never skipped for missing
        ' keys.
        mobjItems.Clear()
        If Not msOutward.Items Is Nothing Then
            For f = 0 To msOutward.Items.Length - 1
                objItem = New Item
                objItem.JobNumber = msOutward.Items(f).JobNumber
                objItem.CRNumber = msOutward.Items(f).CRNumber
                objItem.UserID = msOutward.Items(f).UserID
                objItem.SequenceNumber = msOutward.Items(f).SequenceNumber
                objItem.HSCode = msOutward.Items(f).HSCode
                objItem.ShortCode = msOutward.Items(f).ShortCode
                objItem.HSType = msOutward.Items(f).HSType
                objItem.DutyRateType = msOutward.Items(f).DutyRateType
                objItem.ControlledIndicator = msOutward.Items(f).ControlledIndicator
                objItem.DutiableIndicator = msOutward.Items(f).DutiableIndicator
                objItem.ItemQuantity = msOutward.Items(f).ItemQuantity
                objItem.ItemUOM = msOutward.Items(f).ItemUOM
                objItem.TotalDutiableQuantity = msOutward.Items(f).TotalDutiableQuantity
                objItem.TotalDutiableUOM = msOutward.Items(f).TotalDutiableUOM
                objItem.DutiableQuantity = msOutward.Items(f).DutiableQuantity
                objItem.DutiableUOM = msOutward.Items(f).DutiableUOM
                objItem.AlcoholPercentQuantity = msOutward.Items(f).AlcoholPercentQuantity
                objItem.AlcoholPercentUOM = msOutward.Items(f).AlcoholPercentUOM
                objItem.CountryOrigin = msOutward.Items(f).CountryOrigin
                objItem.CIFFOBAmount = msOutward.Items(f).CIFFOBAmount
                objItem.LastSellingPriceAmount = msOutward.Items(f).LastSellingPriceAmount
                objItem.UnitPriceAmount = msOutward.Items(f).UnitPriceAmount
                objItem.UnitPriceCurrencyCode = msOutward.Items(f).UnitPriceCurrencyCode
                objItem.UnitPriceExchangeRate = msOutward.Items(f).UnitPriceExchangeRate
                objItem.OptionalItemChargeAmount = msOutward.Items(f).OptionalItemChargeAmount
                objItem.OptionalItemChargeCurrencyCode = msOutward.Items(f).OptionalItemChargeCurrencyCode
                objItem.OptionalItemChargeExchangeRate = msOutward.Items(f).OptionalItemChargeExchangeRate
                objItem.BrandName = msOutward.Items(f).BrandName
                objItem.ModelDescription = msOutward.Items(f).ModelDescription
                objItem.DangerousGoodsIndicator = msOutward.Items(f).DangerousGoodsIndicator
                objItem.OuterPackQuantity = msOutward.Items(f).OuterPackQuantity
                objItem.OuterPackUOM = msOutward.Items(f).OuterPackUOM
                objItem.InPackQuantity = msOutward.Items(f).InPackQuantity
                objItem.InPackUOM = msOutward.Items(f).InPackUOM
                objItem.InnerPackQuantity = msOutward.Items(f).InnerPackQuantity
                objItem.InnerPackUOM = msOutward.Items(f).InnerPackUOM
                objItem.InmostPackQuantity = msOutward.Items(f).InmostPackQuantity
                objItem.InmostPackUOM = msOutward.Items(f).InmostPackUOM
                objItem.CurrentLotNumber = msOutward.Items(f).CurrentLotNumber
                objItem.PreviousLotNumber = msOutward.Items(f).PreviousLotNumber
                objItem.Marking = msOutward.Items(f).Marking
                objItem.InMAWBOUCROBLNumber = msOutward.Items(f).InMAWBOUCROBLNumber
                objItem.OutMAWBOUCROBLNumber = msOutward.Items(f).OutMAWBOUCROBLNumber
                objItem.InHAWBHUCRHBLNumber = msOutward.Items(f).InHAWBHUCRHBLNumber
                objItem.OutHAWBHUCRHBLNumber = msOutward.Items(f).OutHAWBHUCRHBLNumber
                objItem.ItemInvoiceNumber = msOutward.Items(f).ItemInvoiceNumber
                objItem.EngineCapacityValue = msOutward.Items(f).EngineCapacityValue
                objItem.EngineCapacityCode = msOutward.Items(f).EngineCapacityCode
                objItem.VehicleType = msOutward.Items(f).VehicleType
                objItem.VehicleRegistrationNumber = msOutward.Items(f).VehicleRegistrationNumber
                objItem.OriginalRegistrationDate = msOutward.Items(f).OriginalRegistrationDate
                objItem.PreferentialCode = msOutward.Items(f).PreferentialCode
                objItem.GoodsServicesTaxPercent = msOutward.Items(f).GoodsServicesTaxPercent
                objItem.GoodsServicesTaxAmount = msOutward.Items(f).GoodsServicesTaxAmount
                objItem.ExciseDutyRateValue = msOutward.Items(f).ExciseDutyRateValue
                objItem.ExciseDutyRateUOM = msOutward.Items(f).ExciseDutyRateUOM
                objItem.ExciseDutyRateAmount = msOutward.Items(f).ExciseDutyRateAmount
                objItem.CustomsDutyRateValue = msOutward.Items(f).CustomsDutyRateValue
                objItem.CustomsDutyRateUOM = msOutward.Items(f).CustomsDutyRateUOM
                objItem.CustomsDutyRateAmount = msOutward.Items(f).CustomsDutyRateAmount
                objItem.OtherTaxRateValue = msOutward.Items(f).OtherTaxRateValue
                objItem.OtherTaxRateUOM = msOutward.Items(f).OtherTaxRateUOM
                objItem.OtherTaxAmount = msOutward.Items(f).OtherTaxAmount
                objItem.GoodsServicesTaxRefundAmount = msOutward.Items(f).GoodsServicesTaxRefundAmount
                objItem.ExciseDutyRefundAmount = msOutward.Items(f).ExciseDutyRefundAmount
                objItem.CustomsDutyRefundAmount = msOutward.Items(f).CustomsDutyRefundAmount
                objItem.OtherTaxRefundAmount = msOutward.Items(f).OtherTaxRefundAmount

                ' Clear runs on a fresh Item, so this list ends with only the descriptions this
                ' message carries, except those with an empty Description1.
                objItem.ItemDescriptions.Clear()
                If Not msOutward.Items(f).ItemDescriptions Is Nothing Then
                    For i = 0 To msOutward.Items(f).ItemDescriptions.Length - 1
                        ' A description whose Description1 is Nothing or empty is left out. The
                        ' descriptions after it for this item are still loaded.
                        If msOutward.Items(f).ItemDescriptions.Length = 0 Then Exit For
                        If String.IsNullOrEmpty(msOutward.Items(f).ItemDescriptions(i).Description1) Then Continue For

                        objItemDescription = New ItemDescription
                        objItemDescription.JobNumber = msOutward.Items(f).ItemDescriptions(i).JobNumber
                        objItemDescription.CRNumber = msOutward.Items(f).ItemDescriptions(i).CRNumber
                        objItemDescription.UserID = msOutward.Items(f).ItemDescriptions(i).UserID
                        objItemDescription.ItemNumber = msOutward.Items(f).ItemDescriptions(i).ItemNumber
                        objItemDescription.DescriptionType = msOutward.Items(f).ItemDescriptions(i).DescriptionType
                        objItemDescription.SequenceNumber = msOutward.Items(f).ItemDescriptions(i).SequenceNumber
                        objItemDescription.Description1 = msOutward.Items(f).ItemDescriptions(i).Description1
                        objItemDescription.Description2 = msOutward.Items(f).ItemDescriptions(i).Description2
                        objItemDescription.Description3 = msOutward.Items(f).ItemDescriptions(i).Description3
                        objItemDescription.Description4 = msOutward.Items(f).ItemDescriptions(i).Description4
                        objItemDescription.Description5 = msOutward.Items(f).ItemDescriptions(i).Description5
                        objItemDescription.Description6 = msOutward.Items(f).ItemDescriptions(i).Description6
                        objItemDescription.Description7 = msOutward.Items(f).ItemDescriptions(i).Description7
                        objItemDescription.Description8 = msOutward.Items(f).ItemDescriptions(i).Description8
                        objItemDescription.Description9 = msOutward.Items(f).ItemDescriptions(i).Description9
                        objItemDescription.Description10 = msOutward.Items(f).ItemDescriptions(i).Description10
                        objItemDescription.Description11 = msOutward.Items(f).ItemDescriptions(i).Description11
                        objItemDescription.CompleteIndicator = msOutward.Items(f).ItemDescriptions(i).CompleteIndicator
                        objItemDescription.TaskID = msOutward.Items(f).ItemDescriptions(i).TaskID
                        objItemDescription.TimeStamp = msOutward.Items(f).ItemDescriptions(i).TimeStamp
                        ' ItemGDSDescriptions is overwritten on every pass. It ends up holding
                        ' only the last copied description's Description1 to Description5, joined
                        ' with no separator. For example, "STEEL", "PIPE", "", "" and "" give
                        ' "STEELPIPE". Description6 to Description11 never become part of it. If
                        ' no description is copied, it keeps what the new Item started with.
                        objItem.ItemGDSDescriptions = objItemDescription.Description1 & _
                                                      objItemDescription.Description2 & _
                                                      objItemDescription.Description3 & _
                                                      objItemDescription.Description4 & _
                                                      objItemDescription.Description5
                        objItem.ItemDescriptions.Add(objItemDescription)
                        objItemDescription = Nothing
                    Next i
                End If
                '-->

                '>> ItemMarksAndNumbers
                objItem.ItemMarksAndNumbers.Clear()
                ' Marks and numbers have no key check. Every entry in the array is copied as sent.
                If Not msOutward.Items(f).ItemMarksAndNumbers Is Nothing Then
                    For k = 0 To msOutward.Items(f).ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumber = New ItemMarksAndNumbers
                        objItemMarksAndNumber.JobNumber = msOutward.Items(f).ItemMarksAndNumbers(k).JobNumber
                        objItemMarksAndNumber.CRNumber = msOutward.Items(f).ItemMarksAndNumbers(k).CRNumber
                        objItemMarksAndNumber.UserID = msOutward.Items(f).ItemMarksAndNumbers(k).UserID
                        objItemMarksAndNumber.ItemNumber = msOutward.Items(f).ItemMarksAndNumbers(k).ItemNumber
                        objItemMarksAndNumber.SequenceNumber = msOutward.Items(f).ItemMarksAndNumbers(k).SequenceNumber
                        objItemMarksAndNumber.MarksAndNumbers = msOutward.Items(f).ItemMarksAndNumbers(k).MarksAndNumbers
                        objItemMarksAndNumber.CompleteIndicator = msOutward.Items(f).ItemMarksAndNumbers(k).CompleteIndicator
                        objItemMarksAndNumber.TaskID = msOutward.Items(f).ItemMarksAndNumbers(k).TaskID
                        objItemMarksAndNumber.TimeStamp = msOutward.Items(f).ItemMarksAndNumbers(k).TimeStamp
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumber)
                        objItemMarksAndNumber = Nothing
                    Next k
                End If
                '-->

                '>> ItemCASCProduct
                objItem.ItemCASCProducts.Clear()
                If Not msOutward.Items(f).ItemCASCProducts Is Nothing Then
                    For g = 0 To msOutward.Items(f).ItemCASCProducts.Length - 1
                        ' An entry missing any of the three keys is skipped on its own, while the
                        ' rest of the array is still copied. A skipped product also drops all of
                        ' its additionals, since those are copied only inside an accepted product.
                        If Not (msOutward.Items(f).ItemCASCProducts(g).JobNumber Is Nothing) And _
                           Not (msOutward.Items(f).ItemCASCProducts(g).CRNumber Is Nothing) And _
                           Not (msOutward.Items(f).ItemCASCProducts(g).UserID Is Nothing) Then

                            objItemCASCProduct = New ItemCASCProduct
                            objItemCASCProduct.JobNumber = msOutward.Items(f).ItemCASCProducts(g).JobNumber
                            objItemCASCProduct.CRNumber = msOutward.Items(f).ItemCASCProducts(g).CRNumber
                            objItemCASCProduct.UserID = msOutward.Items(f).ItemCASCProducts(g).UserID
                            objItemCASCProduct.ItemNumber = msOutward.Items(f).ItemCASCProducts(g).ItemNumber
                            objItemCASCProduct.SequenceNumber = msOutward.Items(f).ItemCASCProducts(g).SequenceNumber
                            objItemCASCProduct.CASCProductCode = msOutward.Items(f).ItemCASCProducts(g).CASCProductCode
                            objItemCASCProduct.CASCProductQuantity = msOutward.Items(f).ItemCASCProducts(g).CASCProductQuantity
                            objItemCASCProduct.CASCProductUOM = msOutward.Items(f).ItemCASCProducts(g).CASCProductUOM
                            objItemCASCProduct.CompleteIndicator = msOutward.Items(f).ItemCASCProducts(g).CompleteIndicator
                            objItemCASCProduct.TaskID = msOutward.Items(f).ItemCASCProducts(g).TaskID
                            objItemCASCProduct.TimeStamp = msOutward.Items(f).ItemCASCProducts(g).TimeStamp
                            '>> ItemCASCProductAdditional
                            objItemCASCProduct.ItemCASCProductAdditionals.Clear()
                            If Not msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals Is Nothing Then
                                For h = 0 To msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals.Length - 1
                                    ' Additionals are tested on their own keys. One incomplete
                                    ' additional is skipped without dropping the product that
                                    ' holds it.
                                    If Not (msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).JobNumber Is Nothing) And _
                                       Not (msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).CRNumber Is Nothing) And _
                                       Not (msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).UserID Is Nothing) Then

                                        objItemCASCProductAdditional = New ItemCASCProductAdditional
                                        objItemCASCProductAdditional.JobNumber = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).JobNumber
                                        objItemCASCProductAdditional.CRNumber = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).CRNumber
                                        objItemCASCProductAdditional.UserID = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).UserID
                                        objItemCASCProductAdditional.ItemNumber = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).ItemNumber
                                        objItemCASCProductAdditional.SequenceNumber = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).SequenceNumber
                                        objItemCASCProductAdditional.CASCProductCode = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).CASCProductCode
                                        objItemCASCProductAdditional.AdditionalSequenceNumber = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).AdditionalSequenceNumber
                                        objItemCASCProductAdditional.CASCCodeOne = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).CASCCodeOne
                                        objItemCASCProductAdditional.CASCCodeTwo = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).CASCCodeTwo
                                        objItemCASCProductAdditional.CASCCodeThree = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).CASCCodeThree
                                        objItemCASCProductAdditional.EndUseDescription1 = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).EndUseDescription1
                                        objItemCASCProductAdditional.EndUseDescription2 = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).EndUseDescription2
                                        objItemCASCProductAdditional.EndUseDescription3 = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).EndUseDescription3
                                        objItemCASCProductAdditional.CompleteIndicator = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).CompleteIndicator
                                        objItemCASCProductAdditional.TaskID = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).TaskID
                                        objItemCASCProductAdditional.TimeStamp = msOutward.Items(f).ItemCASCProducts(g).ItemCASCProductAdditionals(h).TimeStamp
                                        objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                        objItemCASCProductAdditional = Nothing
                                    End If
                                Next h
                            End If
                            '<< ItemCASCProductAdditional
                            objItem.ItemCASCProducts.Add(objItemCASCProduct)
                            objItemCASCProduct = Nothing
                        End If
                    Next g
                End If
                '-->

                '>> ItemCertificates 
                objItemCertificate = New ItemCertificate
                ' The copy writes into the ItemCertificate already held by objItem, so that object
                ' has to exist once New Item returns. When any of the three keys is Nothing, the
                ' whole certificate is skipped, descriptions included, and it stays as New Item
                ' made it. msOutward.Items(f).ItemCertificate itself must not be Nothing, because
                ' only its fields are tested.
                If Not (msOutward.Items(f).ItemCertificate.JobNumber Is Nothing) And _
                   Not (msOutward.Items(f).ItemCertificate.CRNumber Is Nothing) And _
                   Not (msOutward.Items(f).ItemCertificate.UserID Is Nothing) Then

                    objItem.ItemCertificate.JobNumber = msOutward.Items(f).ItemCertificate.JobNumber
                    objItem.ItemCertificate.CRNumber = msOutward.Items(f).ItemCertificate.CRNumber
                    objItem.ItemCertificate.UserID = msOutward.Items(f).ItemCertificate.UserID
                    objItem.ItemCertificate.ItemNumber = msOutward.Items(f).ItemCertificate.ItemNumber
                    objItem.ItemCertificate.ItemCertificateQuantity = msOutward.Items(f).ItemCertificate.ItemCertificateQuantity
                    objItem.ItemCertificate.ItemCertificateUOM = msOutward.Items(f).ItemCertificate.ItemCertificateUOM
                    objItem.ItemCertificate.ItemValue = msOutward.Items(f).ItemCertificate.ItemValue
                    objItem.ItemCertificate.CIFFOBAmount = msOutward.Items(f).ItemCertificate.CIFFOBAmount
                    objItem.ItemCertificate.ManufacturingCostDate = msOutward.Items(f).ItemCertificate.ManufacturingCostDate
                    objItem.ItemCertificate.TextileCategoryCode = msOutward.Items(f).ItemCertificate.TextileCategoryCode
                    objItem.ItemCertificate.TextileQuotaQuantity = msOutward.Items(f).ItemCertificate.TextileQuotaQuantity
                    objItem.ItemCertificate.TextileQuotaUOM = msOutward.Items(f).ItemCertificate.TextileQuotaUOM
                    objItem.ItemCertificate.ItemInvoiceNumber = msOutward.Items(f).ItemCertificate.ItemInvoiceNumber
                    objItem.ItemCertificate.ItemInvoiceDate = msOutward.Items(f).ItemCertificate.ItemInvoiceDate
                    objItem.ItemCertificate.OriginCriterion1 = msOutward.Items(f).ItemCertificate.OriginCriterion1
                    objItem.ItemCertificate.OriginCriterion2 = msOutward.Items(f).ItemCertificate.OriginCriterion2
                    objItem.ItemCertificate.OriginCriterion3 = msOutward.Items(f).ItemCertificate.OriginCriterion3
                    objItem.ItemCertificate.CertificateHSCode = msOutward.Items(f).ItemCertificate.CertificateHSCode
                    objItem.ItemCertificate.ContentPercent = msOutward.Items(f).ItemCertificate.ContentPercent
                    objItem.ItemCertificate.CompleteIndicator = msOutward.Items(f).ItemCertificate.CompleteIndicator
                    objItem.ItemCertificate.TaskID = msOutward.Items(f).ItemCertificate.TaskID
                    objItem.ItemCertificate.TimeStamp = msOutward.Items(f).ItemCertificate.TimeStamp

                    '>> ItemCertificateDescription
                    objItem.ItemCertificate.ItemDescriptions.Clear()
                    If Not msOutward.Items(f).ItemCertificate.ItemDescriptions Is Nothing Then
                        For j = 0 To msOutward.Items(f).ItemCertificate.ItemDescriptions.Length - 1
                            ' A certificate description missing any key is skipped individually.
                            ' This check only runs when the item certificate itself passed its key
                            ' check above.
                            If Not (msOutward.Items(f).ItemCertificate.ItemDescriptions(j).JobNumber Is Nothing) And _
                               Not (msOutward.Items(f).ItemCertificate.ItemDescriptions(j).CRNumber Is Nothing) And _
                               Not (msOutward.Items(f).ItemCertificate.ItemDescriptions(j).UserID Is Nothing) Then

                                objItemCertificateDescription = New ItemCertificateDescription
                                objItemCertificateDescription.JobNumber = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).JobNumber
                                objItemCertificateDescription.CRNumber = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).CRNumber
                                objItemCertificateDescription.UserID = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).UserID
                                objItemCertificateDescription.ItemNumber = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).ItemNumber
                                objItemCertificateDescription.DescriptionType = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).DescriptionType
                                objItemCertificateDescription.SequenceNumber = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).SequenceNumber
                                objItemCertificateDescription.Description1 = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).Description1
                                objItemCertificateDescription.Description2 = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).Description2
                                objItemCertificateDescription.Description3 = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).Description3
                                objItemCertificateDescription.Description4 = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).Description4
                                objItemCertificateDescription.Description5 = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).Description5
                                objItemCertificateDescription.CompleteIndicator = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).CompleteIndicator
                                objItemCertificateDescription.TaskID = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).TaskID
                                objItemCertificateDescription.TimeStamp = msOutward.Items(f).ItemCertificate.ItemDescriptions(j).TimeStamp
                                objItem.ItemCertificate.ItemDescriptions.Add(objItemCertificateDescription)
                                objItemCertificateDescription = Nothing
                            End If
                        Next j
                    End If
                End If
                ' These item fields are set after all nested lists. They are copied whether or not
                ' the item certificate passed its key check.
                objItem.CompleteIndicator = msOutward.Items(f).CompleteIndicator
                objItem.TaskID = msOutward.Items(f).TaskID
                objItem.TimeStamp = msOutward.Items(f).TimeStamp
                objItem.ItemCertficateCDSIndicator = msOutward.Items(f).ItemCertficateCDSIndicator
                mobjItems.Add(objItem)
                objItem = Nothing
            Next f
        End If
        objItem = Nothing
        '-->

        '>> Summary
        mobjSummary = New Summary

        ' The totals are copied only when all three keys are present. Otherwise mobjSummary stays
        ' a blank new Summary. msOutward.Summary itself must exist.
        If Not (msOutward.Summary.JobNumber Is Nothing) And _
           Not (msOutward.Summary.CRNumber Is Nothing) And _
           Not (msOutward.Summary.UserID Is Nothing) Then

            mobjSummary.JobNumber = msOutward.Summary.JobNumber
            mobjSummary.CRNumber = msOutward.Summary.CRNumber
            mobjSummary.UserID = msOutward.Summary.UserID
            ' NumberOfItems and every total are taken exactly as sent. Nothing here recomputes
            ' them from mobjItems or the item amounts, so the two can disagree without any error.
            mobjSummary.NumberOfItems = msOutward.Summary.NumberOfItems
            mobjSummary.TotalCIFFOBAmount = msOutward.Summary.TotalCIFFOBAmount
            mobjSummary.TotalOuterPackValue = msOutward.Summary.TotalOuterPackValue
            mobjSummary.TotalOuterPackUOM = msOutward.Summary.TotalOuterPackUOM
            mobjSummary.TotalGrossWeightValue = msOutward.Summary.TotalGrossWeightValue
            mobjSummary.TotalGrossWeightUOM = msOutward.Summary.TotalGrossWeightUOM
            mobjSummary.TotalGoodsServicesTaxAmount = msOutward.Summary.TotalGoodsServicesTaxAmount
            mobjSummary.TotalExciseDutyAmount = msOutward.Summary.TotalExciseDutyAmount
            mobjSummary.TotalCustomsDutyAmount = msOutward.Summary.TotalCustomsDutyAmount
            mobjSummary.TotalAmountPayable = msOutward.Summary.TotalAmountPayable
            mobjSummary.TotalGoodsServicesTaxRefundAmount = msOutward.Summary.TotalGoodsServicesTaxRefundAmount
            mobjSummary.TotalExciseDutyRefundAmount = msOutward.Summary.TotalExciseDutyRefundAmount
            mobjSummary.TotalCustomsDutyRefundAmount = msOutward.Summary.TotalCustomsDutyRefundAmount
            mobjSummary.TotalOtherTaxAmount = msOutward.Summary.TotalOtherTaxAmount
            mobjSummary.TotalOtherTaxRefundAmount = msOutward.Summary.TotalOtherTaxRefundAmount
            mobjSummary.CompleteIndicator = msOutward.Summary.CompleteIndicator
            mobjSummary.TaskID = msOutward.Summary.TaskID
            mobjSummary.TimeStamp = msOutward.Summary.TimeStamp
        End If
        '-->
    End Sub

#End Region

End Class
