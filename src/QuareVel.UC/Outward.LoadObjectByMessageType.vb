Imports System.Messaging
Imports System.Data.Odbc
Imports CLO = CalnoRix.Utilities
Imports Macros = Business.Rules.Base.Macros.GarvatecCode

Imports QuareVel.Shared
Imports QuareVel.DC
Imports QuareVel.DC.Constants
Imports TradEConnectUC
Partial Public Class Outward
    Inherits TradEConnectUC.BusinessBase
#Region " Methods "
    ''' <summary>
    ''' Copies the declaration held in msOutward into this object's working state. Single objects
    ''' (message, header, certificate, cargo, summary) are replaced by new instances. The list
    ''' fields are cleared and refilled in place, so any code holding a reference to one of those
    ''' lists sees the new contents. msOutward's TradeNetMessage, Header, Certificate, Cargo and
    ''' Summary, and each item's ItemCertificate, are read without a Nothing check, so each must be
    ''' present even when its fields are empty.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim lngCtr As Integer
        Dim lngCtr0 As Integer
        Dim lngCtr2 As Integer
        Dim lngCtr3 As Integer
        Dim lngCtr4 As Integer
        Dim lngCtr5 As Integer
        Dim lngCtr6 As Integer
        Dim objItems As Item = Nothing
        Dim objItemDesc As ItemDescription
        Dim objHeaderRemarks As HeaderRemarks
        Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
        Dim objCertificateDetails As CertificateDetails
        Dim objCertificateDetailsOthers As CertificateDetailsOthers
        Dim objCargoTransportEquipment As CargoTransportEquipment
        Dim objTransport As Transport
        Dim objParty As Party
        Dim objLicence As Licence
        Dim objSupportingDocRef As SupportingDocRef
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers
        Dim objItemCASCProduct As ItemCASCProduct
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional
        Dim objItemCertificate As ItemCertificate
        Dim objItemCertificateDesc As ItemCertificateDescription

        ' The message block is always copied, with no key check, unlike the header, certificate,
        ' cargo and summary below, which copy only when JobNumber, CRNumber and UserID are all
        ' present.
        mobjTradeNetMessage = New TradeNetMessage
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
        mobjTradeNetMessage.PermitPrintIndicator = msOutward.TradeNetMessage.PermitPrintIndicator

        mobjHeader = New Header
        ' Fields are copied only when all three keys are present; otherwise mobjHeader stays a
        ' fresh, empty Header. VB's And evaluates all three operands, which is harmless here
        ' because they are plain reads on the same object.
        If Not msOutward.Header.JobNumber Is Nothing And _
           Not msOutward.Header.CRNumber Is Nothing And _
           Not msOutward.Header.UserID Is Nothing Then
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

        If mobjHeaderRemarks Is Nothing Then
        End If
        ' mobjHeaderRemarks must already exist, since Clear is called on it directly. Clearing
        ' first makes a repeated load replace the remarks instead of appending to them.
        mobjHeaderRemarks.Clear()
        If Not msOutward.HeaderRemarks Is Nothing Then
            For lngCtr = 0 To msOutward.HeaderRemarks.Length - 1
                objHeaderRemarks = New HeaderRemarks
                objHeaderRemarks.JobNumber = msOutward.HeaderRemarks(lngCtr).JobNumber
                objHeaderRemarks.CRNumber = msOutward.HeaderRemarks(lngCtr).CRNumber
                objHeaderRemarks.UserID = msOutward.HeaderRemarks(lngCtr).UserID
                objHeaderRemarks.SequenceNumber = msOutward.HeaderRemarks(lngCtr).SequenceNumber
                objHeaderRemarks.Remarks = msOutward.HeaderRemarks(lngCtr).Remarks
                objHeaderRemarks.CompleteIndicator = msOutward.HeaderRemarks(lngCtr).CompleteIndicator
                objHeaderRemarks.TaskID = msOutward.HeaderRemarks(lngCtr).TaskID
                objHeaderRemarks.TimeStamp = msOutward.HeaderRemarks(lngCtr).TimeStamp
                mobjHeaderRemarks.Add(objHeaderRemarks)
                objHeaderRemarks = Nothing
            Next
        End If
        ' Resetting the loop variable leaves no reference to the last remark in the shared local
        ' once the section is done.
        objHeaderRemarks = Nothing

        mobjHeaderCustomsProcedureCodes.Clear()
        If Not msOutward.HeaderCustomsProcedureCode Is Nothing Then
            If msOutward.HeaderCustomsProcedureCode.Length > 0 Then
                For lngCtr = 0 To msOutward.HeaderCustomsProcedureCode.Length - 1
                    objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCode
                    objHeaderCustomsProcedureCode.JobNumber = msOutward.HeaderCustomsProcedureCode(lngCtr).JobNumber
                    objHeaderCustomsProcedureCode.CRNumber = msOutward.HeaderCustomsProcedureCode(lngCtr).CRNumber
                    objHeaderCustomsProcedureCode.UserID = msOutward.HeaderCustomsProcedureCode(lngCtr).UserID
                    objHeaderCustomsProcedureCode.SequenceNumber = msOutward.HeaderCustomsProcedureCode(lngCtr).SequenceNumber
                    objHeaderCustomsProcedureCode.AdditionalProcedureCode = msOutward.HeaderCustomsProcedureCode(lngCtr).AdditionalProcedureCode
                    objHeaderCustomsProcedureCode.CustomsProcedureCode = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcedureCode
                    objHeaderCustomsProcedureCode.Description = msOutward.HeaderCustomsProcedureCode(lngCtr).Description
                    ' The collection on a newly created HeaderCustomsProcedureCode is expected to
                    ' exist, since Clear is called on it directly. Clearing keeps the nested list
                    ' limited to the codes of this procedure entry.
                    objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Clear()
                    If Not msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes Is Nothing Then
                        ' Each procedure code carries its own processing codes, which are nested
                        ' under it rather than held in a flat list on the header.
                        For lngCtr6 = 0 To msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes.Length - 1
                            If msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes.Length = 0 Then Exit For
                            objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode
                            objHeaderCustomsProcessingCode.JobNumber = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).JobNumber
                            objHeaderCustomsProcessingCode.CRNumber = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).CRNumber
                            objHeaderCustomsProcessingCode.UserID = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).UserID
                            objHeaderCustomsProcessingCode.SequenceNumber = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).SequenceNumber
                            objHeaderCustomsProcessingCode.CustomsProcedureCode = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).CustomsProcedureCode
                            objHeaderCustomsProcessingCode.AdditionalSequenceNumber = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).AdditionalSequenceNumber
                            objHeaderCustomsProcessingCode.ProcessingCodeOne = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).ProcessingCodeOne
                            objHeaderCustomsProcessingCode.ProcessingCodeTwo = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).ProcessingCodeTwo
                            objHeaderCustomsProcessingCode.ProcessingCodeThree = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).ProcessingCodeThree
                            objHeaderCustomsProcessingCode.CompleteIndicator = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).CompleteIndicator
                            objHeaderCustomsProcessingCode.TaskID = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).TaskID
                            objHeaderCustomsProcessingCode.TimeStamp = msOutward.HeaderCustomsProcedureCode(lngCtr).CustomsProcessingCodes(lngCtr6).TimeStamp
                            objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCode)
                            objHeaderCustomsProcessingCode = Nothing
                        Next
                    End If
                    ' The procedure code's own status fields are copied after its nested
                    ' processing codes. These are plain assignments, so the order carries no
                    ' meaning here.
                    objHeaderCustomsProcedureCode.CompleteIndicator = msOutward.HeaderCustomsProcedureCode(lngCtr).CompleteIndicator
                    objHeaderCustomsProcedureCode.TaskID = msOutward.HeaderCustomsProcedureCode(lngCtr).TaskID
                    objHeaderCustomsProcedureCode.TimeStamp = msOutward.HeaderCustomsProcedureCode(lngCtr).TimeStamp

                    mobjHeaderCustomsProcedureCodes.Add(objHeaderCustomsProcedureCode)
                    objHeaderCustomsProcedureCode = Nothing
                Next
            End If
        End If
        objHeaderCustomsProcedureCode = Nothing

        ' A new Certificate is built on every load, so details from an earlier load cannot remain
        ' in its collections.
        mobjCertificate = New Certificate
        ' If any key is missing, the certificate's own fields stay as constructed, but its detail
        ' lists below are still filled.
        If Not msOutward.Certificate.JobNumber Is Nothing And _
           Not msOutward.Certificate.CRNumber Is Nothing And _
           Not msOutward.Certificate.UserID Is Nothing Then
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
        ' The details are copied whether or not the certificate keys above were present, so a
        ' certificate with empty header fields can still carry details. No Clear is needed because
        ' mobjCertificate was just created.
        If Not msOutward.Certificate.CertificateDetails Is Nothing Then
            If msOutward.Certificate.CertificateDetails.Length > 0 Then
                For lngCtr = 0 To msOutward.Certificate.CertificateDetails.Length - 1
                    objCertificateDetails = New CertificateDetails
                    objCertificateDetails.JobNumber = msOutward.Certificate.CertificateDetails(lngCtr).JobNumber
                    objCertificateDetails.CRNumber = msOutward.Certificate.CertificateDetails(lngCtr).CRNumber
                    objCertificateDetails.UserID = msOutward.Certificate.CertificateDetails(lngCtr).UserID
                    objCertificateDetails.CertificateType = msOutward.Certificate.CertificateDetails(lngCtr).CertificateType
                    objCertificateDetails.CompleteIndicator = msOutward.Certificate.CertificateDetails(lngCtr).CompleteIndicator
                    objCertificateDetails.CopiesNumeric = msOutward.Certificate.CertificateDetails(lngCtr).CopiesNumeric
                    objCertificateDetails.SequenceNumber = msOutward.Certificate.CertificateDetails(lngCtr).SequenceNumber
                    objCertificateDetails.TaskID = msOutward.Certificate.CertificateDetails(lngCtr).TaskID
                    objCertificateDetails.TimeStamp = msOutward.Certificate.CertificateDetails(lngCtr).TimeStamp

                    mobjCertificate.CertificateDetails.Add(objCertificateDetails)
                    objCertificateDetails = Nothing
                Next
            End If
        End If

        If msOutward.Certificate.CertificateDetailsOthers Is Nothing Then
        End If
        If Not msOutward.Certificate.CertificateDetailsOthers Is Nothing Then
            For lngCtr = 0 To msOutward.Certificate.CertificateDetailsOthers.Length - 1
                Dim JobNum = msOutward.Certificate.CertificateDetailsOthers(lngCtr).JobNumber

                ' Entries missing any of JobNumber, CRNumber or UserID are skipped without notice,
                ' unlike CertificateDetails above, which copies every entry.
                If Not msOutward.Certificate.CertificateDetailsOthers(lngCtr).JobNumber Is Nothing And _
                   Not msOutward.Certificate.CertificateDetailsOthers(lngCtr).CRNumber Is Nothing And _
                   Not msOutward.Certificate.CertificateDetailsOthers(lngCtr).UserID Is Nothing Then

                    objCertificateDetailsOthers = New CertificateDetailsOthers
                    objCertificateDetailsOthers.JobNumber = msOutward.Certificate.CertificateDetailsOthers(lngCtr).JobNumber
                    objCertificateDetailsOthers.CRNumber = msOutward.Certificate.CertificateDetailsOthers(lngCtr).CRNumber
                    objCertificateDetailsOthers.UserID = msOutward.Certificate.CertificateDetailsOthers(lngCtr).UserID
                    objCertificateDetailsOthers.DetailsType = msOutward.Certificate.CertificateDetailsOthers(lngCtr).DetailsType
                    objCertificateDetailsOthers.SequenceNumber = msOutward.Certificate.CertificateDetailsOthers(lngCtr).SequenceNumber
                    objCertificateDetailsOthers.DetailsItem = msOutward.Certificate.CertificateDetailsOthers(lngCtr).DetailsItem
                    objCertificateDetailsOthers.CompleteIndicator = msOutward.Certificate.CertificateDetailsOthers(lngCtr).CompleteIndicator
                    objCertificateDetailsOthers.TaskID = msOutward.Certificate.CertificateDetailsOthers(lngCtr).TaskID
                    objCertificateDetailsOthers.TimeStamp = msOutward.Certificate.CertificateDetailsOthers(lngCtr).TimeStamp

                    mobjCertificate.CertificateDetailsOthers.Add(objCertificateDetailsOthers)
                    objCertificateDetailsOthers = Nothing
                End If
            Next
        End If
        mobjCargo = New Cargo
        ' Same rule as the header. Without all three keys, mobjCargo stays an empty new Cargo.
        If Not msOutward.Cargo.JobNumber Is Nothing And _
           Not msOutward.Cargo.CRNumber Is Nothing And _
           Not msOutward.Cargo.UserID Is Nothing Then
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
        ' Transport equipment, transports, parties, licences and supporting documents all take
        ' every received entry, with no key filter.
        mobjCargoTransportEquipments.Clear()
        If Not msOutward.CargoTransportEquipments Is Nothing Then
            For lngCtr = 0 To msOutward.CargoTransportEquipments.Length - 1

                objCargoTransportEquipment = New CargoTransportEquipment
                objCargoTransportEquipment.JobNumber = msOutward.CargoTransportEquipments(lngCtr).JobNumber
                objCargoTransportEquipment.CRNumber = msOutward.CargoTransportEquipments(lngCtr).CRNumber
                objCargoTransportEquipment.UserID = msOutward.CargoTransportEquipments(lngCtr).UserID
                objCargoTransportEquipment.SequenceNumber = msOutward.CargoTransportEquipments(lngCtr).SequenceNumber
                objCargoTransportEquipment.EquipmentID = msOutward.CargoTransportEquipments(lngCtr).EquipmentID
                objCargoTransportEquipment.TypeCode = msOutward.CargoTransportEquipments(lngCtr).TypeCode
                objCargoTransportEquipment.SizeCode = msOutward.CargoTransportEquipments(lngCtr).SizeCode
                objCargoTransportEquipment.SizeTypeCode = msOutward.CargoTransportEquipments(lngCtr).SizeTypeCode
                objCargoTransportEquipment.EquipmentWeightMeasureNumeric = msOutward.CargoTransportEquipments(lngCtr).EquipmentWeightMeasureNumeric
                objCargoTransportEquipment.TransportEquipmentSealID = msOutward.CargoTransportEquipments(lngCtr).TransportEquipmentSealID
                objCargoTransportEquipment.CompleteIndicator = msOutward.CargoTransportEquipments(lngCtr).CompleteIndicator
                objCargoTransportEquipment.TaskID = msOutward.CargoTransportEquipments(lngCtr).TaskID
                objCargoTransportEquipment.TimeStamp = msOutward.CargoTransportEquipments(lngCtr).TimeStamp

                mobjCargoTransportEquipments.Add(objCargoTransportEquipment)
                objCargoTransportEquipment = Nothing
            Next
        End If
        objCargoTransportEquipment = Nothing
        mobjTransports.Clear()
        If Not msOutward.Transports Is Nothing Then
            For lngCtr = 0 To msOutward.Transports.Length - 1
                objTransport = New Transport

                objTransport.JobNumber = msOutward.Transports(lngCtr).JobNumber
                objTransport.CRNumber = msOutward.Transports(lngCtr).CRNumber
                objTransport.UserID = msOutward.Transports(lngCtr).UserID
                objTransport.SequenceNumber = msOutward.Transports(lngCtr).SequenceNumber
                objTransport.Direction = msOutward.Transports(lngCtr).Direction
                objTransport.TransportModeCode = msOutward.Transports(lngCtr).TransportModeCode
                objTransport.TransportID = msOutward.Transports(lngCtr).TransportID
                objTransport.VesselName = msOutward.Transports(lngCtr).VesselName
                objTransport.MAWBOUCROBLNumber = msOutward.Transports(lngCtr).MAWBOUCROBLNumber
                objTransport.VesselLocationShortCode = msOutward.Transports(lngCtr).VesselLocationShortCode
                objTransport.VesselLocationCode = msOutward.Transports(lngCtr).VesselLocationCode
                objTransport.VesselLocationName = msOutward.Transports(lngCtr).VesselLocationName
                objTransport.ArrivalDate = msOutward.Transports(lngCtr).ArrivalDate
                objTransport.LoadingPort = msOutward.Transports(lngCtr).LoadingPort
                objTransport.VesselType = msOutward.Transports(lngCtr).VesselType
                objTransport.NetRegisterTonnage = msOutward.Transports(lngCtr).NetRegisterTonnage
                objTransport.VesselNationality = msOutward.Transports(lngCtr).VesselNationality
                objTransport.TowingVesselID = msOutward.Transports(lngCtr).TowingVesselID
                objTransport.TowingVesselName = msOutward.Transports(lngCtr).TowingVesselName
                objTransport.LoadingNextPort = msOutward.Transports(lngCtr).LoadingNextPort
                objTransport.LoadingFinalPort = msOutward.Transports(lngCtr).LoadingFinalPort
                objTransport.DepartureDate = msOutward.Transports(lngCtr).DepartureDate
                objTransport.DischargePort = msOutward.Transports(lngCtr).DischargePort
                objTransport.FinalDestinationCountry = msOutward.Transports(lngCtr).FinalDestinationCountry
                objTransport.CompleteIndicator = msOutward.Transports(lngCtr).CompleteIndicator
                objTransport.TaskID = msOutward.Transports(lngCtr).TaskID
                objTransport.TimeStamp = msOutward.Transports(lngCtr).TimeStamp

                mobjTransports.Add(objTransport)
                objTransport = Nothing
            Next
        End If
        objTransport = Nothing
        mobjParties.Clear()
        If Not msOutward.Parties Is Nothing Then
            For lngCtr = 0 To msOutward.Parties.Length - 1
                objParty = New Party
                objParty.JobNumber = msOutward.Parties(lngCtr).JobNumber
                objParty.CRNumber = msOutward.Parties(lngCtr).CRNumber
                objParty.UserID = msOutward.Parties(lngCtr).UserID
                objParty.Type = msOutward.Parties(lngCtr).Type
                objParty.ShortCode = msOutward.Parties(lngCtr).ShortCode
                objParty.ICNumber = msOutward.Parties(lngCtr).ICNumber
                objParty.Name1 = msOutward.Parties(lngCtr).Name1
                objParty.Name2 = msOutward.Parties(lngCtr).Name2
                objParty.Name3 = msOutward.Parties(lngCtr).Name3
                objParty.TelephoneNumber = msOutward.Parties(lngCtr).TelephoneNumber
                objParty.PartyCRNumber = msOutward.Parties(lngCtr).PartyCRNumber
                objParty.PartyName1 = msOutward.Parties(lngCtr).PartyName1
                objParty.PartyName2 = msOutward.Parties(lngCtr).PartyName2
                objParty.PartyName3 = msOutward.Parties(lngCtr).PartyName3
                objParty.PartyAddress1 = msOutward.Parties(lngCtr).PartyAddress1
                objParty.PartyAddress2 = msOutward.Parties(lngCtr).PartyAddress2
                objParty.PartyAddress3 = msOutward.Parties(lngCtr).PartyAddress3
                objParty.CityName = msOutward.Parties(lngCtr).CityName
                objParty.CountrySubentityCode = msOutward.Parties(lngCtr).CountrySubentityCode
                objParty.CountrySubentity = msOutward.Parties(lngCtr).CountrySubentity
                objParty.PostalZone = msOutward.Parties(lngCtr).PostalZone
                objParty.CountryCode = msOutward.Parties(lngCtr).CountryCode
                objParty.CompleteIndicator = msOutward.Parties(lngCtr).CompleteIndicator
                objParty.TaskID = msOutward.Parties(lngCtr).TaskID
                objParty.TimeStamp = msOutward.Parties(lngCtr).TimeStamp

                mobjParties.Add(objParty)
                objParty = Nothing
            Next
        End If
        objParty = Nothing
        mobjLicences.Clear()
        If Not msOutward.Licences Is Nothing Then
            For lngCtr = 0 To msOutward.Licences.Length - 1
                objLicence = New Licence
                objLicence.JobNumber = msOutward.Licences(lngCtr).JobNumber
                objLicence.CRNumber = msOutward.Licences(lngCtr).CRNumber
                objLicence.UserID = msOutward.Licences(lngCtr).UserID
                objLicence.SequenceNumber = msOutward.Licences(lngCtr).SequenceNumber
                objLicence.IDNumber = msOutward.Licences(lngCtr).IDNumber
                objLicence.CompleteIndicator = msOutward.Licences(lngCtr).CompleteIndicator
                objLicence.TaskID = msOutward.Licences(lngCtr).TaskID
                objLicence.TimeStamp = msOutward.Licences(lngCtr).TimeStamp

                mobjLicences.Add(objLicence)
                objLicence = Nothing
            Next
        End If
        objLicence = Nothing
        mobjSupportingDocRefs.Clear()
        If Not msOutward.SupportingDocumentReferences Is Nothing Then
            For lngCtr = 0 To msOutward.SupportingDocumentReferences.Length - 1
                objSupportingDocRef = New SupportingDocRef

                objSupportingDocRef.JobNumber = msOutward.SupportingDocumentReferences(lngCtr).JobNumber
                objSupportingDocRef.CRNumber = msOutward.SupportingDocumentReferences(lngCtr).CRNumber
                objSupportingDocRef.UserID = msOutward.SupportingDocumentReferences(lngCtr).UserID
                objSupportingDocRef.SequenceNumber = msOutward.SupportingDocumentReferences(lngCtr).SequenceNumber
                objSupportingDocRef.DocumentID = msOutward.SupportingDocumentReferences(lngCtr).DocumentID
                objSupportingDocRef.FileName = msOutward.SupportingDocumentReferences(lngCtr).FileName
                objSupportingDocRef.CompleteIndicator = msOutward.SupportingDocumentReferences(lngCtr).CompleteIndicator
                objSupportingDocRef.TaskID = msOutward.SupportingDocumentReferences(lngCtr).TaskID
                objSupportingDocRef.TimeStamp = msOutward.SupportingDocumentReferences(lngCtr).TimeStamp

                mobjSupportingDocRefs.Add(objSupportingDocRef)
                objSupportingDocRef = Nothing
            Next
        End If
        objSupportingDocRef = Nothing
        ' mobjItems is cleared and refilled, so the item list always mirrors the received Items
        ' array in order. A Nothing array leaves it empty.
        mobjItems.Clear()
        If Not msOutward.Items Is Nothing Then
            For lngCtr = 0 To msOutward.Items.Length - 1
                ' Each item is rebuilt from scratch, and its child lists (descriptions, marks,
                ' CASC products, certificate descriptions) are attached to that new item only.
                objItems = New Item
                ' metadata
                objItems.JobNumber = msOutward.Items(lngCtr).JobNumber
                objItems.CRNumber = msOutward.Items(lngCtr).CRNumber
                objItems.UserID = msOutward.Items(lngCtr).UserID
                objItems.SequenceNumber = msOutward.Items(lngCtr).SequenceNumber

                objItems.HSCode = msOutward.Items(lngCtr).HSCode
                objItems.ShortCode = msOutward.Items(lngCtr).ShortCode
                objItems.HSType = msOutward.Items(lngCtr).HSType
                objItems.DutyRateType = msOutward.Items(lngCtr).DutyRateType
                objItems.ControlledIndicator = msOutward.Items(lngCtr).ControlledIndicator
                objItems.DutiableIndicator = msOutward.Items(lngCtr).DutiableIndicator
                objItems.ItemQuantity = msOutward.Items(lngCtr).ItemQuantity
                objItems.ItemUOM = msOutward.Items(lngCtr).ItemUOM
                objItems.TotalDutiableQuantity = msOutward.Items(lngCtr).TotalDutiableQuantity
                objItems.TotalDutiableUOM = msOutward.Items(lngCtr).TotalDutiableUOM
                objItems.DutiableQuantity = msOutward.Items(lngCtr).DutiableQuantity
                objItems.DutiableUOM = msOutward.Items(lngCtr).DutiableUOM
                objItems.AlcoholPercentQuantity = msOutward.Items(lngCtr).AlcoholPercentQuantity
                objItems.AlcoholPercentUOM = msOutward.Items(lngCtr).AlcoholPercentUOM
                objItems.CountryOrigin = msOutward.Items(lngCtr).CountryOrigin
                objItems.CIFFOBAmount = msOutward.Items(lngCtr).CIFFOBAmount
                objItems.LastSellingPriceAmount = msOutward.Items(lngCtr).LastSellingPriceAmount
                objItems.UnitPriceAmount = msOutward.Items(lngCtr).UnitPriceAmount
                objItems.UnitPriceCurrencyCode = msOutward.Items(lngCtr).UnitPriceCurrencyCode
                objItems.UnitPriceExchangeRate = msOutward.Items(lngCtr).UnitPriceExchangeRate
                objItems.OptionalItemChargeAmount = msOutward.Items(lngCtr).OptionalItemChargeAmount
                objItems.OptionalItemChargeCurrencyCode = msOutward.Items(lngCtr).OptionalItemChargeCurrencyCode
                objItems.OptionalItemChargeExchangeRate = msOutward.Items(lngCtr).OptionalItemChargeExchangeRate
                objItems.BrandName = msOutward.Items(lngCtr).BrandName
                objItems.ModelDescription = msOutward.Items(lngCtr).ModelDescription
                objItems.DangerousGoodsIndicator = msOutward.Items(lngCtr).DangerousGoodsIndicator
                objItems.OuterPackQuantity = msOutward.Items(lngCtr).OuterPackQuantity
                objItems.OuterPackUOM = msOutward.Items(lngCtr).OuterPackUOM
                objItems.InPackQuantity = msOutward.Items(lngCtr).InPackQuantity
                objItems.InPackUOM = msOutward.Items(lngCtr).InPackUOM
                objItems.InnerPackQuantity = msOutward.Items(lngCtr).InnerPackQuantity
                objItems.InnerPackUOM = msOutward.Items(lngCtr).InnerPackUOM
                objItems.InmostPackQuantity = msOutward.Items(lngCtr).InmostPackQuantity
                objItems.InmostPackUOM = msOutward.Items(lngCtr).InmostPackUOM
                objItems.CurrentLotNumber = msOutward.Items(lngCtr).CurrentLotNumber
                objItems.PreviousLotNumber = msOutward.Items(lngCtr).PreviousLotNumber
                objItems.Marking = msOutward.Items(lngCtr).Marking
                objItems.InMAWBOUCROBLNumber = msOutward.Items(lngCtr).InMAWBOUCROBLNumber
                objItems.OutMAWBOUCROBLNumber = msOutward.Items(lngCtr).OutMAWBOUCROBLNumber
                objItems.InHAWBHUCRHBLNumber = msOutward.Items(lngCtr).InHAWBHUCRHBLNumber
                objItems.OutHAWBHUCRHBLNumber = msOutward.Items(lngCtr).OutHAWBHUCRHBLNumber
                objItems.ItemInvoiceNumber = msOutward.Items(lngCtr).ItemInvoiceNumber
                objItems.EngineCapacityValue = msOutward.Items(lngCtr).EngineCapacityValue
                objItems.EngineCapacityCode = msOutward.Items(lngCtr).EngineCapacityCode
                objItems.VehicleType = msOutward.Items(lngCtr).VehicleType
                objItems.VehicleRegistrationNumber = msOutward.Items(lngCtr).VehicleRegistrationNumber
                objItems.OriginalRegistrationDate = msOutward.Items(lngCtr).OriginalRegistrationDate
                objItems.PreferentialCode = msOutward.Items(lngCtr).PreferentialCode
                objItems.GoodsServicesTaxPercent = msOutward.Items(lngCtr).GoodsServicesTaxPercent
                objItems.GoodsServicesTaxAmount = msOutward.Items(lngCtr).GoodsServicesTaxAmount
                objItems.ExciseDutyRateValue = msOutward.Items(lngCtr).ExciseDutyRateValue
                objItems.ExciseDutyRateUOM = msOutward.Items(lngCtr).ExciseDutyRateUOM
                objItems.ExciseDutyRateAmount = msOutward.Items(lngCtr).ExciseDutyRateAmount
                objItems.CustomsDutyRateValue = msOutward.Items(lngCtr).CustomsDutyRateValue
                objItems.CustomsDutyRateUOM = msOutward.Items(lngCtr).CustomsDutyRateUOM
                objItems.CustomsDutyRateAmount = msOutward.Items(lngCtr).CustomsDutyRateAmount
                objItems.OtherTaxRateValue = msOutward.Items(lngCtr).OtherTaxRateValue
                objItems.OtherTaxRateUOM = msOutward.Items(lngCtr).OtherTaxRateUOM
                objItems.OtherTaxAmount = msOutward.Items(lngCtr).OtherTaxAmount
                objItems.GoodsServicesTaxRefundAmount = msOutward.Items(lngCtr).GoodsServicesTaxRefundAmount
                objItems.ExciseDutyRefundAmount = msOutward.Items(lngCtr).ExciseDutyRefundAmount
                objItems.CustomsDutyRefundAmount = msOutward.Items(lngCtr).CustomsDutyRefundAmount
                objItems.OtherTaxRefundAmount = msOutward.Items(lngCtr).OtherTaxRefundAmount

                ' Cleared on the new item so that only the descriptions received for this item are
                ' attached.
                objItems.ItemDescriptions.Clear()

                If Not msOutward.Items(lngCtr).ItemDescriptions Is Nothing Then
                    For lngCtr2 = 0 To msOutward.Items(lngCtr).ItemDescriptions.Length - 1
                        ' A description whose Description1 is Nothing or empty is skipped; the
                        ' ones after it are still loaded.
                        If msOutward.Items(lngCtr).ItemDescriptions.Length = 0 Then
                            Exit For
                        End If
                        If String.IsNullOrEmpty(msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description1) Then Continue For
                        objItemDesc = New ItemDescription
                        objItemDesc.JobNumber = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).JobNumber
                        objItemDesc.CRNumber = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).CRNumber
                        objItemDesc.UserID = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).UserID
                        objItemDesc.ItemNumber = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).ItemNumber
                        objItemDesc.DescriptionType = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).DescriptionType
                        objItemDesc.SequenceNumber = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).SequenceNumber

                        objItemDesc.Description1 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description1
                        objItemDesc.Description2 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description2
                        objItemDesc.Description3 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description3
                        objItemDesc.Description4 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description4
                        objItemDesc.Description5 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description5
                        objItemDesc.Description6 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description6
                        objItemDesc.Description7 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description7
                        objItemDesc.Description8 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description8
                        objItemDesc.Description9 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description9
                        objItemDesc.Description10 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description10
                        objItemDesc.Description11 = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).Description11
                        objItemDesc.CompleteIndicator = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).CompleteIndicator
                        objItemDesc.TaskID = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).TaskID
                        objItemDesc.TimeStamp = msOutward.Items(lngCtr).ItemDescriptions(lngCtr2).TimeStamp

                        ' This is overwritten on every pass, so after the loop it holds the text
                        ' of the last description copied, not of all of them. It joins
                        ' Description1 to Description5 with no separator, and VB's & treats
                        ' Nothing as empty text. For example, "RED " and "SHOES" with the other
                        ' three empty give "RED SHOES". Description6 to Description11 never make
                        ' it into this value.
                        objItems.ItemGDSDescriptions = objItemDesc.Description1 & objItemDesc.Description2 & objItemDesc.Description3 & objItemDesc.Description4 & objItemDesc.Description5
                        objItems.ItemDescriptions.Add(objItemDesc)
                        objItemDesc = Nothing
                    Next
                End If

                ' Marks and numbers take every entry, with no key filter and no stop on empty
                ' text.
                objItems.ItemMarksAndNumbers.Clear()
                If Not msOutward.Items(lngCtr).ItemMarksAndNumbers Is Nothing Then
                    For lngCtr4 = 0 To msOutward.Items(lngCtr).ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbers = New ItemMarksAndNumbers
                        objItemMarksAndNumbers.JobNumber = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).JobNumber
                        objItemMarksAndNumbers.CRNumber = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).CRNumber
                        objItemMarksAndNumbers.UserID = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).UserID
                        objItemMarksAndNumbers.ItemNumber = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).ItemNumber
                        objItemMarksAndNumbers.SequenceNumber = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).SequenceNumber
                        objItemMarksAndNumbers.MarksAndNumbers = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).MarksAndNumbers
                        objItemMarksAndNumbers.CompleteIndicator = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).CompleteIndicator
                        objItemMarksAndNumbers.TaskID = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).TaskID
                        objItemMarksAndNumbers.TimeStamp = msOutward.Items(lngCtr).ItemMarksAndNumbers(lngCtr4).TimeStamp
                        objItems.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next
                End If
                objItems.ItemCASCProducts.Clear()
                If Not msOutward.Items(lngCtr).ItemCASCProducts Is Nothing Then
                    For lngCtr0 = 0 To msOutward.Items(lngCtr).ItemCASCProducts.Length - 1
                        ' A CASC product missing JobNumber, CRNumber or UserID is skipped without
                        ' notice. Its additionals go with it, because they are only copied inside
                        ' this block.
                        If Not msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).JobNumber Is Nothing And _
                           Not msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).CRNumber Is Nothing And _
                           Not msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).UserID Is Nothing Then

                            objItemCASCProduct = New ItemCASCProduct
                            objItemCASCProduct.JobNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).JobNumber
                            objItemCASCProduct.CRNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).CRNumber
                            objItemCASCProduct.UserID = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).UserID
                            objItemCASCProduct.ItemNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemNumber
                            objItemCASCProduct.SequenceNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).SequenceNumber
                            objItemCASCProduct.CASCProductCode = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).CASCProductCode
                            objItemCASCProduct.CASCProductQuantity = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).CASCProductQuantity
                            objItemCASCProduct.CASCProductUOM = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).CASCProductUOM
                            objItemCASCProduct.CompleteIndicator = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).CompleteIndicator
                            objItemCASCProduct.TaskID = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).TaskID
                            objItemCASCProduct.TimeStamp = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).TimeStamp
                            objItemCASCProduct.ItemCASCProductAdditionals.Clear()

                            ' Additionals are nested under their product, and an additional is
                            ' also skipped if any of its keys is missing.
                            If Not msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals Is Nothing Then
                                For lngCtr5 = 0 To msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals.Length - 1

                                    If Not msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).JobNumber Is Nothing And _
                                       Not msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).CRNumber Is Nothing And _
                                       Not msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).UserID Is Nothing Then

                                        objItemCASCProductAdditional = New ItemCASCProductAdditional
                                        objItemCASCProductAdditional.JobNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).JobNumber
                                        objItemCASCProductAdditional.CRNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).CRNumber
                                        objItemCASCProductAdditional.UserID = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).UserID
                                        objItemCASCProductAdditional.ItemNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).ItemNumber
                                        objItemCASCProductAdditional.SequenceNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).SequenceNumber
                                        objItemCASCProductAdditional.CASCProductCode = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).CASCProductCode
                                        objItemCASCProductAdditional.AdditionalSequenceNumber = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).AdditionalSequenceNumber
                                        objItemCASCProductAdditional.CASCCodeOne = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).CASCCodeOne
                                        objItemCASCProductAdditional.CASCCodeTwo = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).CASCCodeTwo
                                        objItemCASCProductAdditional.CASCCodeThree = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).CASCCodeThree
                                        objItemCASCProductAdditional.EndUseDescription1 = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).EndUseDescription1
                                        objItemCASCProductAdditional.EndUseDescription2 = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).EndUseDescription2
                                        objItemCASCProductAdditional.EndUseDescription3 = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).EndUseDescription3
                                        objItemCASCProductAdditional.CompleteIndicator = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).CompleteIndicator
                                        objItemCASCProductAdditional.TaskID = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).TaskID
                                        objItemCASCProductAdditional.TimeStamp = msOutward.Items(lngCtr).ItemCASCProducts(lngCtr0).ItemCASCProductAdditionals(lngCtr5).TimeStamp

                                        objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                        objItemCASCProductAdditional = Nothing

                                    End If
                                Next
                            End If
                            objItems.ItemCASCProducts.Add(objItemCASCProduct)
                            objItemCASCProduct = Nothing
                        End If
                    Next
                End If
                objItemCertificate = New ItemCertificate
                ' Fields are written into the item's own ItemCertificate
                ' (objItems.ItemCertificate), which New Item must already have created.
                ' msOutward.Items(i).ItemCertificate must not be Nothing. If any key is missing,
                ' the item certificate keeps its constructed values, and its ItemDescriptions are
                ' neither cleared nor filled.
                If Not msOutward.Items(lngCtr).ItemCertificate.JobNumber Is Nothing And _
                   Not msOutward.Items(lngCtr).ItemCertificate.CRNumber Is Nothing And _
                   Not msOutward.Items(lngCtr).ItemCertificate.UserID Is Nothing Then
                    objItems.ItemCertificate.JobNumber = msOutward.Items(lngCtr).ItemCertificate.JobNumber
                    objItems.ItemCertificate.CRNumber = msOutward.Items(lngCtr).ItemCertificate.CRNumber
                    objItems.ItemCertificate.UserID = msOutward.Items(lngCtr).ItemCertificate.UserID
                    objItems.ItemCertificate.ItemNumber = msOutward.Items(lngCtr).ItemCertificate.ItemNumber
                    objItems.ItemCertificate.ItemCertificateQuantity = msOutward.Items(lngCtr).ItemCertificate.ItemCertificateQuantity
                    objItems.ItemCertificate.ItemCertificateUOM = msOutward.Items(lngCtr).ItemCertificate.ItemCertificateUOM
                    objItems.ItemCertificate.ItemValue = msOutward.Items(lngCtr).ItemCertificate.ItemValue
                    objItems.ItemCertificate.CIFFOBAmount = msOutward.Items(lngCtr).ItemCertificate.CIFFOBAmount
                    objItems.ItemCertificate.ManufacturingCostDate = msOutward.Items(lngCtr).ItemCertificate.ManufacturingCostDate
                    objItems.ItemCertificate.TextileCategoryCode = msOutward.Items(lngCtr).ItemCertificate.TextileCategoryCode
                    objItems.ItemCertificate.TextileQuotaQuantity = msOutward.Items(lngCtr).ItemCertificate.TextileQuotaQuantity
                    objItems.ItemCertificate.TextileQuotaUOM = msOutward.Items(lngCtr).ItemCertificate.TextileQuotaUOM
                    objItems.ItemCertificate.ItemInvoiceNumber = msOutward.Items(lngCtr).ItemCertificate.ItemInvoiceNumber
                    objItems.ItemCertificate.ItemInvoiceDate = msOutward.Items(lngCtr).ItemCertificate.ItemInvoiceDate
                    objItems.ItemCertificate.OriginCriterion1 = msOutward.Items(lngCtr).ItemCertificate.OriginCriterion1
                    objItems.ItemCertificate.OriginCriterion2 = msOutward.Items(lngCtr).ItemCertificate.OriginCriterion2
                    objItems.ItemCertificate.OriginCriterion3 = msOutward.Items(lngCtr).ItemCertificate.OriginCriterion3
                    objItems.ItemCertificate.CertificateHSCode = msOutward.Items(lngCtr).ItemCertificate.CertificateHSCode
                    objItems.ItemCertificate.ContentPercent = msOutward.Items(lngCtr).ItemCertificate.ContentPercent
                    objItems.ItemCertificate.CompleteIndicator = msOutward.Items(lngCtr).ItemCertificate.CompleteIndicator
                    objItems.ItemCertificate.TaskID = msOutward.Items(lngCtr).ItemCertificate.TaskID
                    objItems.ItemCertificate.TimeStamp = msOutward.Items(lngCtr).ItemCertificate.TimeStamp
                    objItems.ItemCertificate.ItemDescriptions.Clear()

                    If Not msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions Is Nothing Then
                        For lngCtr3 = 0 To msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions.Length - 1
                            ' Certificate descriptions are filtered by key like CASC products, not
                            ' stopped on empty text like item descriptions. Only Description1 to
                            ' Description5 exist on this type.
                            If Not msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).JobNumber Is Nothing And _
                               Not msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).CRNumber Is Nothing And _
                               Not msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).UserID Is Nothing Then
                                objItemCertificateDesc = New ItemCertificateDescription
                                objItemCertificateDesc.JobNumber = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).JobNumber
                                objItemCertificateDesc.CRNumber = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).CRNumber
                                objItemCertificateDesc.UserID = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).UserID
                                objItemCertificateDesc.ItemNumber = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).ItemNumber
                                objItemCertificateDesc.DescriptionType = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).DescriptionType
                                objItemCertificateDesc.SequenceNumber = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).SequenceNumber
                                objItemCertificateDesc.Description1 = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).Description1
                                objItemCertificateDesc.Description2 = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).Description2
                                objItemCertificateDesc.Description3 = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).Description3
                                objItemCertificateDesc.Description4 = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).Description4
                                objItemCertificateDesc.Description5 = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).Description5
                                objItemCertificateDesc.CompleteIndicator = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).CompleteIndicator
                                objItemCertificateDesc.TaskID = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).TaskID
                                objItemCertificateDesc.TimeStamp = msOutward.Items(lngCtr).ItemCertificate.ItemDescriptions(lngCtr3).TimeStamp
                                objItems.ItemCertificate.ItemDescriptions.Add(objItemCertificateDesc)
                                objItemCertificateDesc = Nothing
                            End If
                        Next
                    End If
                End If
                ' These item-level fields are set after the child lists are attached. Nothing
                ' shown here depends on that order.
                objItems.CompleteIndicator = msOutward.Items(lngCtr).CompleteIndicator
                objItems.TaskID = msOutward.Items(lngCtr).TaskID
                objItems.TimeStamp = msOutward.Items(lngCtr).TimeStamp
                ' The property name is used exactly as it is spelled on both the source and target
                ' types.
                objItems.ItemCertficateCDSIndicator = msOutward.Items(lngCtr).ItemCertficateCDSIndicator
                mobjItems.Add(objItems)
                objItems = Nothing
            Next
        End If
        objItems = Nothing
        ' The totals are copied as received and are not recomputed from mobjItems here.
        ' NumberOfItems and the amounts can therefore differ from what the loaded items would add
        ' up to.
        mobjSummary = New Summary
        ' Without all three keys, mobjSummary stays an empty new Summary, even when items were
        ' loaded above.
        If Not msOutward.Summary.JobNumber Is Nothing And _
           Not msOutward.Summary.CRNumber Is Nothing And _
           Not msOutward.Summary.UserID Is Nothing Then
            mobjSummary.JobNumber = msOutward.Summary.JobNumber
            mobjSummary.CRNumber = msOutward.Summary.CRNumber
            mobjSummary.UserID = msOutward.Summary.UserID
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
    End Sub
#End Region

End Class
