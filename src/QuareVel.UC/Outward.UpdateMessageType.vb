Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports CalnoRix.Utilities

Partial Public Class Outward
    Inherits TradEConnectUC.BusinessBase

#Region "   Public Methods"

#Region "Update/Insert/Delete"

#Region "Update_<Type of Message> - Used as Template for Update Function"
    ''' <summary>
    ''' Copies the message header, the declaration header and every child collection into
    ''' msOutward, then passes msOutward to the data layer in a single Update call. msOutward is
    ''' written in place, so an exception part way through leaves it holding a mix of new values
    ''' and values from an earlier call. Every exception goes to the caller.
    ''' </summary>
    Public Sub Update_MessageType()
        Try
            'Set all properties
            'Message Header Information
            msOutward.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msOutward.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msOutward.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msOutward.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msOutward.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msOutward.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msOutward.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msOutward.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msOutward.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msOutward.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msOutward.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msOutward.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msOutward.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msOutward.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            msOutward.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator


            'Header detail
            msOutward.Header.JobNumber = mobjHeader.JobNumber
            msOutward.Header.CRNumber = mobjHeader.CRNumber
            msOutward.Header.UserID = mobjHeader.UserID
            msOutward.Header.MessageReference = mobjHeader.MessageReference
            msOutward.Header.UCRID = mobjHeader.UCRID
            msOutward.Header.UCRDate = mobjHeader.UCRDate
            msOutward.Header.UCRSequence = mobjHeader.UCRSequence
            msOutward.Header.DeclarantID = mobjHeader.DeclarantID
            msOutward.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msOutward.Header.MessageType = mobjHeader.MessageType
            msOutward.Header.DeclarationType = mobjHeader.DeclarationType
            msOutward.Header.ApplicationType = mobjHeader.ApplicationType
            msOutward.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msOutward.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            msOutward.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msOutward.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msOutward.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msOutward.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msOutward.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msOutward.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msOutward.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msOutward.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msOutward.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msOutward.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msOutward.Header.TaskID = mobjHeader.TaskID
            msOutward.Header.TimeStamp = mobjHeader.TimeStamp

            'Populate the Arrays derived from Collections
            'HeaderRemarks
            Dim lobjHeaderRemark As HeaderRemarks
            Dim mstructHeaderRemark As QuareVel.Shared.Structures.structHeaderRemarks
            Dim lintHeaderRemarkCount As Integer
            ' For an empty collection, Count - 1 is -1 and ReDim produces a zero-length array,
            ' so no remarks are sent. Remarks are copied with no field check, so the array is
            ' filled exactly.
            ReDim msOutward.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            lintHeaderRemarkCount = 0
            For Each lobjHeaderRemark In mobjHeaderRemarks
                ' Resets every field before filling, so no value from the previous remark
                ' carries into this one.
                mstructHeaderRemark = Nothing
                'With structure variable
                With mstructHeaderRemark
                    .JobNumber = lobjHeaderRemark.JobNumber
                    .CRNumber = lobjHeaderRemark.CRNumber
                    .UserID = lobjHeaderRemark.UserID
                    .SequenceNumber = lobjHeaderRemark.SequenceNumber
                    .Remarks = lobjHeaderRemark.Remarks
                    .CompleteIndicator = lobjHeaderRemark.CompleteIndicator
                    .TaskID = lobjHeaderRemark.TaskID
                    .TimeStamp = lobjHeaderRemark.TimeStamp
                End With
                'Assign structure to array
                msOutward.HeaderRemarks(lintHeaderRemarkCount) = mstructHeaderRemark
                'Initialise the Structure variable
                mstructHeaderRemark = New QuareVel.Shared.Structures.structHeaderRemarks
                lintHeaderRemarkCount += 1

            Next
            mstructHeaderRemark = Nothing

            'HeaderCustomsProcedureCodes

            Dim lobjHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
            Dim mstructHeaderCustomsProcedureCode As QuareVel.Shared.Structures.structHeaderCustomsProcedureCode

            Dim lobjHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
            Dim mstructHeaderCustomsProcessingCode As QuareVel.Shared.Structures.structHeaderCustomsProcessingCode

            Dim lintHeaderCustomsProcessingCodesCount As Integer
            Dim lintHearerCustomsProcedureCodesCount As Integer

            lintHeaderCustomsProcessingCodesCount = 0

            ' Sized to the full count, including entries that are null.
            ReDim msOutward.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)

            lintHearerCustomsProcedureCodesCount = 0
            For Each lobjHeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes

                ' A null procedure code is skipped. Because the array was sized to the full
                ' count, the slot at its end stays at the default value. Example: three
                ' entries with one null fill indices 0 and 1 and leave index 2 at its default.
                If Not lobjHeaderCustomsProcedureCode Is Nothing Then
                    mstructHeaderCustomsProcedureCode = New QuareVel.Shared.Structures.structHeaderCustomsProcedureCode
                    'With structure variable
                    With mstructHeaderCustomsProcedureCode
                        .JobNumber = lobjHeaderCustomsProcedureCode.JobNumber
                        .CRNumber = lobjHeaderCustomsProcedureCode.CRNumber
                        .UserID = lobjHeaderCustomsProcedureCode.UserID
                        .SequenceNumber = lobjHeaderCustomsProcedureCode.SequenceNumber
                        .AdditionalProcedureCode = lobjHeaderCustomsProcedureCode.AdditionalProcedureCode

                        .CustomsProcedureCode = lobjHeaderCustomsProcedureCode.CustomsProcedureCode
                        .CustomsProcedureShortCode = lobjHeaderCustomsProcedureCode.CustomsProcedureShortCode
                        .Description = lobjHeaderCustomsProcedureCode.Description

                        ' Sized to the full number of processing codes for this procedure
                        ' code. An empty collection gives a zero-length array.
                        ReDim .CustomsProcessingCodes(lobjHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)
                        ' Reset for each procedure code, so each child array is filled from
                        ' index 0.
                        lintHeaderCustomsProcessingCodesCount = 0
                        For Each lobjHeaderCustomsProcessingCode In lobjHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes
                            If Not lobjHeaderCustomsProcessingCode Is Nothing Then

                                ' In Visual Basic, comparing a null string with "" counts it
                                ' as empty. So a processing code is skipped when its
                                ' JobNumber, CRNumber or UserID is null or empty. There is no
                                ' Trim here, unlike the licence and document checks, so a
                                ' value made only of spaces passes.
                                If lobjHeaderCustomsProcessingCode.JobNumber <> "" And _
                                    lobjHeaderCustomsProcessingCode.CRNumber <> "" And _
                                    lobjHeaderCustomsProcessingCode.UserID <> "" Then
                                    mstructHeaderCustomsProcessingCode = New QuareVel.Shared.Structures.structHeaderCustomsProcessingCode

                                    With mstructHeaderCustomsProcessingCode
                                        .JobNumber = lobjHeaderCustomsProcessingCode.JobNumber
                                        .CRNumber = lobjHeaderCustomsProcessingCode.CRNumber
                                        .UserID = lobjHeaderCustomsProcessingCode.UserID
                                        ' A processing code takes SequenceNumber and
                                        ' CustomsProcedureCode from the parent procedure-code
                                        ' structure, not from its own object, so every
                                        ' processing code carries its parent's keys. This
                                        ' works only because those parent fields are set
                                        ' above. If those assignments moved below this loop,
                                        ' every processing code would get default keys.
                                        .SequenceNumber = mstructHeaderCustomsProcedureCode.SequenceNumber
                                        .CustomsProcedureCode = mstructHeaderCustomsProcedureCode.CustomsProcedureCode
                                        .AdditionalSequenceNumber = lobjHeaderCustomsProcessingCode.AdditionalSequenceNumber
                                        .ProcessingCodeOne = lobjHeaderCustomsProcessingCode.ProcessingCodeOne
                                        .ProcessingCodeTwo = lobjHeaderCustomsProcessingCode.ProcessingCodeTwo
                                        .ProcessingCodeThree = lobjHeaderCustomsProcessingCode.ProcessingCodeThree
                                        .CompleteIndicator = lobjHeaderCustomsProcessingCode.CompleteIndicator
                                        .TaskID = lobjHeaderCustomsProcessingCode.TaskID
                                        .TimeStamp = lobjHeaderCustomsProcessingCode.TimeStamp
                                    End With
                                    ' The inner With has ended, so .CustomsProcessingCodes is
                                    ' the array on the parent procedure-code structure. That
                                    ' array was sized to the full child count, so processing
                                    ' codes that are skipped leave default entries at its end.
                                    .CustomsProcessingCodes(lintHeaderCustomsProcessingCodesCount) = mstructHeaderCustomsProcessingCode
                                    mstructHeaderCustomsProcessingCode = Nothing
                                    lintHeaderCustomsProcessingCodesCount += 1

                                End If
                            End If
                        Next
                    End With 'mStructHeaderCustomsProcedureCode

                    ' These three fields must be set before the structure is stored in
                    ' HeaderCustomsProcedureCode at the next step, because the array entry is
                    ' written only there.
                    mstructHeaderCustomsProcedureCode.CompleteIndicator = lobjHeaderCustomsProcedureCode.CompleteIndicator
                    mstructHeaderCustomsProcedureCode.TaskID = lobjHeaderCustomsProcedureCode.TaskID
                    mstructHeaderCustomsProcedureCode.TimeStamp = lobjHeaderCustomsProcedureCode.TimeStamp

                    ' The counter advances only for procedure codes that are not null, so the
                    ' filled entries stay together at the front of the array.
                    msOutward.HeaderCustomsProcedureCode(lintHearerCustomsProcedureCodesCount) = mstructHeaderCustomsProcedureCode
                    mstructHeaderCustomsProcedureCode = Nothing
                    lintHearerCustomsProcedureCodesCount += 1

                End If
            Next
            mstructHeaderCustomsProcedureCode = Nothing

            'Certificate Object
            msOutward.Certificate.JobNumber = mobjCertificate.JobNumber
            msOutward.Certificate.CRNumber = mobjCertificate.CRNumber
            msOutward.Certificate.UserID = mobjCertificate.UserID
            msOutward.Certificate.ApplicationProductType = mobjCertificate.ApplicationProductType
            msOutward.Certificate.CurrencyCode = mobjCertificate.CurrencyCode
            msOutward.Certificate.EntryYear = mobjCertificate.EntryYear
            msOutward.Certificate.GSPDonorCountry = mobjCertificate.GSPDonorCountry
            msOutward.Certificate.PreferenceContentPercent = mobjCertificate.PreferenceContentPercent
            msOutward.Certificate.CompleteIndicator = mobjCertificate.CompleteIndicator
            msOutward.Certificate.TaskID = mobjCertificate.TaskID
            msOutward.Certificate.TimeStamp = mobjCertificate.TimeStamp

            'Certificate Details
            Dim lobjCertificateDetail As CertificateDetails
            Dim mstructCertificateDetail As QuareVel.Shared.Structures.structCertificateDetails
            Dim lintCertificateDetailCount As Integer
            ' Certificate details are copied with no field check, so the array is filled
            ' exactly.
            ReDim msOutward.Certificate.CertificateDetails(mobjCertificate.CertificateDetails.Count - 1)
            lintCertificateDetailCount = 0
            For Each lobjCertificateDetail In mobjCertificate.CertificateDetails
                ' There is no reset before the With. The New at the end of each pass keeps
                ' values from carrying over, and on the first pass the variable still holds
                ' its declared default.
                With mstructCertificateDetail
                    .CertificateType = lobjCertificateDetail.CertificateType
                    .CompleteIndicator = lobjCertificateDetail.CompleteIndicator
                    .CopiesNumeric = lobjCertificateDetail.CopiesNumeric
                    .CRNumber = lobjCertificateDetail.CRNumber
                    .JobNumber = lobjCertificateDetail.JobNumber
                    .SequenceNumber = lobjCertificateDetail.SequenceNumber
                    .TaskID = lobjCertificateDetail.TaskID
                    .TimeStamp = lobjCertificateDetail.TimeStamp
                    .UserID = lobjCertificateDetail.UserID
                End With
                msOutward.Certificate.CertificateDetails(lintCertificateDetailCount) = mstructCertificateDetail
                'Initialise the Structure variable
                mstructCertificateDetail = New QuareVel.Shared.Structures.structCertificateDetails

                lintCertificateDetailCount += 1
            Next
            mstructCertificateDetail = Nothing

            Dim lobjCertificateDetailOthers As CertificateDetailsOthers
            Dim mstructCertificateDetailOthers As QuareVel.Shared.Structures.structCertificateDetailsOthers
            Dim lintCertificateDetailOtherCount As Integer
            ' Other certificate details are also copied with no field check, so this array is
            ' filled exactly as well.
            ReDim msOutward.Certificate.CertificateDetailsOthers(mobjCertificate.CertificateDetailsOthers.Count - 1)
            lintCertificateDetailOtherCount = 0
            For Each lobjCertificateDetailOthers In mobjCertificate.CertificateDetailsOthers
                With mstructCertificateDetailOthers
                    .JobNumber = lobjCertificateDetailOthers.JobNumber
                    .CRNumber = lobjCertificateDetailOthers.CRNumber
                    .UserID = lobjCertificateDetailOthers.UserID
                    .DetailsType = lobjCertificateDetailOthers.DetailsType
                    .SequenceNumber = lobjCertificateDetailOthers.SequenceNumber
                    .DetailsItem = lobjCertificateDetailOthers.DetailsItem
                    .CompleteIndicator = lobjCertificateDetailOthers.CompleteIndicator
                    .TaskID = lobjCertificateDetailOthers.TaskID
                    .TimeStamp = lobjCertificateDetailOthers.TimeStamp
                End With
                msOutward.Certificate.CertificateDetailsOthers(lintCertificateDetailOtherCount) = mstructCertificateDetailOthers
                'Initialise the Structure variable
                mstructCertificateDetailOthers = New QuareVel.Shared.Structures.structCertificateDetailsOthers

                lintCertificateDetailOtherCount += 1
            Next
            mstructCertificateDetailOthers = Nothing

            'Cargo Object
            msOutward.Cargo.JobNumber = mobjCargo.JobNumber
            msOutward.Cargo.CRNumber = mobjCargo.CRNumber
            msOutward.Cargo.UserID = mobjCargo.UserID
            msOutward.Cargo.CargoPackingType = mobjCargo.CargoPackingType
            msOutward.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            msOutward.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msOutward.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msOutward.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory
            msOutward.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            msOutward.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msOutward.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msOutward.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory
            msOutward.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            msOutward.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msOutward.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory
            msOutward.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            msOutward.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msOutward.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msOutward.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msOutward.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msOutward.Cargo.TaskID = mobjCargo.TaskID
            msOutward.Cargo.TimeStamp = mobjCargo.TimeStamp

            'CargoTransportEquipment
            Dim lobjCargoTransportEquipment As CargoTransportEquipment
            Dim mstructCargoTransportEquipment As QuareVel.Shared.Structures.structCargoTransportEquipment
            Dim lintCargoTransportEquipmentCount As Integer
            ' Transport equipment entries are copied with no field check, so the array is
            ' filled exactly. An empty collection gives a zero-length array.
            ReDim msOutward.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)
            lintCargoTransportEquipmentCount = 0
            For Each lobjCargoTransportEquipment In mobjCargoTransportEquipments
                mstructCargoTransportEquipment = Nothing 'Initialize structure
                With mstructCargoTransportEquipment
                    .JobNumber = lobjCargoTransportEquipment.JobNumber
                    .CRNumber = lobjCargoTransportEquipment.CRNumber
                    .UserID = lobjCargoTransportEquipment.UserID
                    .SequenceNumber = lobjCargoTransportEquipment.SequenceNumber
                    .EquipmentID = lobjCargoTransportEquipment.EquipmentID
                    .TypeCode = lobjCargoTransportEquipment.TypeCode
                    .SizeCode = lobjCargoTransportEquipment.SizeCode
                    .SizeTypeCode = lobjCargoTransportEquipment.SizeTypeCode
                    .EquipmentWeightMeasureNumeric = lobjCargoTransportEquipment.EquipmentWeightMeasureNumeric
                    .TransportEquipmentSealID = lobjCargoTransportEquipment.TransportEquipmentSealID
                    .CompleteIndicator = lobjCargoTransportEquipment.CompleteIndicator
                    .TaskID = lobjCargoTransportEquipment.TaskID
                    .TimeStamp = lobjCargoTransportEquipment.TimeStamp
                End With
                'Assign structure to array
                msOutward.CargoTransportEquipments(lintCargoTransportEquipmentCount) = mstructCargoTransportEquipment
                'Initialise the Structure variable
                mstructCargoTransportEquipment = New QuareVel.Shared.Structures.structCargoTransportEquipment

                lintCargoTransportEquipmentCount += 1
            Next
            mstructCargoTransportEquipment = Nothing

            'Transports
            Dim lobjTransport As Transport
            Dim mstructTransport As QuareVel.Shared.Structures.structTransport
            Dim lintTransportCount As Integer
            ' Transports are copied with no field check, so the array is filled exactly.
            ReDim msOutward.Transports(mobjTransports.Count - 1)
            lintTransportCount = 0
            For Each lobjTransport In mobjTransports
                mstructTransport = Nothing
                'With structure variable
                With mstructTransport
                    .JobNumber = lobjTransport.JobNumber
                    .CRNumber = lobjTransport.CRNumber
                    .UserID = lobjTransport.UserID
                    .SequenceNumber = lobjTransport.SequenceNumber
                    .Direction = lobjTransport.Direction
                    .TransportModeCode = lobjTransport.TransportModeCode
                    .TransportID = lobjTransport.TransportID
                    .VesselName = lobjTransport.VesselName
                    .MAWBOUCROBLNumber = lobjTransport.MAWBOUCROBLNumber
                    .VesselLocationCode = lobjTransport.VesselLocationCode
                    .VesselLocationShortCode = lobjTransport.VesselLocationShortCode
                    .VesselLocationName = lobjTransport.VesselLocationName
                    .ArrivalDate = lobjTransport.ArrivalDate
                    .LoadingPort = lobjTransport.LoadingPort
                    .VesselType = lobjTransport.VesselType
                    .NetRegisterTonnage = lobjTransport.NetRegisterTonnage
                    .VesselNationality = lobjTransport.VesselNationality
                    .TowingVesselID = lobjTransport.TowingVesselID
                    .TowingVesselName = lobjTransport.TowingVesselName
                    .LoadingNextPort = lobjTransport.LoadingNextPort
                    .LoadingFinalPort = lobjTransport.LoadingFinalPort
                    .DepartureDate = lobjTransport.DepartureDate
                    .DischargePort = lobjTransport.DischargePort
                    .FinalDestinationCountry = lobjTransport.FinalDestinationCountry
                    .CompleteIndicator = lobjTransport.CompleteIndicator
                    .TaskID = lobjTransport.TaskID
                    .TimeStamp = lobjTransport.TimeStamp
                End With
                'Assign structure to array
                msOutward.Transports(lintTransportCount) = mstructTransport
                'Initialise the Structure variable
                mstructTransport = New QuareVel.Shared.Structures.structTransport

                lintTransportCount += 1
            Next
            mstructTransport = Nothing

            'Parties
            Dim lobjParty As Party
            Dim mstructParty As QuareVel.Shared.Structures.structParty
            Dim lintPartyCount As Integer
            ' Parties are copied with no field check, so the array is filled exactly.
            ReDim msOutward.Parties(mobjParties.Count - 1)
            lintPartyCount = 0
            For Each lobjParty In mobjParties
                mstructParty = Nothing
                'With structure variable
                With mstructParty
                    .JobNumber = lobjParty.JobNumber
                    .CRNumber = lobjParty.CRNumber
                    .UserID = lobjParty.UserID
                    .Type = lobjParty.Type
                    .ShortCode = lobjParty.ShortCode
                    .ICNumber = lobjParty.ICNumber
                    .Name1 = lobjParty.Name1
                    .Name2 = lobjParty.Name2
                    .Name3 = lobjParty.Name3
                    .TelephoneNumber = lobjParty.TelephoneNumber
                    .PartyCRNumber = lobjParty.PartyCRNumber
                    .PartyName1 = lobjParty.PartyName1
                    .PartyName2 = lobjParty.PartyName2
                    .PartyName3 = lobjParty.PartyName3
                    .PartyAddress1 = lobjParty.PartyAddress1
                    .PartyAddress2 = lobjParty.PartyAddress2
                    .PartyAddress3 = lobjParty.PartyAddress3
                    .CityName = lobjParty.CityName
                    .CountrySubentityCode = lobjParty.CountrySubentityCode
                    .CountrySubentity = lobjParty.CountrySubentity
                    .PostalZone = lobjParty.PostalZone
                    .CountryCode = lobjParty.CountryCode
                    .CompleteIndicator = lobjParty.CompleteIndicator
                    .TaskID = lobjParty.TaskID
                    .TimeStamp = lobjParty.TimeStamp
                End With
                'Assign structure to array
                msOutward.Parties(lintPartyCount) = mstructParty
                'Initialise the Structure variable
                mstructParty = New QuareVel.Shared.Structures.structParty

                lintPartyCount += 1
            Next
            mstructParty = Nothing

            'Licences
            Dim lobjLicence As Licence
            Dim mstructLicence As QuareVel.Shared.Structures.structLicence
            Dim lintLicenceCount As Integer
            ReDim msOutward.Licences(mobjLicences.Count - 1)
            lintLicenceCount = 0
            ' A licence is copied only when JobNumber, CRNumber, UserID and IDNumber are all
            ' non-null and not blank after Trim. Licences that are skipped leave default
            ' entries at the end of Licences.
            For Each lobjLicence In mobjLicences
                'Validity check
                If Not lobjLicence.JobNumber Is Nothing And _
                   Not lobjLicence.CRNumber Is Nothing And _
                   Not lobjLicence.UserID Is Nothing And _
                   Not lobjLicence.IDNumber Is Nothing Then

                    ' Trim removes surrounding spaces first, so a value made only of spaces
                    ' counts as missing.
                    If Len(Trim(lobjLicence.JobNumber)) <> 0 And _
                       Len(Trim(lobjLicence.CRNumber)) <> 0 And _
                       Len(Trim(lobjLicence.UserID)) <> 0 And _
                       Len(Trim(lobjLicence.IDNumber)) <> 0 Then

                        mstructLicence = Nothing
                        'With structure variable
                        With mstructLicence
                            .JobNumber = lobjLicence.JobNumber
                            .CRNumber = lobjLicence.CRNumber
                            .UserID = lobjLicence.UserID
                            .SequenceNumber = lobjLicence.SequenceNumber
                            .IDNumber = lobjLicence.IDNumber
                            .CompleteIndicator = lobjLicence.CompleteIndicator
                            .TaskID = lobjLicence.TaskID
                            .TimeStamp = lobjLicence.TimeStamp
                        End With
                        'Assign structure to array
                        msOutward.Licences(lintLicenceCount) = mstructLicence
                        'Initialise the Structure variable
                        mstructLicence = New QuareVel.Shared.Structures.structLicence

                        lintLicenceCount += 1
                    End If
                End If
            Next
            mstructLicence = Nothing

            'Supporting Doc Refs
            Dim lobjSupportingDocRef As SupportingDocRef
            Dim mstructSupportingDocumentReference As QuareVel.Shared.Structures.structSupportingDocumentReference
            Dim lintSupportingDocRefCount As Integer
            ReDim msOutward.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            lintSupportingDocRefCount = 0
            ' A document reference needs JobNumber, CRNumber, UserID and DocumentID to be
            ' non-null and not blank after Trim. References that are skipped leave default
            ' entries at the end of SupportingDocumentReferences.
            For Each lobjSupportingDocRef In mobjSupportingDocRefs
                'Validity check
                If Not lobjSupportingDocRef.JobNumber Is Nothing And _
                  Not lobjSupportingDocRef.CRNumber Is Nothing And _
                  Not lobjSupportingDocRef.UserID Is Nothing And _
                  Not lobjSupportingDocRef.DocumentID Is Nothing Then

                    If Len(Trim(lobjSupportingDocRef.JobNumber)) <> 0 And _
                       Len(Trim(lobjSupportingDocRef.CRNumber)) <> 0 And _
                       Len(Trim(lobjSupportingDocRef.UserID)) <> 0 And _
                       Len(Trim(lobjSupportingDocRef.DocumentID)) <> 0 Then
                        mstructSupportingDocumentReference = Nothing
                        'With structure variable
                        With mstructSupportingDocumentReference
                            .JobNumber = lobjSupportingDocRef.JobNumber
                            .CRNumber = lobjSupportingDocRef.CRNumber
                            .UserID = lobjSupportingDocRef.UserID
                            .SequenceNumber = lobjSupportingDocRef.SequenceNumber
                            .DocumentID = lobjSupportingDocRef.DocumentID
                            .FileName = lobjSupportingDocRef.FileName
                            .CompleteIndicator = lobjSupportingDocRef.CompleteIndicator
                            .TaskID = lobjSupportingDocRef.TaskID
                            .TimeStamp = lobjSupportingDocRef.TimeStamp
                        End With
                        'Assign structure to array
                        msOutward.SupportingDocumentReferences(lintSupportingDocRefCount) = mstructSupportingDocumentReference
                        'Initialise the Structure variable
                        mstructSupportingDocumentReference = New QuareVel.Shared.Structures.structSupportingDocumentReference

                        lintSupportingDocRefCount += 1
                    End If
                End If
            Next
            mstructSupportingDocumentReference = Nothing

            'Item
            Dim lobjItem As Item
            Dim mstructItem As QuareVel.Shared.Structures.structItem
            Dim lintItemCount As Integer

            ' The Items array is sized by mobjItems.TotalItemCount, not by the number of
            ' entries the loop below goes through. That count must be at least the number of
            ' items that pass the checks. If it is smaller, storing an item throws
            ' IndexOutOfRangeException, which the Catch passes on. Items that are skipped
            ' leave their slots at the end of the array at the structure's default value.
            ' Example: with TotalItemCount 5 and one item that has no HSCode, indices 0 to 3
            ' are filled and index 4 stays at its default.
            ReDim msOutward.Items(mobjItems.TotalItemCount - 1)

            lintItemCount = 0
            Dim lintItemDescriptionCount As Integer
            Dim lintItemMarksAndNumbersCount As Integer
            Dim lintItemCASCProductCount As Integer

            Dim lintItemCASCProductAdditionalCount As Integer

            'ItemDescription
            Dim lobjItemDescription As ItemDescription
            Dim mstructItemDescription As QuareVel.Shared.Structures.structItemDescription
            'ItemMarksandNumbers
            Dim lobjItemMarksAndNumbers As ItemMarksAndNumbers
            Dim mstructItemMarksAndNumbers As QuareVel.Shared.Structures.structItemMarksAndNumbers
            'ItmeCASCProducts
            Dim lobjItemCASCProduct As ItemCASCProduct
            Dim mstructItemCASCProduct As QuareVel.Shared.Structures.structItemCASCProduct
            'ItemCASCProductAditionals
            Dim lobjItemCASCProductAdditional As ItemCASCProductAdditional
            Dim mstructItemCASCProductAdditional As QuareVel.Shared.Structures.structItemCASCProductAdditional
            'ItemCertificate
            Dim lintItemCertificateDescriptionCount As Integer
            Dim lobjItemCertificateDescription As ItemCertificateDescription
            ' Certificate descriptions use the structItemDescription type. Only Description1
            ' to Description5 are filled below, so Description6 to Description11 stay at their
            ' defaults.
            Dim mstructItemCertificateDescription As QuareVel.Shared.Structures.structItemDescription

            For Each lobjItem In mobjItems
                'Validation
                If Not lobjItem Is Nothing Then
                    ' An item needs JobNumber, CRNumber, UserID and HSCode to be non-null and
                    ' not blank after Trim. An item that fails is left out of Items, and none
                    ' of its descriptions, marks, CASC products or certificate are sent.
                    If Not lobjItem.JobNumber Is Nothing And _
                       Not lobjItem.CRNumber Is Nothing And _
                       Not lobjItem.UserID Is Nothing And _
                       Not lobjItem.HSCode Is Nothing Then

                        If Len(Trim(lobjItem.JobNumber)) <> 0 And _
                           Len(Trim(lobjItem.CRNumber)) <> 0 And _
                           Len(Trim(lobjItem.UserID)) <> 0 And _
                           Len(Trim(lobjItem.HSCode)) <> 0 Then

                            ' Resets every field, including the nested arrays and
                            ' ItemCertificate, so nothing from the previous item carries into
                            ' this one.
                            mstructItem = Nothing
                            'With structure variable
                            With mstructItem
                                .JobNumber = lobjItem.JobNumber
                                .CRNumber = lobjItem.CRNumber
                                .UserID = lobjItem.UserID
                                .SequenceNumber = lobjItem.SequenceNumber
                                .HSCode = lobjItem.HSCode
                                .ShortCode = lobjItem.ShortCode
                                .HSType = lobjItem.HSType
                                .DutyRateType = lobjItem.DutyRateType
                                .ControlledIndicator = lobjItem.ControlledIndicator
                                .DutiableIndicator = lobjItem.DutiableIndicator
                                .ItemQuantity = lobjItem.ItemQuantity
                                .ItemUOM = lobjItem.ItemUOM
                                .TotalDutiableQuantity = lobjItem.TotalDutiableQuantity
                                .TotalDutiableUOM = lobjItem.TotalDutiableUOM
                                .DutiableQuantity = lobjItem.DutiableQuantity
                                .DutiableUOM = lobjItem.DutiableUOM
                                .AlcoholPercentQuantity = lobjItem.AlcoholPercentQuantity
                                .AlcoholPercentUOM = lobjItem.AlcoholPercentUOM
                                .CountryOrigin = lobjItem.CountryOrigin
                                .CIFFOBAmount = lobjItem.CIFFOBAmount
                                .LastSellingPriceAmount = lobjItem.LastSellingPriceAmount
                                .UnitPriceAmount = lobjItem.UnitPriceAmount
                                .UnitPriceCurrencyCode = lobjItem.UnitPriceCurrencyCode
                                .UnitPriceExchangeRate = lobjItem.UnitPriceExchangeRate
                                .OptionalItemChargeAmount = lobjItem.OptionalItemChargeAmount
                                .OptionalItemChargeCurrencyCode = lobjItem.OptionalItemChargeCurrencyCode
                                .OptionalItemChargeExchangeRate = lobjItem.OptionalItemChargeExchangeRate
                                .BrandName = lobjItem.BrandName
                                .ModelDescription = lobjItem.ModelDescription
                                .DangerousGoodsIndicator = lobjItem.DangerousGoodsIndicator
                                .OuterPackQuantity = lobjItem.OuterPackQuantity
                                .OuterPackUOM = lobjItem.OuterPackUOM
                                .InPackQuantity = lobjItem.InPackQuantity
                                .InPackUOM = lobjItem.InPackUOM
                                .InnerPackQuantity = lobjItem.InnerPackQuantity
                                .InnerPackUOM = lobjItem.InnerPackUOM
                                .InmostPackQuantity = lobjItem.InmostPackQuantity
                                .InmostPackUOM = lobjItem.InmostPackUOM
                                .CurrentLotNumber = lobjItem.CurrentLotNumber
                                .PreviousLotNumber = lobjItem.PreviousLotNumber
                                .Marking = lobjItem.Marking
                                .InMAWBOUCROBLNumber = lobjItem.InMAWBOUCROBLNumber
                                .OutMAWBOUCROBLNumber = lobjItem.OutMAWBOUCROBLNumber
                                .InHAWBHUCRHBLNumber = lobjItem.InHAWBHUCRHBLNumber
                                .OutHAWBHUCRHBLNumber = lobjItem.OutHAWBHUCRHBLNumber
                                .ItemInvoiceNumber = lobjItem.ItemInvoiceNumber
                                .EngineCapacityValue = lobjItem.EngineCapacityValue
                                .EngineCapacityCode = lobjItem.EngineCapacityCode
                                .VehicleType = lobjItem.VehicleType
                                .VehicleRegistrationNumber = lobjItem.VehicleRegistrationNumber
                                .OriginalRegistrationDate = lobjItem.OriginalRegistrationDate
                                .PreferentialCode = lobjItem.PreferentialCode
                                .GoodsServicesTaxPercent = lobjItem.GoodsServicesTaxPercent
                                .GoodsServicesTaxAmount = lobjItem.GoodsServicesTaxAmount
                                .ExciseDutyRateValue = lobjItem.ExciseDutyRateValue
                                .ExciseDutyRateUOM = lobjItem.ExciseDutyRateUOM
                                .ExciseDutyRateAmount = lobjItem.ExciseDutyRateAmount
                                .CustomsDutyRateValue = lobjItem.CustomsDutyRateValue
                                .CustomsDutyRateUOM = lobjItem.CustomsDutyRateUOM
                                .CustomsDutyRateAmount = lobjItem.CustomsDutyRateAmount
                                .OtherTaxRateValue = lobjItem.OtherTaxRateValue
                                .OtherTaxRateUOM = lobjItem.OtherTaxRateUOM
                                .OtherTaxAmount = lobjItem.OtherTaxAmount
                                .GoodsServicesTaxRefundAmount = lobjItem.GoodsServicesTaxRefundAmount
                                .ExciseDutyRefundAmount = lobjItem.ExciseDutyRefundAmount
                                .CustomsDutyRefundAmount = lobjItem.CustomsDutyRefundAmount
                                .OtherTaxRefundAmount = lobjItem.OtherTaxRefundAmount
                                'ItemDescription
                                lintItemDescriptionCount = 0
                                ' Item descriptions are copied with no field check, so the
                                ' array is filled exactly. An item with no descriptions gets a
                                ' zero-length array.
                                ReDim .ItemDescriptions(lobjItem.ItemDescriptions.Count - 1)

                                For Each lobjItemDescription In lobjItem.ItemDescriptions

                                    mstructItemDescription = Nothing
                                    With mstructItemDescription
                                        .JobNumber = lobjItemDescription.JobNumber
                                        .CRNumber = lobjItemDescription.CRNumber
                                        .UserID = lobjItemDescription.UserID
                                        ' ItemNumber comes from the parent item's
                                        ' SequenceNumber, which ties each description to its
                                        ' item.
                                        .ItemNumber = lobjItem.SequenceNumber
                                        .DescriptionType = lobjItemDescription.DescriptionType
                                        .SequenceNumber = lobjItemDescription.SequenceNumber
                                        .Description1 = lobjItemDescription.Description1
                                        .Description2 = lobjItemDescription.Description2
                                        .Description3 = lobjItemDescription.Description3
                                        .Description4 = lobjItemDescription.Description4
                                        .Description5 = lobjItemDescription.Description5
                                        .Description6 = lobjItemDescription.Description6
                                        .Description7 = lobjItemDescription.Description7
                                        .Description8 = lobjItemDescription.Description8
                                        .Description9 = lobjItemDescription.Description9
                                        .Description10 = lobjItemDescription.Description10
                                        .Description11 = lobjItemDescription.Description11
                                        .CompleteIndicator = lobjItemDescription.CompleteIndicator
                                        .TaskID = lobjItemDescription.TaskID
                                        .TimeStamp = lobjItemDescription.TimeStamp
                                    End With

                                    'Assign to Item Description array
                                    .ItemDescriptions(lintItemDescriptionCount) = mstructItemDescription
                                    mstructItemDescription = Nothing
                                    lintItemDescriptionCount += 1

                                Next

                                'ItemMarksandNumbers
                                lintItemMarksAndNumbersCount = 0
                                ' Marks and numbers are copied with no field check, so this
                                ' array is filled exactly.
                                ReDim .ItemMarksAndNumbers(lobjItem.ItemMarksAndNumbers.Count - 1)


                                For Each lobjItemMarksAndNumbers In lobjItem.ItemMarksAndNumbers

                                    mstructItemMarksAndNumbers = Nothing
                                    With mstructItemMarksAndNumbers
                                        .JobNumber = lobjItemMarksAndNumbers.JobNumber
                                        .CRNumber = lobjItemMarksAndNumbers.CRNumber
                                        .UserID = lobjItemMarksAndNumbers.UserID
                                        ' ItemNumber again comes from the parent item's
                                        ' SequenceNumber.
                                        .ItemNumber = lobjItem.SequenceNumber
                                        .SequenceNumber = lobjItemMarksAndNumbers.SequenceNumber
                                        .MarksAndNumbers = lobjItemMarksAndNumbers.MarksAndNumbers
                                        .CompleteIndicator = lobjItemMarksAndNumbers.CompleteIndicator
                                        .TaskID = lobjItemMarksAndNumbers.TaskID
                                        .TimeStamp = lobjItemMarksAndNumbers.TimeStamp
                                    End With

                                    'Assign Item MarksandNumbers Array
                                    .ItemMarksAndNumbers(lintItemMarksAndNumbersCount) = mstructItemMarksAndNumbers
                                    mstructItemMarksAndNumbers = Nothing
                                    lintItemMarksAndNumbersCount += 1

                                Next

                                'ItemCASCProduct
                                lintItemCASCProductCount = 0
                                ' CASC products are copied with no field check, so this array
                                ' is filled exactly.
                                ReDim .ItemCASCProducts(lobjItem.ItemCASCProducts.Count - 1)

                                For Each lobjItemCASCProduct In lobjItem.ItemCASCProducts

                                    mstructItemCASCProduct = Nothing
                                    With mstructItemCASCProduct
                                        .JobNumber = lobjItemCASCProduct.JobNumber
                                        .CRNumber = lobjItemCASCProduct.CRNumber
                                        .UserID = lobjItemCASCProduct.UserID
                                        .ItemNumber = lobjItem.SequenceNumber
                                        .SequenceNumber = lobjItemCASCProduct.SequenceNumber
                                        .CASCProductCode = lobjItemCASCProduct.CASCProductCode
                                        .CASCProductQuantity = lobjItemCASCProduct.CASCProductQuantity
                                        .CASCProductUOM = lobjItemCASCProduct.CASCProductUOM
                                        'ItemCASCProudctAdditionals
                                        lintItemCASCProductAdditionalCount = 0
                                        ' Sized for each CASC product, and the counter above
                                        ' is reset for each product, so every product's
                                        ' additional array starts at index 0.
                                        ReDim .ItemCASCProductAdditionals(lobjItemCASCProduct.ItemCASCProductAdditionals.Count - 1)

                                        For Each lobjItemCASCProductAdditional In lobjItemCASCProduct.ItemCASCProductAdditionals

                                            mstructItemCASCProductAdditional = Nothing
                                            With mstructItemCASCProductAdditional
                                                .JobNumber = lobjItemCASCProductAdditional.JobNumber
                                                .CRNumber = lobjItemCASCProductAdditional.CRNumber
                                                .UserID = lobjItemCASCProductAdditional.UserID
                                                .ItemNumber = lobjItem.SequenceNumber
                                                ' SequenceNumber here is the parent CASC product's
                                                ' and ItemNumber is the item's, so each additional
                                                ' entry carries both parent keys. Its own position
                                                ' is held in AdditionalSequenceNumber.
                                                .SequenceNumber = lobjItemCASCProduct.SequenceNumber
                                                .CASCProductCode = lobjItemCASCProductAdditional.CASCProductCode
                                                .AdditionalSequenceNumber = lobjItemCASCProductAdditional.AdditionalSequenceNumber
                                                .CASCCodeOne = lobjItemCASCProductAdditional.CASCCodeOne
                                                .CASCCodeTwo = lobjItemCASCProductAdditional.CASCCodeTwo
                                                .CASCCodeThree = lobjItemCASCProductAdditional.CASCCodeThree
                                                .EndUseDescription1 = lobjItemCASCProductAdditional.EndUseDescription1
                                                .EndUseDescription2 = lobjItemCASCProductAdditional.EndUseDescription2
                                                .EndUseDescription3 = lobjItemCASCProductAdditional.EndUseDescription3
                                                .CompleteIndicator = lobjItemCASCProductAdditional.CompleteIndicator
                                                .TaskID = lobjItemCASCProductAdditional.TaskID
                                                .TimeStamp = lobjItemCASCProductAdditional.TimeStamp
                                            End With
                                            'Assign Item CASCProduct Additional array
                                            .ItemCASCProductAdditionals(lintItemCASCProductAdditionalCount) = mstructItemCASCProductAdditional
                                            mstructItemCASCProductAdditional = Nothing
                                            lintItemCASCProductAdditionalCount += 1
                                        Next

                                        ' Set inside the With before the CASC product is
                                        ' stored in ItemCASCProducts, because its entry is
                                        ' written only there.
                                        .CompleteIndicator = lobjItemCASCProduct.CompleteIndicator
                                        .TaskID = lobjItemCASCProduct.TaskID
                                        .TimeStamp = lobjItemCASCProduct.TimeStamp

                                    End With
                                    'Assign Item CASCProduct array
                                    .ItemCASCProducts(lintItemCASCProductCount) = mstructItemCASCProduct
                                    mstructItemCASCProduct = Nothing
                                    lintItemCASCProductCount += 1

                                Next

                                ' When the item has no certificate, ItemCertificate keeps the
                                ' default value from the reset of mstructItem, and no
                                ' certificate descriptions are sent.
                                If Not lobjItem.ItemCertificate Is Nothing Then
                                    'ItemCertificates 
                                    With .ItemCertificate
                                        ' The keys come from the item, not from
                                        ' ItemCertificate, and ItemNumber is the item's
                                        ' SequenceNumber.
                                        .JobNumber = lobjItem.JobNumber
                                        .CRNumber = lobjItem.CRNumber
                                        .UserID = lobjItem.UserID
                                        .ItemNumber = lobjItem.SequenceNumber
                                        .ItemCertificateQuantity = lobjItem.ItemCertificate.ItemCertificateQuantity
                                        .ItemCertificateUOM = lobjItem.ItemCertificate.ItemCertificateUOM
                                        .ItemValue = lobjItem.ItemCertificate.ItemValue
                                        .CIFFOBAmount = lobjItem.ItemCertificate.CIFFOBAmount
                                        .ManufacturingCostDate = lobjItem.ItemCertificate.ManufacturingCostDate
                                        .TextileCategoryCode = lobjItem.ItemCertificate.TextileCategoryCode
                                        .TextileQuotaQuantity = lobjItem.ItemCertificate.TextileQuotaQuantity
                                        .TextileQuotaUOM = lobjItem.ItemCertificate.TextileQuotaUOM
                                        .ItemInvoiceNumber = lobjItem.ItemCertificate.ItemInvoiceNumber
                                        .ItemInvoiceDate = lobjItem.ItemCertificate.ItemInvoiceDate
                                        .OriginCriterion1 = lobjItem.ItemCertificate.OriginCriterion1
                                        .OriginCriterion2 = lobjItem.ItemCertificate.OriginCriterion2
                                        .OriginCriterion3 = lobjItem.ItemCertificate.OriginCriterion3
                                        .CertificateHSCode = lobjItem.ItemCertificate.CertificateHSCode
                                        .ContentPercent = lobjItem.ItemCertificate.ContentPercent
                                        .CompleteIndicator = lobjItem.ItemCertificate.CompleteIndicator
                                        .TaskID = lobjItem.ItemCertificate.TaskID
                                        .TimeStamp = lobjItem.ItemCertificate.TimeStamp
                                        'ItemCertificate.ItemDescriptions
                                        ReDim .ItemDescriptions(lobjItem.ItemCertificate.ItemDescriptions.Count - 1)
                                        ' Reset for each item, so each certificate's
                                        ' description array is filled from index 0.
                                        lintItemCertificateDescriptionCount = 0
                                        For Each lobjItemCertificateDescription In lobjItem.ItemCertificate.ItemDescriptions
                                            ' A certificate description is copied only when
                                            ' JobNumber, CRNumber, UserID, DescriptionType and
                                            ' Description1 are all non-null and non-empty.
                                            If Not lobjItemCertificateDescription.JobNumber Is Nothing And _
                                                Not lobjItemCertificateDescription.CRNumber Is Nothing And _
                                                Not lobjItemCertificateDescription.UserID Is Nothing And _
                                                Not lobjItemCertificateDescription.DescriptionType Is Nothing And _
                                                Not lobjItemCertificateDescription.Description1 Is Nothing Then

                                                ' Len is used without Trim, so values made only of
                                                ' spaces pass here, unlike the licence, document and
                                                ' item checks. Descriptions that are skipped leave
                                                ' default entries at the end of the certificate's
                                                ' array.
                                                If Len(lobjItemCertificateDescription.JobNumber) <> 0 And _
                                                    Len(lobjItemCertificateDescription.CRNumber) <> 0 And _
                                                    Len(lobjItemCertificateDescription.UserID) <> 0 And _
                                                    Len(lobjItemCertificateDescription.DescriptionType) <> 0 And _
                                                    Len(lobjItemCertificateDescription.Description1) <> 0 Then
                                                    'Validity check

                                                    mstructItemCertificateDescription = Nothing
                                                    With mstructItemCertificateDescription
                                                        .JobNumber = lobjItemCertificateDescription.JobNumber
                                                        .CRNumber = lobjItemCertificateDescription.CRNumber
                                                        .UserID = lobjItemCertificateDescription.UserID
                                                        .ItemNumber = lobjItem.SequenceNumber
                                                        .DescriptionType = lobjItemCertificateDescription.DescriptionType
                                                        .SequenceNumber = lobjItemCertificateDescription.SequenceNumber
                                                        .Description1 = lobjItemCertificateDescription.Description1
                                                        .Description2 = lobjItemCertificateDescription.Description2
                                                        .Description3 = lobjItemCertificateDescription.Description3
                                                        .Description4 = lobjItemCertificateDescription.Description4
                                                        .Description5 = lobjItemCertificateDescription.Description5
                                                        .CompleteIndicator = lobjItemCertificateDescription.CompleteIndicator
                                                        .TaskID = lobjItemCertificateDescription.TaskID
                                                        .TimeStamp = lobjItemCertificateDescription.TimeStamp
                                                    End With
                                                    ' Only the ItemCertificate With is open here, so
                                                    ' this writes into the item certificate's
                                                    ' ItemDescriptions, not into the item's own
                                                    ' descriptions array.
                                                    .ItemDescriptions(lintItemCertificateDescriptionCount) = mstructItemCertificateDescription
                                                    mstructItemCertificateDescription = Nothing
                                                    lintItemCertificateDescriptionCount += 1
                                                End If
                                            End If
                                        Next
                                        mstructItemCertificateDescription = Nothing
                                    End With
                                End If


                                ' Set after the child arrays but before the item is stored in
                                ' Items, because the item's array entry is written only there.
                                .CompleteIndicator = lobjItem.CompleteIndicator
                                .TaskID = lobjItem.TaskID
                                .TimeStamp = lobjItem.TimeStamp
                                .ItemCertficateCDSIndicator = lobjItem.ItemCertficateCDSIndicator
                            End With 'mStructItem

                            'Assign to Item array
                            msOutward.Items(lintItemCount) = mstructItem
                            mstructItem = Nothing
                            ' The counter advances only for items that pass the checks, so
                            ' stored items stay together at the front of Items.
                            lintItemCount += 1
                        End If
                    End If
                End If
            Next
            mstructItem = Nothing

            'Summary
            msOutward.Summary.JobNumber = mobjSummary.JobNumber
            msOutward.Summary.CRNumber = mobjSummary.CRNumber
            msOutward.Summary.UserID = mobjSummary.UserID
            msOutward.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msOutward.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msOutward.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msOutward.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msOutward.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msOutward.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msOutward.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msOutward.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msOutward.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msOutward.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msOutward.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msOutward.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msOutward.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msOutward.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msOutward.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msOutward.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msOutward.Summary.TaskID = mobjSummary.TaskID
            msOutward.Summary.TimeStamp = mobjSummary.TimeStamp

            'Package the object up in a structure
            Dim lobjOutwardDC As QuareVel.Shared.Interfaces.IOutward
            ' A new data component is created for each save and released once Update returns.
            lobjOutwardDC = New QuareVel.DC.OutwardDC
            ' Update is keyed by the JobNumber, CRNumber and UserID of mobjTradeNetMessage,
            ' not by those of mobjHeader. The two sets are copied separately above, and
            ' nothing here checks that they match.
            lobjOutwardDC.Update(msOutward, mobjTradeNetMessage.JobNumber, mobjTradeNetMessage.CRNumber, mobjTradeNetMessage.UserID)
            lobjOutwardDC = Nothing

            ' This line and the dirty reset run only when Update returns without an exception.
            ' If Update fails, no ObjectPersisted event is raised and mblnDirty keeps its
            ' value.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
            ' The flag is cleared after the event is raised, so handlers of the changed event
            ' still see mblnDirty as it was before the save.
            mblnDirty = False

        Catch lobjException As Exception
            'Pass exception up to parent
            Throw lobjException
        End Try

    End Sub
#End Region

#End Region

#End Region

End Class
