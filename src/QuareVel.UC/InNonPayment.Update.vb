Imports QuareVel.Shared
Imports QuareVel.Shared.Structures

Partial Public Class InNonPayment
    Inherits TradEConnectUC.BusinessBase


#Region "Public Methods"

    ''' <summary>
    ''' Copies every part of the in-memory declaration into the msInNonPayment record, then stores
    ''' it, raises the change event and clears the dirty flag, in that order. Any exception is
    ''' rethrown to the caller. A failure during copying or storing therefore skips both the event
    ''' and the dirty reset, so the declaration still counts as unsaved.
    ''' </summary>
    Public Overloads Sub Update()
        Try

            '.----------------------------------------------------------------------------
            ' Make sure we copy all the header up
            '.----------------------------------------------------------------------------
            msInNonPayment.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            ' The header fields of the message are copied one by one. A field added to the message
            ' object but not listed here is not stored.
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


            'Item 87
            ReDim msInNonPayment.HeaderRemarks(mobjHeaderRemarks.Count - 1)

            ' Each collection below is sized to its Count minus one, so an empty collection gives
            ' a zero-length array rather than Nothing. Elements are not checked for Nothing in
            ' this loop, so every remark must be a real object.
            Dim i_33 As Integer = 0
            Dim tHeaderRemark_33 As structHeaderRemarks

            For Each objHeaderRemark_33 As HeaderRemarks In mobjHeaderRemarks


                tHeaderRemark_33.JobNumber = objHeaderRemark_33.JobNumber
                tHeaderRemark_33.CRNumber = objHeaderRemark_33.CRNumber
                tHeaderRemark_33.UserID = objHeaderRemark_33.UserID
                tHeaderRemark_33.SequenceNumber = objHeaderRemark_33.SequenceNumber


                'Item 91
                tHeaderRemark_33.Remarks = objHeaderRemark_33.Remarks

                tHeaderRemark_33.CompleteIndicator = objHeaderRemark_33.CompleteIndicator
                tHeaderRemark_33.TaskID = objHeaderRemark_33.TaskID
                tHeaderRemark_33.TimeStamp = objHeaderRemark_33.TimeStamp


                ' The structure is copied by value into the array slot, so resetting the variable
                ' afterwards does not change the stored entry.
                msInNonPayment.HeaderRemarks(i_33) = tHeaderRemark_33
                ' Resetting to Nothing clears every field to its default, so a field left unset on
                ' the next remark cannot carry over the previous remark's value.
                tHeaderRemark_33 = Nothing

                i_33 = i_33 + 1

            Next

            tHeaderRemark_33 = Nothing
            ' z is the shared write index for transports, parties, licences, supporting documents
            ' and invoices. Each section resets it to 0 before its loop.
            Dim z As Integer = 0

            'Item 76
            ReDim msInNonPayment.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)

            ' Entries that are Nothing are skipped, and i_34 only advances for entries that are
            ' written. The array keeps its full length, so each skipped entry leaves a default
            ' structure at the end. For example, 4 codes with 1 Nothing fill slots 0 to 2 and
            ' leave slot 3 empty.
            Dim i_34 As Integer = 0
            Dim tHeaderCustomsProcedureCodes As structHeaderCustomsProcedureCode
            For Each objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes


                If Not objHeaderCustomsProcedureCodes Is Nothing Then
                    tHeaderCustomsProcedureCodes.JobNumber = objHeaderCustomsProcedureCodes.JobNumber
                    tHeaderCustomsProcedureCodes.CRNumber = objHeaderCustomsProcedureCodes.CRNumber
                    tHeaderCustomsProcedureCodes.UserID = objHeaderCustomsProcedureCodes.UserID
                    tHeaderCustomsProcedureCodes.SequenceNumber = objHeaderCustomsProcedureCodes.SequenceNumber
                    'Item 79
                    tHeaderCustomsProcedureCodes.AdditionalProcedureCode = objHeaderCustomsProcedureCodes.AdditionalProcedureCode

                    tHeaderCustomsProcedureCodes.CustomsProcedureCode = objHeaderCustomsProcedureCodes.CustomsProcedureCode
                    tHeaderCustomsProcedureCodes.CustomsProcedureShortCode = objHeaderCustomsProcedureCodes.CustomsProcedureShortCode
                    tHeaderCustomsProcedureCodes.Description = objHeaderCustomsProcedureCodes.Description

                    'Item 80
                    ReDim tHeaderCustomsProcedureCodes.CustomsProcessingCodes(objHeaderCustomsProcedureCodes.HeaderCustomsProcessingCodes.Count - 1)
                    z = 0

                    ' ii1 counts only the processing codes that pass the checks below. It indexes
                    ' the child array that was just allocated for this procedure code. Because
                    ' that array is allocated again for every parent, two procedure codes never
                    ' share a child array.
                    Dim ii1 As Integer = 0

                    Dim objCustomsCodes As HeaderCustomsProcessingCode

                    Dim tCustomsProcessingCodes As structHeaderCustomsProcessingCode

                    For Each objCustomsCodes In objHeaderCustomsProcedureCodes.HeaderCustomsProcessingCodes

                        If Not objCustomsCodes Is Nothing Then

                            ' A processing code is kept only when JobNumber, CRNumber and UserID
                            ' are all non-empty. In a Visual Basic string comparison Nothing
                            ' equals "", so a Nothing value is dropped as well. Rejected codes
                            ' leave default entries at the end of the child array.
                            If objCustomsCodes.JobNumber <> "" And objCustomsCodes.CRNumber <> "" And objCustomsCodes.UserID <> "" Then

                                tCustomsProcessingCodes.JobNumber = objCustomsCodes.JobNumber
                                tCustomsProcessingCodes.CRNumber = objCustomsCodes.CRNumber
                                tCustomsProcessingCodes.UserID = objCustomsCodes.UserID
                                ' The sequence number and procedure code come from the parent
                                ' procedure code, not from the processing code. This keeps every
                                ' child tied to the parent it is stored under.
                                tCustomsProcessingCodes.SequenceNumber = tHeaderCustomsProcedureCodes.SequenceNumber
                                tCustomsProcessingCodes.CustomsProcedureCode = tHeaderCustomsProcedureCodes.CustomsProcedureCode
                                tCustomsProcessingCodes.AdditionalSequenceNumber = objCustomsCodes.AdditionalSequenceNumber
                                tCustomsProcessingCodes.ProcessingCodeOne = objCustomsCodes.ProcessingCodeOne
                                tCustomsProcessingCodes.ProcessingCodeTwo = objCustomsCodes.ProcessingCodeTwo
                                tCustomsProcessingCodes.ProcessingCodeThree = objCustomsCodes.ProcessingCodeThree
                                tCustomsProcessingCodes.CompleteIndicator = objCustomsCodes.CompleteIndicator
                                tCustomsProcessingCodes.TaskID = objCustomsCodes.TaskID
                                tCustomsProcessingCodes.TimeStamp = objCustomsCodes.TimeStamp
                                tHeaderCustomsProcedureCodes.CustomsProcessingCodes(ii1) = tCustomsProcessingCodes

                                tCustomsProcessingCodes = Nothing
                                ii1 += 1

                            End If
                        End If

                    Next

                    ' These three fields are set after the child loop. The order does not matter,
                    ' because the inner loop never reads or resets the parent structure.
                    tHeaderCustomsProcedureCodes.CompleteIndicator = objHeaderCustomsProcedureCodes.CompleteIndicator
                    tHeaderCustomsProcedureCodes.TaskID = objHeaderCustomsProcedureCodes.TaskID
                    tHeaderCustomsProcedureCodes.TimeStamp = objHeaderCustomsProcedureCodes.TimeStamp

                    msInNonPayment.HeaderCustomsProcedureCode(i_34) = tHeaderCustomsProcedureCodes

                    tHeaderCustomsProcedureCodes = Nothing

                    i_34 = i_34 + 1

                End If

            Next
            tHeaderCustomsProcedureCodes = Nothing


            ' Cargo is a single structure, not a collection, so no array is sized for it.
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

            ReDim msInNonPayment.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)
            z = 0

            'Item 51


            Dim i_36 As Integer = 0
            Dim tCargoTransportEquipment As structCargoTransportEquipment
            ' Equipment entries are not filtered or checked for Nothing. i_36 advances once per
            ' entry, so the array is filled exactly to its Count.
            For Each objCargoTransportEquipment As CargoTransportEquipment In mobjCargoTransportEquipments

                tCargoTransportEquipment.JobNumber = objCargoTransportEquipment.JobNumber
                tCargoTransportEquipment.CRNumber = objCargoTransportEquipment.CRNumber
                tCargoTransportEquipment.UserID = objCargoTransportEquipment.UserID
                tCargoTransportEquipment.SequenceNumber = objCargoTransportEquipment.SequenceNumber
                tCargoTransportEquipment.EquipmentID = objCargoTransportEquipment.EquipmentID
                tCargoTransportEquipment.TypeCode = objCargoTransportEquipment.TypeCode
                tCargoTransportEquipment.SizeCode = objCargoTransportEquipment.SizeCode
                tCargoTransportEquipment.SizeTypeCode = objCargoTransportEquipment.SizeTypeCode
                'Item 52
                tCargoTransportEquipment.EquipmentWeightMeasureNumeric = objCargoTransportEquipment.EquipmentWeightMeasureNumeric

                'Item 53
                tCargoTransportEquipment.TransportEquipmentSealID = objCargoTransportEquipment.TransportEquipmentSealID

                tCargoTransportEquipment.CompleteIndicator = objCargoTransportEquipment.CompleteIndicator
                tCargoTransportEquipment.TaskID = objCargoTransportEquipment.TaskID
                tCargoTransportEquipment.TimeStamp = objCargoTransportEquipment.TimeStamp

                msInNonPayment.CargoTransportEquipments(i_36) = tCargoTransportEquipment

                tCargoTransportEquipment = Nothing


                i_36 = i_36 + 1

            Next

            tCargoTransportEquipment = Nothing

            Dim tTransport As structTransport

            ' Transports use the shared index z. Nothing is filtered, so every slot from 0 to
            ' Count minus one is written.
            ReDim msInNonPayment.Transports(mobjTransports.Count - 1)
            z = 0

            For Each objTransport As Transport In mobjTransports

                tTransport.JobNumber = objTransport.JobNumber
                tTransport.CRNumber = objTransport.CRNumber
                tTransport.UserID = objTransport.UserID
                tTransport.SequenceNumber = objTransport.SequenceNumber

                'Item 42
                tTransport.Direction = objTransport.Direction

                'Item 43
                tTransport.TransportModeCode = objTransport.TransportModeCode

                'Item 44
                tTransport.TransportID = objTransport.TransportID

                ' Item 45
                tTransport.VesselName = objTransport.VesselName

                ' Item 46
                tTransport.MAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber

                ' Item 47
                tTransport.VesselLocationShortCode = objTransport.VesselLocationShortCode

                ' Item 48
                tTransport.VesselLocationCode = objTransport.VesselLocationCode

                ' Item 49
                tTransport.VesselLocationName = objTransport.VesselLocationName

                ' Item 50
                tTransport.ArrivalDate = objTransport.ArrivalDate

                ' Item 20
                tTransport.LoadingPort = objTransport.LoadingPort

                ' Item 23
                tTransport.VesselType = objTransport.VesselType

                ' Item 24
                tTransport.NetRegisterTonnage = objTransport.NetRegisterTonnage

                ' Item 25
                tTransport.VesselNationality = objTransport.VesselNationality

                ' Item 29
                tTransport.TowingVesselID = objTransport.TowingVesselID

                ' Item 30
                tTransport.TowingVesselName = objTransport.TowingVesselName

                ' Item 31
                tTransport.LoadingNextPort = objTransport.LoadingNextPort

                ' Item 32
                tTransport.LoadingFinalPort = objTransport.LoadingFinalPort

                ' Item 33
                tTransport.DepartureDate = objTransport.DepartureDate

                ' Item 21
                tTransport.DischargePort = objTransport.DischargePort

                ' Item 58
                tTransport.FinalDestinationCountry = objTransport.FinalDestinationCountry

                tTransport.CompleteIndicator = objTransport.CompleteIndicator
                tTransport.TaskID = objTransport.TaskID
                tTransport.TimeStamp = objTransport.TimeStamp

                ' Entries are written in collection order. The sequence number is copied as it
                ' stands, not derived from the position in the array.
                msInNonPayment.Transports(z) = tTransport

                tTransport = Nothing

                z = z + 1

            Next

            tTransport = Nothing


            Dim tParty As structParty

            ' Parties, like transports, are copied without any filter. Every element must be
            ' non-Nothing.
            ReDim msInNonPayment.Parties(mobjParties.Count - 1)
            z = 0
            For Each objParty As Party In mobjParties

                tParty.JobNumber = objParty.JobNumber
                tParty.CRNumber = objParty.CRNumber
                tParty.UserID = objParty.UserID

                'Item 7
                tParty.Type = objParty.Type

                'Item 8
                tParty.ShortCode = objParty.ShortCode
                tParty.ICNumber = objParty.ICNumber
                tParty.Name1 = objParty.Name1
                tParty.Name2 = objParty.Name2
                tParty.Name3 = objParty.Name3
                tParty.TelephoneNumber = objParty.TelephoneNumber
                tParty.PartyCRNumber = objParty.PartyCRNumber
                tParty.PartyName1 = objParty.PartyName1
                tParty.PartyName2 = objParty.PartyName2
                tParty.PartyName3 = objParty.PartyName3

                'Item 9
                tParty.PartyAddress1 = objParty.PartyAddress1
                tParty.PartyAddress2 = objParty.PartyAddress2
                tParty.PartyAddress3 = objParty.PartyAddress3
                tParty.CityName = objParty.CityName
                tParty.CountrySubentityCode = objParty.CountrySubentityCode
                tParty.CountrySubentity = objParty.CountrySubentity
                tParty.PostalZone = objParty.PostalZone
                tParty.CountryCode = objParty.CountryCode
                tParty.CompleteIndicator = objParty.CompleteIndicator
                tParty.TaskID = objParty.TaskID
                tParty.TimeStamp = objParty.TimeStamp
                msInNonPayment.Parties(z) = tParty
                tParty = Nothing

                z = z + 1

            Next

            tParty = Nothing

            Dim tLicence As structLicence

            ' Licences are filtered. z counts only accepted licences, and the array keeps its full
            ' Count length. For example, 3 licences where one has a blank IDNumber fill slots 0
            ' and 1, and slot 2 stays a default structure.
            ReDim msInNonPayment.Licences(mobjLicences.Count - 1)
            z = 0
            For Each objLicence As Licence In mobjLicences


                ' The first check rejects licences whose JobNumber, CRNumber, UserID or IDNumber
                ' is Nothing.
                If Not objLicence.JobNumber Is Nothing And Not objLicence.CRNumber Is Nothing And Not objLicence.UserID Is Nothing And Not objLicence.IDNumber Is Nothing Then
                    ' The second check trims each value before testing its length, so values made
                    ' only of spaces are also rejected.
                    If Not Len(Trim(objLicence.JobNumber)) = 0 And Not Len(Trim(objLicence.CRNumber)) = 0 And Not Len(Trim(objLicence.UserID)) = 0 And Not Len(Trim(objLicence.IDNumber)) = 0 Then

                        tLicence.JobNumber = objLicence.JobNumber
                        tLicence.CRNumber = objLicence.CRNumber
                        tLicence.UserID = objLicence.UserID
                        tLicence.SequenceNumber = objLicence.SequenceNumber

                        'Item 81
                        tLicence.IDNumber = objLicence.IDNumber

                        tLicence.CompleteIndicator = objLicence.CompleteIndicator
                        tLicence.TaskID = objLicence.TaskID
                        tLicence.TimeStamp = objLicence.TimeStamp

                        msInNonPayment.Licences(z) = tLicence
                        tLicence = Nothing
                        z = z + 1

                    End If
                End If

            Next
            tLicence = Nothing


            Dim tSupportingDocumentReference As structSupportingDocumentReference

            ' Supporting documents follow the same rule as licences. An unaccepted entry leaves a
            ' default structure at the end of the array, not a gap in the middle.
            ReDim msInNonPayment.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            z = 0

            For Each objSupportingDocRef As SupportingDocRef In mobjSupportingDocRefs


                ' JobNumber, CRNumber, UserID and DocumentID must each be present and non-blank
                ' after trimming. The FileName is not checked.
                If Not objSupportingDocRef.JobNumber Is Nothing And Not objSupportingDocRef.CRNumber Is Nothing And Not objSupportingDocRef.UserID Is Nothing And Not objSupportingDocRef.DocumentID Is Nothing Then

                    If Not Len(Trim(objSupportingDocRef.JobNumber)) = 0 And Not Len(Trim(objSupportingDocRef.CRNumber)) = 0 And Not Len(Trim(objSupportingDocRef.UserID)) = 0 And Not Len(Trim(objSupportingDocRef.DocumentID)) = 0 Then

                        tSupportingDocumentReference.JobNumber = objSupportingDocRef.JobNumber
                        tSupportingDocumentReference.CRNumber = objSupportingDocRef.CRNumber
                        tSupportingDocumentReference.UserID = objSupportingDocRef.UserID
                        tSupportingDocumentReference.SequenceNumber = objSupportingDocRef.SequenceNumber

                        'Item 85
                        tSupportingDocumentReference.DocumentID = objSupportingDocRef.DocumentID

                        tSupportingDocumentReference.FileName = objSupportingDocRef.FileName
                        tSupportingDocumentReference.CompleteIndicator = objSupportingDocRef.CompleteIndicator
                        tSupportingDocumentReference.TaskID = objSupportingDocRef.TaskID
                        tSupportingDocumentReference.TimeStamp = objSupportingDocRef.TimeStamp
                        msInNonPayment.SupportingDocumentReferences(z) = tSupportingDocumentReference

                        tSupportingDocumentReference = Nothing

                        z = z + 1

                    End If

                End If

            Next

            tSupportingDocumentReference = Nothing

            Dim tInvoice As structInvoice

            ' Invoices are copied without a filter. The charge, exchange rate and percentage
            ' fields are copied as they are, so nothing is recalculated here.
            ReDim msInNonPayment.Invoices(mobjInvoices.Count - 1)
            z = 0

            For Each objInvoice As Invoice In mobjInvoices

                tInvoice.JobNumber = objInvoice.JobNumber
                tInvoice.CRNumber = objInvoice.CRNumber
                tInvoice.UserID = objInvoice.UserID
                tInvoice.SequenceNumber = objInvoice.SequenceNumber
                tInvoice.InvoiceNumber = objInvoice.InvoiceNumber
                tInvoice.InvoiceDate = objInvoice.InvoiceDate
                tInvoice.InvoiceDateText = objInvoice.InvoiceDateText
                tInvoice.AdValoremRateIndicator = objInvoice.AdValoremRateIndicator
                tInvoice.SupplierImporterRelationshipOtherThanOrdinary = objInvoice.SupplierImporterRelationshipOtherThanOrdinary
                tInvoice.SupplierManufacturerShortCode = objInvoice.SupplierManufacturerShortCode
                tInvoice.SupplierManufacturerCode = objInvoice.SupplierManufacturerCode
                tInvoice.SupplierManufacturerName1 = objInvoice.SupplierManufacturerName1
                tInvoice.SupplierManufacturerName2 = objInvoice.SupplierManufacturerName2
                tInvoice.SupplierManufacturerName3 = objInvoice.SupplierManufacturerName3
                tInvoice.UnitPriceTermType = objInvoice.UnitPriceTermType
                tInvoice.TotalInvoiceAmount = objInvoice.TotalInvoiceAmount
                tInvoice.TotalInvoiceCurrencyCode = objInvoice.TotalInvoiceCurrencyCode
                tInvoice.TotalInvoiceExchangeRate = objInvoice.TotalInvoiceExchangeRate
                tInvoice.OptionalItemChargeAmount = objInvoice.OptionalItemChargeAmount
                tInvoice.OptionalItemChargeCurrencyCode = objInvoice.OptionalItemChargeCurrencyCode
                tInvoice.OptionalItemChargeExchangeRate = objInvoice.OptionalItemChargeExchangeRate
                tInvoice.FreightChargeAmount = objInvoice.FreightChargeAmount
                tInvoice.FreightChargeCurrencyCode = objInvoice.FreightChargeCurrencyCode
                tInvoice.FreightChargeExchangeRate = objInvoice.FreightChargeExchangeRate
                tInvoice.FreightChargePercent = objInvoice.FreightChargePercent
                tInvoice.InsuranceChargeAmount = objInvoice.InsuranceChargeAmount
                tInvoice.InsuranceChargeCurrencyCode = objInvoice.InsuranceChargeCurrencyCode
                tInvoice.InsuranceChargeExchangeRate = objInvoice.InsuranceChargeExchangeRate
                tInvoice.InsuranceChargePercent = objInvoice.InsuranceChargePercent
                tInvoice.OtherTaxableChargeAmount = objInvoice.OtherTaxableChargeAmount
                tInvoice.OtherTaxableChargeCurrencyCode = objInvoice.OtherTaxableChargeCurrencyCode
                tInvoice.OtherTaxableChargeExchangeRate = objInvoice.OtherTaxableChargeExchangeRate
                tInvoice.OtherTaxableChargePercent = objInvoice.OtherTaxableChargePercent
                tInvoice.OtherTaxableCommissionChargeAmount = objInvoice.OtherTaxableCommissionChargeAmount
                tInvoice.OtherTaxableCommissionChargeCurrencyCode = objInvoice.OtherTaxableCommissionChargeCurrencyCode
                tInvoice.OtherTaxableCommissionChargeExchangeRate = objInvoice.OtherTaxableCommissionChargeExchangeRate
                tInvoice.OtherTaxableCommissionChargePercent = objInvoice.OtherTaxableCommissionChargePercent
                tInvoice.OtherTaxableDiscountChargeAmount = objInvoice.OtherTaxableDiscountChargeAmount
                tInvoice.OtherTaxableDiscountChargeCurrencyCode = objInvoice.OtherTaxableDiscountChargeCurrencyCode
                tInvoice.OtherTaxableDiscountChargeExchangeRate = objInvoice.OtherTaxableDiscountChargeExchangeRate
                tInvoice.OtherTaxableDiscountChargePercent = objInvoice.OtherTaxableDiscountChargePercent
                tInvoice.OtherTaxableOthersChargeAmount = objInvoice.OtherTaxableOthersChargeAmount
                tInvoice.OtherTaxableOthersChargeCurrencyCode = objInvoice.OtherTaxableOthersChargeCurrencyCode
                tInvoice.OtherTaxableOthersChargeExchangeRate = objInvoice.OtherTaxableOthersChargeExchangeRate
                tInvoice.OtherTaxableOthersChargePercent = objInvoice.OtherTaxableOthersChargePercent
                tInvoice.FOBAmount = objInvoice.FOBAmount
                tInvoice.CAndFAmount = objInvoice.CAndFAmount
                tInvoice.CIFAmount = objInvoice.CIFAmount
                tInvoice.CustomValue = objInvoice.CustomValue

                'Item 100
                tInvoice.UseInvoiceIndicator = objInvoice.UseInvoiceIndicator
                tInvoice.VehicleIndicator = objInvoice.VehicleIndicator
                tInvoice.CompleteIndicator = objInvoice.CompleteIndicator
                tInvoice.TaskID = objInvoice.TaskID
                tInvoice.TimeStamp = objInvoice.TimeStamp
                msInNonPayment.Invoices(z) = tInvoice

                tInvoice = Nothing

                z = z + 1

            Next

            tInvoice = Nothing

            ' The items array is sized by TotalItemCount, not Count. Only items that pass the
            ' checks below are written, at index i, and any unused slots at the end stay default
            ' structures.
            ReDim msInNonPayment.Items(mobjItems.TotalItemCount - 1)
            Dim i As Integer = 0
            Dim ii As Integer = 0
            Dim iii As Integer = 0

            Dim tItem As structItem
            Dim tItemDescription As structItemDescription
            Dim tItemMarksAndNumbers As structItemMarksAndNumbers
            Dim tItemCASCProduct As structItemCASCProduct
            Dim tItemCASCProductAdditional As structItemCASCProductAdditional

            ' Each accepted item carries its own descriptions, marks and numbers, and CASC
            ' products. Each of these arrays is allocated anew for the item, and each has its own
            ' index that is reset before its loop.
            For Each objItem As Item In mobjItems

                If Not objItem Is Nothing Then
                    ' An item is kept only when JobNumber, CRNumber, UserID and HSCode are all
                    ' present.
                    If Not objItem.JobNumber Is Nothing And Not objItem.CRNumber Is Nothing And Not objItem.UserID Is Nothing And Not objItem.HSCode Is Nothing Then

                        ' The same four fields must also be non-blank after trimming, so an item
                        ' made only of spaces is dropped together with all of its child rows.
                        If Not Len(Trim(objItem.JobNumber)) = 0 And Not Len(Trim(objItem.CRNumber)) = 0 And Not Len(Trim(objItem.UserID)) = 0 And Not Len(Trim(objItem.HSCode)) = 0 Then
                            tItem.JobNumber = objItem.JobNumber
                            tItem.CRNumber = objItem.CRNumber
                            tItem.UserID = objItem.UserID
                            tItem.SequenceNumber = objItem.SequenceNumber
                            tItem.HSCode = objItem.HSCode
                            tItem.ShortCode = objItem.ShortCode
                            tItem.HSType = objItem.HSType
                            tItem.DutyRateType = objItem.DutyRateType
                            tItem.ControlledIndicator = objItem.ControlledIndicator
                            tItem.DutiableIndicator = objItem.DutiableIndicator
                            tItem.ItemQuantity = objItem.ItemQuantity
                            tItem.ItemUOM = objItem.ItemUOM
                            ' Item 64
                            tItem.TotalDutiableQuantity = objItem.TotalDutiableQuantity
                            tItem.TotalDutiableUOM = objItem.TotalDutiableUOM
                            tItem.DutiableQuantity = objItem.DutiableQuantity
                            tItem.DutiableUOM = objItem.DutiableUOM
                            tItem.AlcoholPercentquantity = objItem.AlcoholPercentQuantity
                            tItem.AlcoholPercentUOM = objItem.AlcoholPercentUOM
                            tItem.CountryOrigin = objItem.CountryOrigin

                            'Item 69
                            tItem.CIFFOBAmount = objItem.CIFFOBAmount

                            'Item 70
                            tItem.LastSellingPriceAmount = objItem.LastSellingPriceAmount

                            'Item 74
                            tItem.UnitPriceAmount = objItem.UnitPriceAmount
                            tItem.UnitPriceCurrencyCode = objItem.UnitPriceCurrencyCode
                            tItem.UnitPriceExchangeRate = objItem.UnitPriceExchangeRate
                            tItem.OptionalItemChargeAmount = objItem.OptionalItemChargeAmount
                            tItem.OptionalItemChargeCurrencyCode = objItem.OptionalItemChargeCurrencyCode
                            tItem.OptionalItemChargeExchangeRate = objItem.OptionalItemChargeExchangeRate

                            'Item 38
                            tItem.BrandName = objItem.BrandName
                            'Item 39
                            tItem.ModelDescription = objItem.ModelDescription

                            'Item 73
                            tItem.DangerousGoodsIndicator = objItem.DangerousGoodsIndicator
                            tItem.OuterPackQuantity = objItem.OuterPackQuantity
                            tItem.OuterPackUOM = objItem.OuterPackUOM
                            tItem.InPackQuantity = objItem.InPackQuantity
                            tItem.InPackUOM = objItem.InPackUOM
                            tItem.InnerPackQuantity = objItem.InnerPackQuantity
                            tItem.InnerPackUOM = objItem.InnerPackUOM
                            tItem.InmostPackQuantity = objItem.InmostPackQuantity
                            tItem.InmostPackUOM = objItem.InmostPackUOM
                            tItem.CurrentLotNumber = objItem.CurrentLotNumber
                            tItem.PreviousLotNumber = objItem.PreviousLotNumber
                            tItem.Marking = objItem.Marking
                            tItem.InMAWBOUCROBLNumber = objItem.InMAWBOUCROBLNumber
                            tItem.OutMAWBOUCROBLNumber = objItem.OutMAWBOUCROBLNumber
                            tItem.InHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                            tItem.OutHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber

                            'Item 72
                            tItem.ItemInvoiceNumber = objItem.ItemInvoiceNumber
                            tItem.EngineCapacityValue = objItem.EngineCapacityValue
                            tItem.EngineCapacityCode = objItem.EngineCapacityCode
                            tItem.VehicleType = objItem.VehicleType
                            tItem.VehicleRegistrationNumber = objItem.VehicleRegistrationNumber
                            tItem.OriginalRegistrationDate = objItem.OriginalRegistrationDate
                            tItem.PreferentialCode = objItem.PreferentialCode
                            tItem.GoodsServicesTaxPercent = objItem.GoodsServicesTaxPercent
                            tItem.GoodsServicesTaxAmount = objItem.GoodsServicesTaxAmount
                            tItem.ExciseDutyRateValue = objItem.ExciseDutyRateValue
                            tItem.ExciseDutyRateUOM = objItem.ExciseDutyRateUOM
                            tItem.ExciseDutyRateAmount = objItem.ExciseDutyRateAmount
                            tItem.CustomsDutyRateValue = objItem.CustomsDutyRateValue
                            tItem.CustomsDutyRateUOM = objItem.CustomsDutyRateUOM
                            tItem.CustomsDutyRateAmount = objItem.CustomsDutyRateAmount
                            'Item 82
                            tItem.OtherTaxRateValue = objItem.OtherTaxRateValue
                            tItem.OtherTaxRateUOM = objItem.OtherTaxRateUOM
                            'Item 83
                            tItem.OtherTaxAmount = objItem.OtherTaxAmount

                            tItem.GoodsServicesTaxRefundAmount = objItem.GoodsServicesTaxRefundAmount
                            tItem.ExciseDutyRefundAmount = objItem.ExciseDutyRefundAmount
                            tItem.CustomsDutyRefundAmount = objItem.CustomsDutyRefundAmount

                            'Item 84
                            tItem.OtherTaxRefundAmount = objItem.OtherTaxRefundAmount

                            ' Descriptions are filtered. ii counts only the written descriptions,
                            ' and rejected ones leave default entries at the end of the item's
                            ' description array.
                            ii = 0

                            'Item 75
                            ReDim tItem.ItemDescriptions(objItem.ItemDescriptions.Count - 1)

                            For Each objItemDescription As ItemDescription In objItem.ItemDescriptions
                                ' Here a blank value means zero length only, because there is no
                                ' Trim. A description whose fields are only spaces is therefore
                                ' kept, unlike licences and items. Description1 is required, but
                                ' Description2 to Description11 are not.
                                If Not Len(objItemDescription.JobNumber) = 0 And Not Len(objItemDescription.CRNumber) = 0 And Not Len(objItemDescription.UserID) = 0 And Not Len(objItemDescription.DescriptionType) = 0 And Not Len(objItemDescription.Description1) = 0 Then
                                    tItemDescription.JobNumber = objItemDescription.JobNumber
                                    tItemDescription.CRNumber = objItemDescription.CRNumber
                                    tItemDescription.UserID = objItemDescription.UserID
                                    ' ItemNumber comes from the owning item's SequenceNumber,
                                    ' which links each description to its item in the stored
                                    ' record.
                                    tItemDescription.ItemNumber = objItem.SequenceNumber
                                    tItemDescription.DescriptionType = objItemDescription.DescriptionType
                                    tItemDescription.SequenceNumber = objItemDescription.SequenceNumber

                                    'Item 71
                                    tItemDescription.Description1 = objItemDescription.Description1
                                    tItemDescription.Description2 = objItemDescription.Description2
                                    tItemDescription.Description3 = objItemDescription.Description3
                                    tItemDescription.Description4 = objItemDescription.Description4
                                    tItemDescription.Description5 = objItemDescription.Description5
                                    tItemDescription.Description6 = objItemDescription.Description6
                                    tItemDescription.Description7 = objItemDescription.Description7
                                    tItemDescription.Description8 = objItemDescription.Description8
                                    tItemDescription.Description9 = objItemDescription.Description9
                                    tItemDescription.Description10 = objItemDescription.Description10
                                    tItemDescription.Description11 = objItemDescription.Description11

                                    tItemDescription.CompleteIndicator = objItemDescription.CompleteIndicator
                                    tItemDescription.TaskID = objItemDescription.TaskID
                                    tItemDescription.TimeStamp = objItemDescription.TimeStamp
                                    tItem.ItemDescriptions(ii) = tItemDescription
                                    tItemDescription = Nothing
                                    ii = ii + 1

                                End If

                            Next

                            ii = 0

                            ' Marks and numbers are copied without a filter, and each takes
                            ' ItemNumber from the owning item.
                            ReDim tItem.ItemMarksAndNumbers(objItem.ItemMarksAndNumbers.Count - 1)
                            For Each objItemMarksAndNumbers As ItemMarksAndNumbers In objItem.ItemMarksAndNumbers
                                tItemMarksAndNumbers.JobNumber = objItemMarksAndNumbers.JobNumber
                                tItemMarksAndNumbers.CRNumber = objItemMarksAndNumbers.CRNumber
                                tItemMarksAndNumbers.UserID = objItemMarksAndNumbers.UserID
                                tItemMarksAndNumbers.ItemNumber = objItem.SequenceNumber
                                tItemMarksAndNumbers.SequenceNumber = objItemMarksAndNumbers.SequenceNumber
                                tItemMarksAndNumbers.MarksAndNumbers = objItemMarksAndNumbers.MarksAndNumbers
                                tItemMarksAndNumbers.CompleteIndicator = objItemMarksAndNumbers.CompleteIndicator
                                tItemMarksAndNumbers.TaskID = objItemMarksAndNumbers.TaskID
                                tItemMarksAndNumbers.TimeStamp = objItemMarksAndNumbers.TimeStamp
                                tItem.ItemMarksAndNumbers(ii) = tItemMarksAndNumbers

                                tItemMarksAndNumbers = Nothing
                                ii = ii + 1

                            Next

                            ' CASC products are copied without a filter. ii is reused here as
                            ' their index after the marks loop has finished.
                            ii = 0

                            'Item 59
                            ReDim tItem.ItemCASCProducts(objItem.ItemCASCProducts.Count - 1)
                            For Each objItemCASCProducts As ItemCASCProduct In objItem.ItemCASCProducts

                                tItemCASCProduct.JobNumber = objItemCASCProducts.JobNumber
                                tItemCASCProduct.CRNumber = objItemCASCProducts.CRNumber
                                tItemCASCProduct.UserID = objItemCASCProducts.UserID
                                tItemCASCProduct.ItemNumber = objItem.SequenceNumber
                                tItemCASCProduct.SequenceNumber = objItemCASCProducts.SequenceNumber

                                'Item 60
                                tItemCASCProduct.CASCProductCode = objItemCASCProducts.CASCProductCode

                                'Item 61
                                tItemCASCProduct.CASCProductQuantity = objItemCASCProducts.CASCProductQuantity
                                tItemCASCProduct.CASCProductUOM = objItemCASCProducts.CASCProductUOM

                                ' iii indexes the additionals of the current CASC product. It is
                                ' reset for each product, because each product gets its own newly
                                ' allocated array.
                                iii = 0
                                'Item 60
                                ReDim tItemCASCProduct.ItemCASCProductAdditionals(objItemCASCProducts.ItemCASCProductAdditionals.Count - 1)
                                For Each objItemCASCProductAdditional As ItemCASCProductAdditional In objItemCASCProducts.ItemCASCProductAdditionals
                                    tItemCASCProductAdditional.JobNumber = objItemCASCProductAdditional.JobNumber
                                    tItemCASCProductAdditional.CRNumber = objItemCASCProductAdditional.CRNumber
                                    tItemCASCProductAdditional.UserID = objItemCASCProductAdditional.UserID
                                    tItemCASCProductAdditional.ItemNumber = objItem.SequenceNumber
                                    ' SequenceNumber is the parent CASC product's sequence, not a
                                    ' value from the additional. Its own position is kept in
                                    ' AdditionalSequenceNumber.
                                    tItemCASCProductAdditional.SequenceNumber = objItemCASCProducts.SequenceNumber
                                    tItemCASCProductAdditional.CASCProductCode = objItemCASCProductAdditional.CASCProductCode
                                    tItemCASCProductAdditional.AdditionalSequenceNumber = objItemCASCProductAdditional.AdditionalSequenceNumber

                                    'Item 63
                                    tItemCASCProductAdditional.CASCCodeOne = objItemCASCProductAdditional.CASCCodeOne
                                    tItemCASCProductAdditional.CASCCodeTwo = objItemCASCProductAdditional.CASCCodeTwo
                                    tItemCASCProductAdditional.CASCCodeThree = objItemCASCProductAdditional.CASCCodeThree
                                    tItemCASCProductAdditional.EndUseDescription1 = objItemCASCProductAdditional.EndUseDescription1
                                    tItemCASCProductAdditional.EndUseDescription2 = objItemCASCProductAdditional.EndUseDescription2
                                    tItemCASCProductAdditional.EndUseDescription3 = objItemCASCProductAdditional.EndUseDescription3

                                    tItemCASCProductAdditional.CompleteIndicator = objItemCASCProductAdditional.CompleteIndicator
                                    tItemCASCProductAdditional.TaskID = objItemCASCProductAdditional.TaskID
                                    tItemCASCProductAdditional.TimeStamp = objItemCASCProductAdditional.TimeStamp
                                    tItemCASCProduct.ItemCASCProductAdditionals(iii) = tItemCASCProductAdditional
                                    tItemCASCProductAdditional = Nothing
                                    iii = iii + 1

                                Next
                                tItemCASCProduct.CompleteIndicator = objItemCASCProducts.CompleteIndicator
                                tItemCASCProduct.TaskID = objItemCASCProducts.TaskID
                                tItemCASCProduct.TimeStamp = objItemCASCProducts.TimeStamp
                                tItem.ItemCASCProducts(ii) = tItemCASCProduct
                                tItemCASCProduct = Nothing
                                ii = ii + 1

                            Next

                            tItem.CompleteIndicator = objItem.CompleteIndicator
                            tItem.TaskID = objItem.TaskID
                            tItem.TimeStamp = objItem.TimeStamp
                            ' i advances only here, so accepted items are packed from slot 0 in
                            ' collection order.
                            msInNonPayment.Items(i) = tItem
                            tItem = Nothing
                            i = i + 1

                        End If

                    End If

                End If

            Next

            tItem = Nothing


            ' The summary is copied as stored on the declaration. NumberOfItems and the totals are
            ' not recounted from the items copied above, so they can differ from the number of
            ' accepted items.
            msInNonPayment.Summary.JobNumber = mobjSummary.JobNumber
            msInNonPayment.Summary.CRNumber = mobjSummary.CRNumber
            msInNonPayment.Summary.UserID = mobjSummary.UserID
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
            'Item 101
            msInNonPayment.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msInNonPayment.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msInNonPayment.Summary.TaskID = mobjSummary.TaskID
            msInNonPayment.Summary.TimeStamp = mobjSummary.TimeStamp

            Dim objInNonPaymentDC As QuareVel.Shared.Interfaces.IInNonPayment

            ' A new data component is created for each save, and the reference is released once
            ' Update returns.
            objInNonPaymentDC = New QuareVel.DC.InNonPaymentDC


            With objInNonPaymentDC
                ' The key passed with the record is taken from mobjTradeNetMessage, the same
                ' values that were copied into msInNonPayment.TradeNetMessage at the start.
                .Update(msInNonPayment, mobjTradeNetMessage.JobNumber, _
                    mobjTradeNetMessage.CRNumber, mobjTradeNetMessage.UserID, mobjTradeNetMessage.MessageType)
            End With

            objInNonPaymentDC = Nothing

            ' The event is raised only after the store has returned without an exception, and it
            ' reports the whole declaration as changed. The dirty flag is cleared after the event,
            ' so event handlers still see it set.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))

            ' Turn is dirty off
            mblnDirty = False

        Catch ex As System.Exception

            Throw ex

        End Try

    End Sub


#End Region

End Class
