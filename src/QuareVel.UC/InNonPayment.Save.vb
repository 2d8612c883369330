Imports TradEConnectUC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Enums
Imports QuareVel.DC

Partial Public Class InNonPayment
    Inherits TradEConnectUC.BusinessBase

#Region "Methods"

    ''' <summary>
    ''' Copies the in-memory business objects into the msInNonPayment record, then hands that
    ''' record to InNonPaymentDC in a single Save call. Every child array is rebuilt with ReDim
    ''' without Preserve. Each call therefore replaces whatever an earlier save left in
    ''' msInNonPayment instead of adding to it. The closing steps run in a fixed order: store,
    ''' raise Changed, clear mblnDirty. A throw at any point skips every step after it.
    ''' </summary>
    Public Sub Save()
        Dim moInNonPaymentDC As IInNonPayment
        Dim lngHeaderRemarksCount As Integer
        Dim lngHeaderCustomsProcCodeCount As Integer
        Dim lngHeaderCustomsProcCodeProcCodeCount As Integer
        Dim lngCargoTransportEquipmentsCount As Integer
        Dim lngLicencesCount As Integer
        Dim lngSupportingDocRefsCount As Integer
        Dim lngInvoicesCount As Integer
        Dim lngItemsCount As Integer
        Dim lngItemDescriptionsCount As Integer
        Dim lngItemMarksAndNumbersCount As Integer
        Dim lngItemCASCProductsCount As Integer
        Dim lngItemCASCProductAdditionalCount As Integer
        Dim ostructHeaderRemark As structHeaderRemarks
        Dim ostructHeaderCustomsProcCode As structHeaderCustomsProcedureCode
        Dim ostructHeaderCustomsProcCodeProcCodeTemp As structHeaderCustomsProcessingCode
        Dim ostructCargoTransportEquipment As structCargoTransportEquipment
        Dim ostructTransport As structTransport
        Dim ostructParty As structParty
        Dim ostructLicence As structLicence
        Dim ostructSupportingDocRef As structSupportingDocumentReference
        Dim ostructInvoice As structInvoice
        Dim ostructItem As structItem
        Dim ostructItemDescription As structItemDescription
        Dim ostructItemMarksAndNumbers As structItemMarksAndNumbers
        Dim ostructItemCASCProducts As structItemCASCProduct
        Dim ostructItemCASCProductAdditional As structItemCASCProductAdditional

        'Declare set of temp child objects - one for each child collection
        Dim oHeaderRemark As HeaderRemarks
        Dim oHeaderCustomsProcCode As HeaderCustomsProcedureCode
        Dim oHeaderCustomsProcCodeProcCode As HeaderCustomsProcessingCode
        Dim oCargoTransportEquipment As CargoTransportEquipment
        Dim oTransport As Transport
        Dim oParty As Party
        Dim oLicence As Licence
        Dim oSupportingDocRef As SupportingDocRef
        Dim oInvoice As Invoice
        Dim oItem As Item
        Dim oItemDescription As ItemDescription
        Dim oItemMarksAndNumbers As ItemMarksAndNumbers
        Dim oItemCASCProducts As ItemCASCProduct
        Dim oItemCASCProductAdditional As ItemCASCProductAdditional

        ' Everything from the first field copy to the dirty-flag reset is inside this Try. A
        ' failure part-way through leaves msInNonPayment partly overwritten with the new
        ' values.
        Try

            'Populate the TradeNet message object
            msInNonPayment.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msInNonPayment.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msInNonPayment.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msInNonPayment.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msInNonPayment.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msInNonPayment.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msInNonPayment.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msInNonPayment.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msInNonPayment.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msInNonPayment.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msInNonPayment.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msInNonPayment.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msInNonPayment.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msInNonPayment.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            msInNonPayment.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            'Populate the Header object
            msInNonPayment.Header.JobNumber = mobjHeader.JobNumber
            msInNonPayment.Header.CRNumber = mobjHeader.CRNumber
            msInNonPayment.Header.UserID = mobjHeader.UserID
            msInNonPayment.Header.MessageReference = mobjHeader.MessageReference
            msInNonPayment.Header.UCRID = mobjHeader.UCRID
            msInNonPayment.Header.UCRDate = mobjHeader.UCRDate
            msInNonPayment.Header.UCRSequence = mobjHeader.UCRSequence
            msInNonPayment.Header.DeclarantID = mobjHeader.DeclarantID
            msInNonPayment.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msInNonPayment.Header.MessageType = mobjHeader.MessageType
            msInNonPayment.Header.DeclarationType = mobjHeader.DeclarationType
            msInNonPayment.Header.ApplicationType = mobjHeader.ApplicationType
            msInNonPayment.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msInNonPayment.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            msInNonPayment.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msInNonPayment.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msInNonPayment.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msInNonPayment.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msInNonPayment.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            msInNonPayment.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msInNonPayment.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msInNonPayment.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msInNonPayment.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msInNonPayment.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msInNonPayment.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msInNonPayment.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msInNonPayment.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msInNonPayment.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msInNonPayment.Header.TaskID = mobjHeader.TaskID
            msInNonPayment.Header.TimeStamp = mobjHeader.TimeStamp
            msInNonPayment.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msInNonPayment.Header.DutyExemptionIndicator = mobjHeader.DutyExemptionIndicator

            'Populate the HeaderRemark object
            '----------------------------------------------------

            ReDim msInNonPayment.HeaderRemarks(mobjHeaderRemarks.Count - 1)

            'Need to populate child collections
            'Iterate through the object collection...
            lngHeaderRemarksCount = 0
            ' Remarks are filtered only on the element being Nothing. No key is checked, so a
            ' remark with blank JobNumber or empty Remarks text is still copied.
            ' lngHeaderRemarksCount ends as the number of non-Nothing remarks.
            For Each oHeaderRemark In mobjHeaderRemarks

                'Test whether the object is nothing
                If Not oHeaderRemark Is Nothing Then
                    'Declare member structure
                    ostructHeaderRemark = Nothing

                    'Populate member structure with object data
                    ostructHeaderRemark.JobNumber = oHeaderRemark.JobNumber
                    ostructHeaderRemark.CRNumber = oHeaderRemark.CRNumber
                    ostructHeaderRemark.UserID = oHeaderRemark.UserID
                    ostructHeaderRemark.SequenceNumber = oHeaderRemark.SequenceNumber
                    ostructHeaderRemark.Remarks = oHeaderRemark.Remarks
                    ostructHeaderRemark.CompleteIndicator = oHeaderRemark.CompleteIndicator
                    ostructHeaderRemark.TaskID = oHeaderRemark.TaskID
                    ostructHeaderRemark.TimeStamp = oHeaderRemark.TimeStamp


                    'Add the member structure to the structure array
                    msInNonPayment.HeaderRemarks(lngHeaderRemarksCount) = ostructHeaderRemark
                    ostructHeaderRemark = Nothing
                    lngHeaderRemarksCount = lngHeaderRemarksCount + 1
                End If
            Next
            ostructHeaderRemark = Nothing
            '----------------------------------------------------

            'Populate the HeaderCustomsProcedureCode  object
            '----------------------------------------------------
            lngHeaderCustomsProcCodeProcCodeCount = 0
            ' The array is sized to the full collection count before any row is filtered. Its
            ' length equals the number of source objects even when some are skipped below.
            ' Kept rows are packed from index 0 in collection order, and
            ' lngHeaderCustomsProcCodeCount ends as the number of slots filled. A count of 0
            ' gives ReDim (-1), which is a zero-length array, so an empty collection saves as
            ' an empty array. Example: 3 codes, one with a blank UserID, give an array of
            ' length 3 with entries written at 0 and 1.
            ReDim msInNonPayment.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)

            'Need to populate child collections
            'Iterate through the object collection...
            lngHeaderCustomsProcCodeCount = 0
            For Each oHeaderCustomsProcCode In mobjHeaderCustomsProcedureCodes

                'Test whether the object is nothing 
                If Not oHeaderCustomsProcCode Is Nothing Then
                    'If Not Oheaders is nothing.... and its a non empty header type then add it to the structure array
                    If Not oHeaderCustomsProcCode.JobNumber Is Nothing And Not oHeaderCustomsProcCode.CRNumber Is Nothing And Not oHeaderCustomsProcCode.UserID Is Nothing Then
                        ' Len is applied without Trim here, so a key holding only spaces
                        ' passes. Example: a JobNumber of " " has Len 1 and the row is kept.
                        ' Licences, supporting documents and items use Len(Trim(...)) and
                        ' would drop that same row.
                        If Len(oHeaderCustomsProcCode.JobNumber) <> 0 And Len(oHeaderCustomsProcCode.CRNumber) <> 0 And Len(oHeaderCustomsProcCode.UserID) <> 0 Then
                            'Declare member structure
                            ostructHeaderCustomsProcCode = Nothing

                            'Populate member structure with object data
                            ostructHeaderCustomsProcCode.JobNumber = oHeaderCustomsProcCode.JobNumber
                            ostructHeaderCustomsProcCode.CRNumber = oHeaderCustomsProcCode.CRNumber
                            ostructHeaderCustomsProcCode.UserID = oHeaderCustomsProcCode.UserID
                            ostructHeaderCustomsProcCode.SequenceNumber = oHeaderCustomsProcCode.SequenceNumber
                            ostructHeaderCustomsProcCode.AdditionalProcedureCode = oHeaderCustomsProcCode.AdditionalProcedureCode
                            ostructHeaderCustomsProcCode.CustomsProcedureCode = oHeaderCustomsProcCode.CustomsProcedureCode
                            ostructHeaderCustomsProcCode.CustomsProcedureShortCode = oHeaderCustomsProcCode.CustomsProcedureShortCode
                            ostructHeaderCustomsProcCode.Description = oHeaderCustomsProcCode.Description

                            ' Each procedure code gets its own processing-code array, sized to
                            ' that code's own collection count. A code with no processing
                            ' codes gets a zero-length array.
                            ReDim ostructHeaderCustomsProcCode.CustomsProcessingCodes(oHeaderCustomsProcCode.HeaderCustomsProcessingCodes.Count - 1)
                            'Need to populate grand child collections
                            lngHeaderCustomsProcCodeProcCodeCount = 0
                            For Each oHeaderCustomsProcCodeProcCode In oHeaderCustomsProcCode.HeaderCustomsProcessingCodes

                                If Not oHeaderCustomsProcCodeProcCode Is Nothing Then
                                    ' The keys are compared with "" here instead of checked
                                    ' with Is Nothing and Len. In Visual Basic a Nothing
                                    ' string compares equal to "", so a Nothing key also drops
                                    ' the row. There is no Trim, so a key made of one space is
                                    ' kept.
                                    If oHeaderCustomsProcCodeProcCode.JobNumber <> "" And oHeaderCustomsProcCodeProcCode.CRNumber <> "" And oHeaderCustomsProcCodeProcCode.UserID <> "" Then
                                        ostructHeaderCustomsProcCodeProcCodeTemp = Nothing
                                        ostructHeaderCustomsProcCodeProcCodeTemp.JobNumber = oHeaderCustomsProcCodeProcCode.JobNumber
                                        ostructHeaderCustomsProcCodeProcCodeTemp.CRNumber = oHeaderCustomsProcCodeProcCode.CRNumber
                                        ostructHeaderCustomsProcCodeProcCodeTemp.UserID = oHeaderCustomsProcCodeProcCode.UserID
                                        ' SequenceNumber and CustomsProcedureCode are read
                                        ' from the parent structure, not from the
                                        ' processing-code object. This keys each processing
                                        ' code under the procedure code that owns it. Those
                                        ' parent fields are assigned above this loop. If the
                                        ' loop ran before them, these two fields would be
                                        ' copied while still unset.
                                        ostructHeaderCustomsProcCodeProcCodeTemp.SequenceNumber = ostructHeaderCustomsProcCode.SequenceNumber
                                        ostructHeaderCustomsProcCodeProcCodeTemp.CustomsProcedureCode = ostructHeaderCustomsProcCode.CustomsProcedureCode
                                        ostructHeaderCustomsProcCodeProcCodeTemp.AdditionalSequenceNumber = oHeaderCustomsProcCodeProcCode.AdditionalSequenceNumber
                                        ostructHeaderCustomsProcCodeProcCodeTemp.ProcessingCodeOne = oHeaderCustomsProcCodeProcCode.ProcessingCodeOne
                                        ostructHeaderCustomsProcCodeProcCodeTemp.ProcessingCodeTwo = oHeaderCustomsProcCodeProcCode.ProcessingCodeTwo
                                        ostructHeaderCustomsProcCodeProcCodeTemp.ProcessingCodeThree = oHeaderCustomsProcCodeProcCode.ProcessingCodeThree
                                        ostructHeaderCustomsProcCodeProcCodeTemp.CompleteIndicator = oHeaderCustomsProcCodeProcCode.CompleteIndicator
                                        ostructHeaderCustomsProcCodeProcCodeTemp.TaskID = oHeaderCustomsProcCodeProcCode.TaskID
                                        ostructHeaderCustomsProcCodeProcCodeTemp.TimeStamp = oHeaderCustomsProcCodeProcCode.TimeStamp
                                        ostructHeaderCustomsProcCode.CustomsProcessingCodes(lngHeaderCustomsProcCodeProcCodeCount) = ostructHeaderCustomsProcCodeProcCodeTemp
                                        ostructHeaderCustomsProcCodeProcCodeTemp = Nothing
                                        lngHeaderCustomsProcCodeProcCodeCount = lngHeaderCustomsProcCodeProcCodeCount + 1
                                    End If
                                End If
                            Next
                            ' All grandchild rows have been processed
                            ostructHeaderCustomsProcCode.CompleteIndicator = oHeaderCustomsProcCode.CompleteIndicator
                            ' The parent's CompleteIndicator, TaskID and TimeStamp come from
                            ' the procedure-code object itself. They are not derived from how
                            ' many processing codes passed the filter.
                            ostructHeaderCustomsProcCode.TaskID = oHeaderCustomsProcCode.TaskID
                            ostructHeaderCustomsProcCode.TimeStamp = oHeaderCustomsProcCode.TimeStamp

                            'Add the parent member structure to the structure array
                            msInNonPayment.HeaderCustomsProcedureCode(lngHeaderCustomsProcCodeCount) = ostructHeaderCustomsProcCode
                            ostructHeaderCustomsProcCode = Nothing
                            lngHeaderCustomsProcCodeCount = lngHeaderCustomsProcCodeCount + 1
                        End If


                    End If
                End If
            Next
            ostructHeaderCustomsProcCode = Nothing
            '----------------------------------------------------

            'Populate the Cargo object
            msInNonPayment.Cargo.JobNumber = mobjCargo.JobNumber
            msInNonPayment.Cargo.CRNumber = mobjCargo.CRNumber
            msInNonPayment.Cargo.UserID = mobjCargo.UserID
            msInNonPayment.Cargo.CargoPackingType = mobjCargo.CargoPackingType
            msInNonPayment.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            msInNonPayment.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msInNonPayment.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msInNonPayment.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory
            msInNonPayment.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            msInNonPayment.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msInNonPayment.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msInNonPayment.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory
            msInNonPayment.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            msInNonPayment.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msInNonPayment.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory
            msInNonPayment.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            msInNonPayment.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msInNonPayment.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msInNonPayment.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msInNonPayment.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msInNonPayment.Cargo.TaskID = mobjCargo.TaskID
            msInNonPayment.Cargo.TimeStamp = mobjCargo.TimeStamp

            'Populate the CargoTransportEquipment object
            'Need to handle a 0 child situation

            ReDim msInNonPayment.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)

            'Need to populate child collections
            'Iterate through the object collection...
            lngCargoTransportEquipmentsCount = 0
            ' Every equipment element is copied in collection order with no key or Nothing
            ' test. The array length and the number of filled slots are both
            ' mobjCargoTransportEquipments.Count.
            For Each oCargoTransportEquipment In mobjCargoTransportEquipments

                'Declare member structure
                ostructCargoTransportEquipment = Nothing

                'Populate member structure with object data
                ostructCargoTransportEquipment.JobNumber = oCargoTransportEquipment.JobNumber
                ostructCargoTransportEquipment.CRNumber = oCargoTransportEquipment.CRNumber
                ostructCargoTransportEquipment.UserID = oCargoTransportEquipment.UserID
                ostructCargoTransportEquipment.SequenceNumber = oCargoTransportEquipment.SequenceNumber
                ostructCargoTransportEquipment.EquipmentID = oCargoTransportEquipment.EquipmentID
                ostructCargoTransportEquipment.TypeCode = oCargoTransportEquipment.TypeCode
                ostructCargoTransportEquipment.SizeCode = oCargoTransportEquipment.SizeCode
                ostructCargoTransportEquipment.SizeTypeCode = oCargoTransportEquipment.SizeTypeCode
                ostructCargoTransportEquipment.EquipmentWeightMeasureNumeric = oCargoTransportEquipment.EquipmentWeightMeasureNumeric
                ostructCargoTransportEquipment.TransportEquipmentSealID = oCargoTransportEquipment.TransportEquipmentSealID
                ostructCargoTransportEquipment.CompleteIndicator = oCargoTransportEquipment.CompleteIndicator
                ostructCargoTransportEquipment.TaskID = oCargoTransportEquipment.TaskID
                ostructCargoTransportEquipment.TimeStamp = oCargoTransportEquipment.TimeStamp

                'Add the parent member structure to the structure array
                msInNonPayment.CargoTransportEquipments(lngCargoTransportEquipmentsCount) = ostructCargoTransportEquipment
                ostructCargoTransportEquipment = Nothing
                lngCargoTransportEquipmentsCount = lngCargoTransportEquipmentsCount + 1
            Next
            ostructCargoTransportEquipment = Nothing

            'Populate the Transport object
            'Need to handle alc ase of 0 Transports being present
            If mobjTransports Is Nothing Then

            Else

            End If

            ReDim msInNonPayment.Transports(mobjTransports.Count - 1)

            'Need to populate child collections
            'Iterate through the object collection...
            lngLicencesCount = 0
            ' lngLicencesCount is the write index for Transports here. It is shared with the
            ' Parties and Licences sections. Each section must set it back to 0 before its own
            ' loop, or its first entry would be written at the previous section's final count.
            For Each oTransport In mobjTransports

                'Test whether the object is nothing
                If Not oTransport Is Nothing Then
                    'Declare member structure
                    ostructTransport = Nothing

                    'Populate member structure with object data
                    ostructTransport.JobNumber = oTransport.JobNumber
                    ostructTransport.CRNumber = oTransport.CRNumber
                    ostructTransport.UserID = oTransport.UserID
                    ostructTransport.SequenceNumber = oTransport.SequenceNumber
                    ostructTransport.Direction = oTransport.Direction
                    ostructTransport.TransportModeCode = oTransport.TransportModeCode
                    ostructTransport.TransportID = oTransport.TransportID
                    ostructTransport.VesselName = oTransport.VesselName
                    ostructTransport.MAWBOUCROBLNumber = oTransport.MAWBOUCROBLNumber
                    ostructTransport.VesselLocationShortCode = oTransport.VesselLocationShortCode
                    ostructTransport.VesselLocationCode = oTransport.VesselLocationCode
                    ostructTransport.VesselLocationName = oTransport.VesselLocationName
                    ostructTransport.ArrivalDate = oTransport.ArrivalDate
                    ostructTransport.LoadingPort = oTransport.LoadingPort
                    ostructTransport.VesselType = oTransport.VesselType
                    ostructTransport.NetRegisterTonnage = oTransport.NetRegisterTonnage
                    ostructTransport.VesselNationality = oTransport.VesselNationality
                    ostructTransport.TowingVesselID = oTransport.TowingVesselID
                    ostructTransport.TowingVesselName = oTransport.TowingVesselName
                    ostructTransport.LoadingNextPort = oTransport.LoadingNextPort
                    ostructTransport.LoadingFinalPort = oTransport.LoadingFinalPort
                    ostructTransport.DepartureDate = oTransport.DepartureDate
                    ostructTransport.DischargePort = oTransport.DischargePort
                    ostructTransport.FinalDestinationCountry = oTransport.FinalDestinationCountry
                    ostructTransport.CompleteIndicator = oTransport.CompleteIndicator
                    ostructTransport.TaskID = oTransport.TaskID
                    ostructTransport.TimeStamp = oTransport.TimeStamp


                    'Add the member structure to the structure array
                    msInNonPayment.Transports(lngLicencesCount) = ostructTransport
                    ostructTransport = Nothing
                    lngLicencesCount = lngLicencesCount + 1
                End If
            Next
            ostructTransport = Nothing

            'Populate the Party object
            'Need to handle a 0 child situation

            ReDim msInNonPayment.Parties(mobjParties.Count - 1)

            'Need to populate child collections
            'Iterate through the object collection...
            lngLicencesCount = 0
            ' The reset of lngLicencesCount just above this loop is what makes Parties start
            ' at index 0. Without it, parties would be written after the number of transports
            ' copied. Example: 2 transports would put the first party at index 2. Every party
            ' element is copied; there is no key filter, so slot i holds collection element i.
            For Each oParty In mobjParties

                'Declare member structure
                ostructParty = Nothing

                'Populate member structure with object data
                ostructParty.JobNumber = oParty.JobNumber
                ostructParty.CRNumber = oParty.CRNumber
                ostructParty.UserID = oParty.UserID
                ostructParty.Type = oParty.Type
                ostructParty.ShortCode = oParty.ShortCode
                ostructParty.ICNumber = oParty.ICNumber
                ostructParty.Name1 = oParty.Name1
                ostructParty.Name2 = oParty.Name2
                ostructParty.Name3 = oParty.Name3
                ostructParty.TelephoneNumber = oParty.TelephoneNumber
                ostructParty.PartyCRNumber = oParty.PartyCRNumber
                ostructParty.PartyName1 = oParty.PartyName1
                ostructParty.PartyName2 = oParty.PartyName2
                ostructParty.PartyName3 = oParty.PartyName3
                ostructParty.PartyAddress1 = oParty.PartyAddress1
                ostructParty.PartyAddress2 = oParty.PartyAddress2
                ostructParty.PartyAddress3 = oParty.PartyAddress3
                ostructParty.CityName = oParty.CityName
                ostructParty.CountrySubentityCode = oParty.CountrySubentityCode
                ostructParty.CountrySubentity = oParty.CountrySubentity
                ostructParty.PostalZone = oParty.PostalZone
                ostructParty.CountryCode = oParty.CountryCode
                ostructParty.CompleteIndicator = oParty.CompleteIndicator
                ostructParty.TaskID = oParty.TaskID
                ostructParty.TimeStamp = oParty.TimeStamp

                'Add the parent member structure to the structure array
                msInNonPayment.Parties(lngLicencesCount) = ostructParty
                ostructParty = Nothing
                lngLicencesCount = lngLicencesCount + 1
            Next
            ostructParty = Nothing

            'Populate the Licence object
            'Need to handle a 0 child situation

            ReDim msInNonPayment.Licences(mobjLicences.Count - 1)

            'Need to populate child collections
            'Iterate through the object collection...
            lngLicencesCount = 0
            ' A licence is copied only when JobNumber, CRNumber, UserID and IDNumber are all
            ' non-Nothing and, after Trim, non-empty. IDNumber is part of this test, so a
            ' licence row without an ID is dropped even when its job keys are set. Example:
            ' IDNumber "  " trims to length 0 and the row is skipped. The array was sized to
            ' mobjLicences.Count, so its length stays the full count.
            For Each oLicence In mobjLicences

                'Test if primary keys have been populated
                If Not oLicence.JobNumber Is Nothing And Not oLicence.CRNumber Is Nothing And Not oLicence.UserID Is Nothing And Not oLicence.IDNumber Is Nothing Then
                    'If not nothing and ID are not blank and correctly populated, add to the structure
                    If Len(Trim(oLicence.JobNumber)) <> 0 And Len(Trim(oLicence.CRNumber)) <> 0 And Len(Trim(oLicence.UserID)) <> 0 And Len(Trim(oLicence.IDNumber)) <> 0 Then

                        'Declare member structure
                        ostructLicence = Nothing

                        'Populate member structure with object data
                        ostructLicence.JobNumber = oLicence.JobNumber
                        ostructLicence.CRNumber = oLicence.CRNumber
                        ostructLicence.UserID = oLicence.UserID
                        ostructLicence.SequenceNumber = oLicence.SequenceNumber
                        ostructLicence.IDNumber = oLicence.IDNumber
                        ostructLicence.CompleteIndicator = oLicence.CompleteIndicator
                        ostructLicence.TaskID = oLicence.TaskID
                        ostructLicence.TimeStamp = oLicence.TimeStamp

                        'Add the parent member structure to the structure array
                        msInNonPayment.Licences(lngLicencesCount) = ostructLicence
                        ostructLicence = Nothing
                        lngLicencesCount = lngLicencesCount + 1
                    End If
                End If
            Next
            ostructLicence = Nothing

            'Populate the SupportingDocRefs object
            'Need to handle a 0 child situation

            ReDim msInNonPayment.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)

            lngSupportingDocRefsCount = 0
            ' Same rule as licences, with DocumentID as the fourth required key. JobNumber,
            ' CRNumber, UserID and DocumentID must each be non-Nothing and non-blank after
            ' Trim. FileName is not tested, so a reference with a DocumentID but no file name
            ' is still copied. lngSupportingDocRefsCount ends as the number of references
            ' written.
            For Each oSupportingDocRef In mobjSupportingDocRefs
                'Test if primary keys have been populated
                If Not oSupportingDocRef.JobNumber Is Nothing And Not oSupportingDocRef.CRNumber Is Nothing And Not oSupportingDocRef.UserID Is Nothing And Not oSupportingDocRef.DocumentID Is Nothing Then
                    'If not nothing and ID are not blank and correctly populated, add to the structure
                    If Len(Trim(oSupportingDocRef.JobNumber)) <> 0 And Len(Trim(oSupportingDocRef.CRNumber)) <> 0 And Len(Trim(oSupportingDocRef.UserID)) <> 0 And Len(Trim(oSupportingDocRef.DocumentID)) <> 0 Then
                        'Declare member structure
                        ostructSupportingDocRef = Nothing

                        'Populate member structure with object data
                        ostructSupportingDocRef.JobNumber = oSupportingDocRef.JobNumber
                        ostructSupportingDocRef.CRNumber = oSupportingDocRef.CRNumber
                        ostructSupportingDocRef.UserID = oSupportingDocRef.UserID
                        ostructSupportingDocRef.SequenceNumber = oSupportingDocRef.SequenceNumber
                        ostructSupportingDocRef.DocumentID = oSupportingDocRef.DocumentID
                        ostructSupportingDocRef.FileName = oSupportingDocRef.FileName
                        ostructSupportingDocRef.CompleteIndicator = oSupportingDocRef.CompleteIndicator
                        ostructSupportingDocRef.TaskID = oSupportingDocRef.TaskID
                        ostructSupportingDocRef.TimeStamp = oSupportingDocRef.TimeStamp

                        msInNonPayment.SupportingDocumentReferences(lngSupportingDocRefsCount) = ostructSupportingDocRef
                        ostructSupportingDocRef = Nothing
                        lngSupportingDocRefsCount = lngSupportingDocRefsCount + 1
                    End If
                End If
            Next
            ostructSupportingDocRef = Nothing

            'Populate the Invoices object
            'Need to handle a 0 child situation

            ReDim msInNonPayment.Invoices(mobjInvoices.Count - 1)

            lngInvoicesCount = 0
            ' Every invoice is copied with no key filter. Slot i holds invoice i and
            ' lngInvoicesCount ends equal to mobjInvoices.Count. The charge, percent and total
            ' fields are copied as they stand; nothing here recomputes FOB, C and F, CIF or
            ' CustomValue from them.
            For Each oInvoice In mobjInvoices
                'Declare member structure
                ostructInvoice = Nothing

                'Populate member structure with object data
                ostructInvoice.JobNumber = oInvoice.JobNumber
                ostructInvoice.CRNumber = oInvoice.CRNumber
                ostructInvoice.UserID = oInvoice.UserID
                ostructInvoice.SequenceNumber = oInvoice.SequenceNumber

                ostructInvoice.InvoiceNumber = oInvoice.InvoiceNumber
                ostructInvoice.InvoiceDate = oInvoice.InvoiceDate
                ostructInvoice.InvoiceDateText = oInvoice.InvoiceDateText
                ostructInvoice.AdValoremRateIndicator = oInvoice.AdValoremRateIndicator
                ostructInvoice.SupplierImporterRelationshipOtherThanOrdinary = oInvoice.SupplierImporterRelationshipOtherThanOrdinary
                ostructInvoice.SupplierManufacturerShortCode = oInvoice.SupplierManufacturerShortCode
                ostructInvoice.SupplierManufacturerCode = oInvoice.SupplierManufacturerCode
                ostructInvoice.SupplierManufacturerName1 = oInvoice.SupplierManufacturerName1
                ostructInvoice.SupplierManufacturerName2 = oInvoice.SupplierManufacturerName2
                ostructInvoice.SupplierManufacturerName3 = oInvoice.SupplierManufacturerName3
                ostructInvoice.UnitPriceTermType = oInvoice.UnitPriceTermType
                ostructInvoice.TotalInvoiceAmount = oInvoice.TotalInvoiceAmount
                ostructInvoice.TotalInvoiceCurrencyCode = oInvoice.TotalInvoiceCurrencyCode
                ostructInvoice.TotalInvoiceExchangeRate = oInvoice.TotalInvoiceExchangeRate
                ostructInvoice.OptionalItemChargeAmount = oInvoice.OptionalItemChargeAmount
                ostructInvoice.OptionalItemChargeCurrencyCode = oInvoice.OptionalItemChargeCurrencyCode
                ostructInvoice.OptionalItemChargeExchangeRate = oInvoice.OptionalItemChargeExchangeRate
                ostructInvoice.FreightChargeAmount = oInvoice.FreightChargeAmount
                ostructInvoice.FreightChargeCurrencyCode = oInvoice.FreightChargeCurrencyCode
                ostructInvoice.FreightChargeExchangeRate = oInvoice.FreightChargeExchangeRate
                ostructInvoice.FreightChargePercent = oInvoice.FreightChargePercent

                ostructInvoice.InsuranceChargeAmount = oInvoice.InsuranceChargeAmount
                ostructInvoice.InsuranceChargeCurrencyCode = oInvoice.InsuranceChargeCurrencyCode
                ostructInvoice.InsuranceChargeExchangeRate = oInvoice.InsuranceChargeExchangeRate
                ostructInvoice.InsuranceChargePercent = oInvoice.InsuranceChargePercent
                ostructInvoice.OtherTaxableChargeAmount = oInvoice.OtherTaxableChargeAmount
                ostructInvoice.OtherTaxableChargeCurrencyCode = oInvoice.OtherTaxableChargeCurrencyCode
                ostructInvoice.OtherTaxableChargeExchangeRate = oInvoice.OtherTaxableChargeExchangeRate
                ostructInvoice.OtherTaxableChargePercent = oInvoice.OtherTaxableChargePercent
                ostructInvoice.OtherTaxableCommissionChargeAmount = oInvoice.OtherTaxableCommissionChargeAmount
                ostructInvoice.OtherTaxableCommissionChargeCurrencyCode = oInvoice.OtherTaxableCommissionChargeCurrencyCode
                ostructInvoice.OtherTaxableCommissionChargeExchangeRate = oInvoice.OtherTaxableCommissionChargeExchangeRate
                ostructInvoice.OtherTaxableCommissionChargePercent = oInvoice.OtherTaxableCommissionChargePercent
                ostructInvoice.OtherTaxableDiscountChargeAmount = oInvoice.OtherTaxableDiscountChargeAmount
                ostructInvoice.OtherTaxableDiscountChargeCurrencyCode = oInvoice.OtherTaxableDiscountChargeCurrencyCode
                ostructInvoice.OtherTaxableDiscountChargeExchangeRate = oInvoice.OtherTaxableDiscountChargeExchangeRate
                ostructInvoice.OtherTaxableDiscountChargePercent = oInvoice.OtherTaxableDiscountChargePercent
                ostructInvoice.OtherTaxableOthersChargeAmount = oInvoice.OtherTaxableOthersChargeAmount
                ostructInvoice.OtherTaxableOthersChargeCurrencyCode = oInvoice.OtherTaxableOthersChargeCurrencyCode
                ostructInvoice.OtherTaxableOthersChargeExchangeRate = oInvoice.OtherTaxableOthersChargeExchangeRate
                ostructInvoice.OtherTaxableOthersChargePercent = oInvoice.OtherTaxableOthersChargePercent
                ostructInvoice.FOBAmount = oInvoice.FOBAmount
                ostructInvoice.CAndFAmount = oInvoice.CAndFAmount
                ostructInvoice.CIFAmount = oInvoice.CIFAmount
                ostructInvoice.CustomValue = oInvoice.CustomValue
                ostructInvoice.UseInvoiceIndicator = oInvoice.UseInvoiceIndicator
                ostructInvoice.VehicleIndicator = oInvoice.VehicleIndicator
                ostructInvoice.CompleteIndicator = oInvoice.CompleteIndicator
                ostructInvoice.TaskID = oInvoice.TaskID
                ostructInvoice.TimeStamp = oInvoice.TimeStamp

                msInNonPayment.Invoices(lngInvoicesCount) = ostructInvoice
                ostructInvoice = Nothing
                lngInvoicesCount = lngInvoicesCount + 1
            Next
            ostructInvoice = Nothing

            'Populate the Items object
            'Need to handle a 0 child situation

            ReDim msInNonPayment.Items(mobjItems.TotalItemCount() - 1)

            ' Items was sized from mobjItems.TotalItemCount() rather than a Count property.
            ' The length is whatever that method returns, and kept items are packed from index
            ' 0 via lngItemsCount. Each item's description, marks and CASC arrays are rebuilt
            ' inside the loop, so no grandchild array is shared between items.
            lngItemsCount = 0
            ' Both counters are also set back to 0 inside the loop, per item and per CASC
            ' product respectively. Those inner resets decide where each grandchild array
            ' starts.
            lngItemDescriptionsCount = 0
            lngItemCASCProductAdditionalCount = 0
            'Need to populate child collections
            'Iterate through the object collection...
            For Each oItem In mobjItems
                'Test whether the object is nothing 
                If Not oItem Is Nothing Then
                    'If not Oitem is nothing and its a non empty Item type then add it to the structure array.. check if primary is key populated
                    If Not oItem.JobNumber Is Nothing And Not oItem.CRNumber Is Nothing And Not oItem.UserID Is Nothing And Not oItem.HSCode Is Nothing Then
                        ' An item also needs a non-blank HSCode after Trim, in addition to
                        ' JobNumber, CRNumber and UserID. An item without an HS code is not
                        ' saved, and none of its descriptions, marks or CASC products are
                        ' saved either. Those are copied only inside this branch.
                        If Len(Trim(oItem.JobNumber)) <> 0 And Len(Trim(oItem.CRNumber)) <> 0 And Len(Trim(oItem.UserID)) <> 0 And Len(Trim(oItem.HSCode)) <> 0 Then

                            'Declare member structure
                            ostructItem = Nothing

                            'Populate member structure with object data
                            ostructItem.JobNumber = oItem.JobNumber
                            ostructItem.CRNumber = oItem.CRNumber
                            ostructItem.UserID = oItem.UserID
                            ostructItem.SequenceNumber = oItem.SequenceNumber
                            ostructItem.HSCode = oItem.HSCode
                            ostructItem.ShortCode = oItem.ShortCode
                            ostructItem.HSType = oItem.HSType
                            ostructItem.DutyRateType = oItem.DutyRateType
                            ostructItem.DutiableIndicator = oItem.DutiableIndicator
                            ostructItem.ControlledIndicator = oItem.ControlledIndicator
                            ostructItem.ItemQuantity = oItem.ItemQuantity
                            ostructItem.ItemUOM = oItem.ItemUOM
                            ostructItem.TotalDutiableQuantity = oItem.TotalDutiableQuantity
                            ostructItem.TotalDutiableUOM = oItem.TotalDutiableUOM
                            ostructItem.DutiableQuantity = oItem.DutiableQuantity
                            ostructItem.DutiableUOM = oItem.DutiableUOM
                            ostructItem.AlcoholPercentQuantity = oItem.AlcoholPercentQuantity
                            ostructItem.AlcoholPercentUOM = oItem.AlcoholPercentUOM
                            ostructItem.CountryOrigin = oItem.CountryOrigin
                            ostructItem.CIFFOBAmount = oItem.CIFFOBAmount
                            ostructItem.LastSellingPriceAmount = oItem.LastSellingPriceAmount
                            ostructItem.UnitPriceAmount = oItem.UnitPriceAmount
                            ostructItem.UnitPriceCurrencyCode = oItem.UnitPriceCurrencyCode
                            ostructItem.UnitPriceExchangeRate = oItem.UnitPriceExchangeRate
                            ostructItem.OptionalItemChargeAmount = oItem.OptionalItemChargeAmount
                            ostructItem.OptionalItemChargeCurrencyCode = oItem.OptionalItemChargeCurrencyCode
                            ostructItem.OptionalItemChargeExchangeRate = oItem.OptionalItemChargeExchangeRate
                            ostructItem.BrandName = oItem.BrandName
                            ostructItem.ModelDescription = oItem.ModelDescription
                            ostructItem.DangerousGoodsIndicator = oItem.DangerousGoodsIndicator
                            ostructItem.OuterPackQuantity = oItem.OuterPackQuantity
                            ostructItem.OuterPackUOM = oItem.OuterPackUOM
                            ostructItem.InPackQuantity = oItem.InPackQuantity
                            ostructItem.InPackUOM = oItem.InPackUOM
                            ostructItem.InnerPackQuantity = oItem.InnerPackQuantity
                            ostructItem.InnerPackUOM = oItem.InnerPackUOM
                            ostructItem.InmostPackQuantity = oItem.InmostPackQuantity
                            ostructItem.InmostPackUOM = oItem.InmostPackUOM
                            ostructItem.CurrentLotNumber = oItem.CurrentLotNumber
                            ostructItem.PreviousLotNumber = oItem.PreviousLotNumber
                            ostructItem.Marking = oItem.Marking
                            ostructItem.InMAWBOUCROBLNumber = oItem.InMAWBOUCROBLNumber
                            ostructItem.OutMAWBOUCROBLNumber = oItem.OutMAWBOUCROBLNumber
                            ostructItem.InHAWBHUCRHBLNumber = oItem.InHAWBHUCRHBLNumber
                            ostructItem.OutHAWBHUCRHBLNumber = oItem.OutHAWBHUCRHBLNumber
                            ostructItem.ItemInvoiceNumber = oItem.ItemInvoiceNumber
                            ostructItem.EngineCapacityValue = oItem.EngineCapacityValue
                            ostructItem.EngineCapacityCode = oItem.EngineCapacityCode
                            ostructItem.VehicleType = oItem.VehicleType
                            ostructItem.VehicleRegistrationNumber = oItem.VehicleRegistrationNumber
                            ostructItem.OriginalRegistrationDate = oItem.OriginalRegistrationDate
                            ostructItem.PreferentialCode = oItem.PreferentialCode
                            ostructItem.GoodsServicesTaxPercent = oItem.GoodsServicesTaxPercent
                            ostructItem.GoodsServicesTaxAmount = oItem.GoodsServicesTaxAmount
                            ostructItem.ExciseDutyRateValue = oItem.ExciseDutyRateValue
                            ostructItem.ExciseDutyRateUOM = oItem.ExciseDutyRateUOM
                            ostructItem.ExciseDutyRateAmount = oItem.ExciseDutyRateAmount
                            ostructItem.CustomsDutyRateValue = oItem.CustomsDutyRateValue
                            ostructItem.CustomsDutyRateUOM = oItem.CustomsDutyRateUOM
                            ostructItem.CustomsDutyRateAmount = oItem.CustomsDutyRateAmount
                            ostructItem.OtherTaxRateValue = oItem.OtherTaxRateValue
                            ostructItem.OtherTaxRateUOM = oItem.OtherTaxRateUOM
                            ostructItem.OtherTaxAmount = oItem.OtherTaxAmount
                            ostructItem.GoodsServicesTaxRefundAmount = oItem.GoodsServicesTaxRefundAmount
                            ostructItem.ExciseDutyRefundAmount = oItem.ExciseDutyRefundAmount
                            ostructItem.CustomsDutyRefundAmount = oItem.CustomsDutyRefundAmount
                            ostructItem.OtherTaxRefundAmount = oItem.OtherTaxRefundAmount

                            ' This counter must go back to 0 for every item, because it
                            ' indexes the new ItemDescriptions array created on the next line.
                            ' If it carried over from the previous item, the first description
                            ' would land past the end of a shorter array.
                            lngItemDescriptionsCount = 0
                            ReDim ostructItem.ItemDescriptions(oItem.ItemDescriptions.Count - 1)
                            'Need to populate grand child collections
                            For Each oItemDescription In oItem.ItemDescriptions

                                'Add item description entries to structure only if primary key has been populated and they are not blank
                                If Not oItemDescription.JobNumber Is Nothing And Not oItemDescription.CRNumber Is Nothing And Not oItemDescription.UserID Is Nothing Then
                                    ' DescriptionType and Description1 must also be non-empty
                                    ' for a description to be kept. Len returns 0 for a
                                    ' Nothing string, so a Nothing DescriptionType or
                                    ' Description1 drops the row as well. Description2 to
                                    ' Description11 are not tested and may be empty.
                                    If Len(oItemDescription.JobNumber) <> 0 And Len(oItemDescription.CRNumber) <> 0 And Len(oItemDescription.UserID) <> 0 And Len(oItemDescription.DescriptionType) <> 0 And Len(oItemDescription.Description1) <> 0 Then
                                        ostructItemDescription = Nothing
                                        ostructItemDescription.JobNumber = oItemDescription.JobNumber
                                        ostructItemDescription.CRNumber = oItemDescription.CRNumber
                                        ostructItemDescription.UserID = oItemDescription.UserID
                                        ' ItemNumber comes from the owning item's
                                        ' SequenceNumber, not from the description object.
                                        ' This links each description to its parent item. The
                                        ' same rule applies to marks and numbers, CASC
                                        ' products and CASC additionals.
                                        ostructItemDescription.ItemNumber = oItem.SequenceNumber

                                        ostructItemDescription.DescriptionType = oItemDescription.DescriptionType
                                        ostructItemDescription.SequenceNumber = oItemDescription.SequenceNumber
                                        ostructItemDescription.Description1 = oItemDescription.Description1
                                        ostructItemDescription.Description2 = oItemDescription.Description2
                                        ostructItemDescription.Description3 = oItemDescription.Description3
                                        ostructItemDescription.Description4 = oItemDescription.Description4
                                        ostructItemDescription.Description5 = oItemDescription.Description5
                                        ostructItemDescription.Description6 = oItemDescription.Description6
                                        ostructItemDescription.Description7 = oItemDescription.Description7
                                        ostructItemDescription.Description8 = oItemDescription.Description8
                                        ostructItemDescription.Description9 = oItemDescription.Description9
                                        ostructItemDescription.Description10 = oItemDescription.Description10
                                        ostructItemDescription.Description11 = oItemDescription.Description11
                                        ostructItemDescription.CompleteIndicator = oItemDescription.CompleteIndicator
                                        ostructItemDescription.TaskID = oItemDescription.TaskID
                                        ostructItemDescription.TimeStamp = oItemDescription.TimeStamp
                                        ostructItem.ItemDescriptions(lngItemDescriptionsCount) = ostructItemDescription
                                        ostructItemDescription = Nothing
                                        lngItemDescriptionsCount = lngItemDescriptionsCount + 1
                                    End If
                                End If
                            Next

                            'Need to populate grand child collections
                            'REMEMBER to reset the grandchild array count!!
                            lngItemMarksAndNumbersCount = 0
                            ' The marks array is sized to this item's full collection count. A
                            ' row is kept only when JobNumber, CRNumber and UserID are all
                            ' non-Nothing and non-empty; there is no Trim, so space-only keys
                            ' are kept.
                            ReDim ostructItem.ItemMarksAndNumbers(oItem.ItemMarksAndNumbers.Count - 1)
                            For Each oItemMarksAndNumbers In oItem.ItemMarksAndNumbers
                                'Check primary key has been populated and the structure isn't an empty structure before adding
                                If Not oItemMarksAndNumbers.JobNumber Is Nothing And Not oItemMarksAndNumbers.CRNumber Is Nothing And Not oItemMarksAndNumbers.UserID Is Nothing Then
                                    If Len(oItemMarksAndNumbers.JobNumber) <> 0 And Len(oItemMarksAndNumbers.CRNumber) <> 0 And Len(oItemMarksAndNumbers.UserID) <> 0 Then
                                        ostructItemMarksAndNumbers = Nothing
                                        ostructItemMarksAndNumbers.JobNumber = oItemMarksAndNumbers.JobNumber
                                        ostructItemMarksAndNumbers.CRNumber = oItemMarksAndNumbers.CRNumber
                                        ostructItemMarksAndNumbers.UserID = oItemMarksAndNumbers.UserID
                                        ostructItemMarksAndNumbers.ItemNumber = oItem.SequenceNumber

                                        ostructItemMarksAndNumbers.SequenceNumber = oItemMarksAndNumbers.SequenceNumber
                                        ostructItemMarksAndNumbers.MarksAndNumbers = oItemMarksAndNumbers.MarksAndNumbers
                                        ostructItemMarksAndNumbers.CompleteIndicator = oItemMarksAndNumbers.CompleteIndicator
                                        ostructItemMarksAndNumbers.TaskID = oItemMarksAndNumbers.TaskID
                                        ostructItemMarksAndNumbers.TimeStamp = oItemMarksAndNumbers.TimeStamp
                                        ostructItem.ItemMarksAndNumbers(lngItemMarksAndNumbersCount) = ostructItemMarksAndNumbers
                                        ostructItemMarksAndNumbers = Nothing
                                        lngItemMarksAndNumbersCount = lngItemMarksAndNumbersCount + 1
                                    End If
                                End If
                            Next

                            'Need to populate grand child collections
                            'REMEMBER to reset the grandchild array count!!
                            lngItemCASCProductsCount = 0
                            ' CASC products use the same key rule as marks and numbers. A
                            ' product that fails it is dropped together with all of its
                            ' additionals. The additionals are copied only inside this branch.
                            ReDim ostructItem.ItemCASCProducts(oItem.ItemCASCProducts.Count - 1)
                            For Each oItemCASCProducts In oItem.ItemCASCProducts
                                If Not oItemCASCProducts.JobNumber Is Nothing And Not oItemCASCProducts.CRNumber Is Nothing And Not oItemCASCProducts.UserID Is Nothing Then
                                    If Len(oItemCASCProducts.JobNumber) <> 0 And Len(oItemCASCProducts.CRNumber) <> 0 And Len(oItemCASCProducts.UserID) <> 0 Then
                                        ostructItemCASCProducts = Nothing
                                        ostructItemCASCProducts.JobNumber = oItemCASCProducts.JobNumber
                                        ostructItemCASCProducts.CRNumber = oItemCASCProducts.CRNumber
                                        ostructItemCASCProducts.UserID = oItemCASCProducts.UserID
                                        ostructItemCASCProducts.ItemNumber = oItem.SequenceNumber

                                        ostructItemCASCProducts.SequenceNumber = oItemCASCProducts.SequenceNumber
                                        ostructItemCASCProducts.CASCProductCode = oItemCASCProducts.CASCProductCode
                                        ostructItemCASCProducts.CASCProductQuantity = oItemCASCProducts.CASCProductQuantity
                                        ostructItemCASCProducts.CASCProductUOM = oItemCASCProducts.CASCProductUOM

                                        ' This counter is reset for every CASC product because
                                        ' it indexes that product's own
                                        ' ItemCASCProductAdditionals array. Example: if
                                        ' product 1 kept 2 additionals and this reset were
                                        ' gone, product 2's first additional would be written
                                        ' at index 2.
                                        lngItemCASCProductAdditionalCount = 0
                                        ' The array is sized to this product's additional
                                        ' count before filtering. An additional with a blank
                                        ' or Nothing JobNumber, CRNumber or UserID is skipped
                                        ' and the array length stays the same.
                                        ReDim ostructItemCASCProducts.ItemCASCProductAdditionals(oItemCASCProducts.ItemCASCProductAdditionals.Count - 1)
                                        For Each oItemCASCProductAdditional In oItemCASCProducts.ItemCASCProductAdditionals
                                            If Not oItemCASCProductAdditional.JobNumber Is Nothing And Not oItemCASCProductAdditional.CRNumber Is Nothing And Not oItemCASCProductAdditional.UserID Is Nothing Then
                                                If Len(oItemCASCProductAdditional.JobNumber) <> 0 And Len(oItemCASCProductAdditional.CRNumber) <> 0 And Len(oItemCASCProductAdditional.UserID) <> 0 Then
                                                    ostructItemCASCProductAdditional = Nothing
                                                    ostructItemCASCProductAdditional.JobNumber = oItemCASCProductAdditional.JobNumber
                                                    ostructItemCASCProductAdditional.CRNumber = oItemCASCProductAdditional.CRNumber
                                                    ostructItemCASCProductAdditional.UserID = oItemCASCProductAdditional.UserID
                                                    ' ItemNumber is the enclosing item's SequenceNumber,
                                                    ' two levels up. It is not taken from the CASC
                                                    ' product.
                                                    ostructItemCASCProductAdditional.ItemNumber = oItem.SequenceNumber

                                                    ' SequenceNumber is taken from the owning CASC
                                                    ' product. The additional's own order goes in
                                                    ' AdditionalSequenceNumber. Each additional is
                                                    ' therefore keyed by item number, product sequence
                                                    ' and additional sequence together.
                                                    ostructItemCASCProductAdditional.SequenceNumber = oItemCASCProducts.SequenceNumber
                                                    ostructItemCASCProductAdditional.CASCProductCode = oItemCASCProductAdditional.CASCProductCode
                                                    ostructItemCASCProductAdditional.AdditionalSequenceNumber = oItemCASCProductAdditional.AdditionalSequenceNumber
                                                    ostructItemCASCProductAdditional.CASCCodeOne = oItemCASCProductAdditional.CASCCodeOne
                                                    ostructItemCASCProductAdditional.CASCCodeTwo = oItemCASCProductAdditional.CASCCodeTwo
                                                    ostructItemCASCProductAdditional.CASCCodeThree = oItemCASCProductAdditional.CASCCodeThree
                                                    ostructItemCASCProductAdditional.EndUseDescription1 = oItemCASCProductAdditional.EndUseDescription1
                                                    ostructItemCASCProductAdditional.EndUseDescription2 = oItemCASCProductAdditional.EndUseDescription2
                                                    ostructItemCASCProductAdditional.EndUseDescription3 = oItemCASCProductAdditional.EndUseDescription3
                                                    ostructItemCASCProductAdditional.CompleteIndicator = oItemCASCProductAdditional.CompleteIndicator
                                                    ostructItemCASCProductAdditional.TaskID = oItemCASCProductAdditional.TaskID
                                                    ostructItemCASCProductAdditional.TimeStamp = oItemCASCProductAdditional.TimeStamp
                                                    ostructItemCASCProducts.ItemCASCProductAdditionals(lngItemCASCProductAdditionalCount) = ostructItemCASCProductAdditional
                                                    ostructItemCASCProductAdditional = Nothing
                                                    lngItemCASCProductAdditionalCount = lngItemCASCProductAdditionalCount + 1
                                                End If
                                            End If
                                        Next

                                        ostructItemCASCProducts.CompleteIndicator = oItemCASCProducts.CompleteIndicator
                                        ostructItemCASCProducts.TaskID = oItemCASCProducts.TaskID
                                        ostructItemCASCProducts.TimeStamp = oItemCASCProducts.TimeStamp
                                        ostructItem.ItemCASCProducts(lngItemCASCProductsCount) = ostructItemCASCProducts
                                        ostructItemCASCProducts = Nothing
                                        lngItemCASCProductsCount = lngItemCASCProductsCount + 1
                                    End If
                                End If
                            Next

                            ' The item's CompleteIndicator, TaskID and TimeStamp are the item
                            ' object's own values. They do not reflect whether its
                            ' descriptions, marks or CASC products were kept or skipped.
                            ostructItem.CompleteIndicator = oItem.CompleteIndicator
                            ostructItem.TaskID = oItem.TaskID
                            ostructItem.TimeStamp = oItem.TimeStamp

                            'Add the parent member structure to the structure array
                            msInNonPayment.Items(lngItemsCount) = ostructItem
                            ostructItem = Nothing
                            lngItemsCount = lngItemsCount + 1
                        End If
                    End If
                End If
            Next
            ostructItem = Nothing

            'Populate the Summary object
            msInNonPayment.Summary.JobNumber = mobjSummary.JobNumber
            msInNonPayment.Summary.CRNumber = mobjSummary.CRNumber
            msInNonPayment.Summary.UserID = mobjSummary.UserID
            ' NumberOfItems is copied from the summary object as is. It is not recounted from
            ' the Items array built above, and the totals below are also copied rather than
            ' summed from the items.
            msInNonPayment.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msInNonPayment.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msInNonPayment.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msInNonPayment.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msInNonPayment.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msInNonPayment.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msInNonPayment.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msInNonPayment.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msInNonPayment.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msInNonPayment.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msInNonPayment.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msInNonPayment.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msInNonPayment.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msInNonPayment.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msInNonPayment.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msInNonPayment.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msInNonPayment.Summary.TaskID = mobjSummary.TaskID
            msInNonPayment.Summary.TimeStamp = mobjSummary.TimeStamp

            'Instantiate the data component and call the Save method

            moInNonPaymentDC = New InNonPaymentDC

            ' The whole record, including every child and grandchild array, is passed in one
            ' call. If this call throws, the Changed event is not raised and mblnDirty keeps
            ' its current value.
            moInNonPaymentDC.Save(msInNonPayment)

            ' The Changed event below runs only after the store returned without throwing.
            ' mblnDirty is cleared only after the event handlers return. Any handler that
            ' reads mblnDirty during the event still sees it as set.
            moInNonPaymentDC = Nothing

            'Raise the Changed event to update the Root UC
            Call CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))

            'Reset the dirty flag
            mblnDirty = False

            'Exception Handler
        Catch ex As Exception
            ' Any exception from the copying, the store or the event goes back to the caller.
            ' None of the steps after the failing one run, so a failed save leaves mblnDirty
            ' unchanged.
            Throw ex
        End Try

    End Sub

#End Region

End Class
