Imports QuareVel.DC
Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports System.Data.SqlClient

Partial Public Class InNonPayment
    Inherits TradEConnectUC.BusinessBase

#Region "Methods"

    ''' <summary>
    ''' Rebuilds every business object of this declaration from msInNonPayment, replacing whatever
    ''' an earlier load left behind. Header, Cargo and Summary get fresh instances. Every collection
    ''' is cleared and refilled in source array order, so calling this twice never appends
    ''' duplicates. Values are copied as stored: sequence numbers, amounts and totals are never
    ''' renumbered or recalculated here.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' These counters are shared across all loops. iv serves both the marks loop and the CASC
        ' additionals loop; that only works because the marks loop has finished before the CASC
        ' loop starts, so nesting those two would make them clobber each other.
        Dim i, ii, iii, iv, v, vi As Int32

        '//Start of DC Mapping

        'mobjTradeNetMessage Part Start
        mobjTradeNetMessage = New TradeNetMessage
        ' The message part is copied unconditionally, unlike Header, Cargo and Summary, which
        ' first check their key fields.
        mobjTradeNetMessage.JobNumber = msInNonPayment.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msInNonPayment.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msInNonPayment.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msInNonPayment.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msInNonPayment.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msInNonPayment.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msInNonPayment.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msInNonPayment.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msInNonPayment.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msInNonPayment.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msInNonPayment.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msInNonPayment.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msInNonPayment.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msInNonPayment.TradeNetMessage.TimeStamp
        mobjTradeNetMessage.PermitPrintIndicator = msInNonPayment.TradeNetMessage.PermitPrintIndicator
        'mobjTradeNetMessage Part End

        'mobjHeader Part Start
        mobjHeader = New Header
        ' Fields are copied only when JobNumber, CRNumber and UserID are all present. Otherwise
        ' mobjHeader stays a blank New Header, and none of the stored header values carry over.
        ' msInNonPayment.Header is dereferenced without a Nothing check, so it must be set before
        ' this runs.
        If msInNonPayment.Header.JobNumber IsNot Nothing And msInNonPayment.Header.CRNumber IsNot Nothing And msInNonPayment.Header.UserID IsNot Nothing Then
            mobjHeader.JobNumber = msInNonPayment.Header.JobNumber
            mobjHeader.CRNumber = msInNonPayment.Header.CRNumber
            mobjHeader.UserID = msInNonPayment.Header.UserID
            mobjHeader.MessageReference = msInNonPayment.Header.MessageReference
            mobjHeader.UCRID = msInNonPayment.Header.UCRID
            mobjHeader.UCRDate = msInNonPayment.Header.UCRDate
            mobjHeader.UCRSequence = msInNonPayment.Header.UCRSequence
            mobjHeader.DeclarantID = msInNonPayment.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msInNonPayment.Header.IssuingAuthorityID
            mobjHeader.MessageType = msInNonPayment.Header.MessageType
            mobjHeader.DeclarationType = msInNonPayment.Header.DeclarationType
            mobjHeader.ApplicationType = msInNonPayment.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msInNonPayment.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msInNonPayment.Header.PreviousPermitNumber
            mobjHeader.AdditionalRecipientID1 = msInNonPayment.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msInNonPayment.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msInNonPayment.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msInNonPayment.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msInNonPayment.Header.CancellationReasonCode
            mobjHeader.StrategicGoodsIndicator = msInNonPayment.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msInNonPayment.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msInNonPayment.Header.WithCOIndicator
            mobjHeader.CompleteIndicator = msInNonPayment.Header.CompleteIndicator
            mobjHeader.TaskID = msInNonPayment.Header.TaskID
            mobjHeader.TimeStamp = msInNonPayment.Header.TimeStamp
            mobjHeader.SubmissionDatetime = msInNonPayment.Header.SubmissionDatetime
            mobjHeader.DutyExemptionIndicator = msInNonPayment.Header.DutyExemptionIndicator
        End If
        'mobjHeader Part End

        'mobjHeaderRemarks Part Start
        If mobjHeaderRemarks Is Nothing Then
        End If
        ' Clear is called directly, so mobjHeaderRemarks must already exist. Clearing first means
        ' a reload replaces the remarks instead of adding to them.
        mobjHeaderRemarks.Clear()
        If msInNonPayment.HeaderRemarks IsNot Nothing Then
            Dim objHeaderRemarks As HeaderRemarks = Nothing
            ' An empty array runs the loop zero times and leaves the collection empty, the same
            ' result as a Nothing array.
            For i = 0 To msInNonPayment.HeaderRemarks.Length - 1
                ' A new instance is made on every pass, so no two list entries share one object.
                ' Reusing a single instance would leave every entry holding the last remark's
                ' values.
                objHeaderRemarks = New HeaderRemarks()
                objHeaderRemarks.JobNumber = msInNonPayment.HeaderRemarks(i).JobNumber
                objHeaderRemarks.CRNumber = msInNonPayment.HeaderRemarks(i).CRNumber
                objHeaderRemarks.UserID = msInNonPayment.HeaderRemarks(i).UserID
                ' The stored sequence number is kept as is, not derived from the loop index, so
                ' gaps or out-of-order values in the source survive the load.
                objHeaderRemarks.SequenceNumber = msInNonPayment.HeaderRemarks(i).SequenceNumber
                objHeaderRemarks.Remarks = msInNonPayment.HeaderRemarks(i).Remarks
                objHeaderRemarks.CompleteIndicator = msInNonPayment.HeaderRemarks(i).CompleteIndicator
                objHeaderRemarks.TaskID = msInNonPayment.HeaderRemarks(i).TaskID
                objHeaderRemarks.TimeStamp = msInNonPayment.HeaderRemarks(i).TimeStamp
                mobjHeaderRemarks.Add(objHeaderRemarks)
                objHeaderRemarks = Nothing
            Next i
        End If
        'mobjHeaderRemarks Part End

        'mobjHeaderCustomsProcedureCodes Part Start
        mobjHeaderCustomsProcedureCodes.Clear()
        ' When the source has no procedure codes, the collection stays empty after the Clear
        ' above.
        If msInNonPayment.HeaderCustomsProcedureCode IsNot Nothing Then
            Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode = Nothing
            For i = 0 To msInNonPayment.HeaderCustomsProcedureCode.Length - 1
                ' Each procedure code carries its own processing codes, which are filled below
                ' before the code is added to mobjHeaderCustomsProcedureCodes.
                objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCode()
                objHeaderCustomsProcedureCode.JobNumber = msInNonPayment.HeaderCustomsProcedureCode(i).JobNumber
                objHeaderCustomsProcedureCode.CRNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CRNumber
                objHeaderCustomsProcedureCode.UserID = msInNonPayment.HeaderCustomsProcedureCode(i).UserID
                objHeaderCustomsProcedureCode.SequenceNumber = msInNonPayment.HeaderCustomsProcedureCode(i).SequenceNumber
                objHeaderCustomsProcedureCode.AdditionalProcedureCode = msInNonPayment.HeaderCustomsProcedureCode(i).AdditionalProcedureCode
                objHeaderCustomsProcedureCode.CustomsProcedureCode = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcedureCode
                objHeaderCustomsProcedureCode.Description = msInNonPayment.HeaderCustomsProcedureCode(i).Description
                '//Start of child mapping
                'msInNonPayment HeaderCustomsProcedureCode.HeaderCustomsProcessingCodes
                objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Clear()
                Dim objHeaderCustomsProcessingCodes As HeaderCustomsProcessingCode = Nothing
                ' With no processing codes in the source, the child list keeps the empty state
                ' from the Clear above.
                If msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes IsNot Nothing Then
                    For ii = 0 To msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes.Length - 1
                        If msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes.Length = 0 Then
                            Exit For
                        End If
                        objHeaderCustomsProcessingCodes = New HeaderCustomsProcessingCode()
                        objHeaderCustomsProcessingCodes.JobNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).JobNumber
                        objHeaderCustomsProcessingCodes.CRNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).CRNumber
                        objHeaderCustomsProcessingCodes.UserID = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).UserID
                        objHeaderCustomsProcessingCodes.SequenceNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).SequenceNumber
                        objHeaderCustomsProcessingCodes.CustomsProcedureCode = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).CustomsProcedureCode
                        objHeaderCustomsProcessingCodes.AdditionalSequenceNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).AdditionalSequenceNumber
                        objHeaderCustomsProcessingCodes.ProcessingCodeOne = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).ProcessingCodeOne
                        objHeaderCustomsProcessingCodes.ProcessingCodeTwo = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).ProcessingCodeTwo
                        objHeaderCustomsProcessingCodes.ProcessingCodeThree = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).ProcessingCodeThree
                        objHeaderCustomsProcessingCodes.CompleteIndicator = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).CompleteIndicator
                        objHeaderCustomsProcessingCodes.TaskID = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).TaskID
                        objHeaderCustomsProcessingCodes.TimeStamp = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(ii).TimeStamp
                        objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCodes)
                        objHeaderCustomsProcessingCodes = Nothing
                    Next ii
                End If
                '//End of child mapping
                objHeaderCustomsProcedureCode.CompleteIndicator = msInNonPayment.HeaderCustomsProcedureCode(i).CompleteIndicator
                objHeaderCustomsProcedureCode.TaskID = msInNonPayment.HeaderCustomsProcedureCode(i).TaskID
                objHeaderCustomsProcedureCode.TimeStamp = msInNonPayment.HeaderCustomsProcedureCode(i).TimeStamp
                ' Added only after its processing codes are filled, so the collection never holds
                ' a procedure code with a half-built child list.
                mobjHeaderCustomsProcedureCodes.Add(objHeaderCustomsProcedureCode)
                objHeaderCustomsProcedureCode = Nothing
            Next i
        End If
        'mobjHeaderCustomsProcedureCodes Part End

        'mobjCargo Part Start
        mobjCargo = New Cargo
        ' Same rule as the header: without all three key fields, mobjCargo stays a blank New
        ' Cargo. msInNonPayment.Cargo must not be Nothing.
        If msInNonPayment.Cargo.JobNumber IsNot Nothing And msInNonPayment.Cargo.CRNumber IsNot Nothing And msInNonPayment.Cargo.UserID IsNot Nothing Then
            mobjCargo.JobNumber = msInNonPayment.Cargo.JobNumber
            mobjCargo.CRNumber = msInNonPayment.Cargo.CRNumber
            mobjCargo.UserID = msInNonPayment.Cargo.UserID
            mobjCargo.CargoPackingType = msInNonPayment.Cargo.CargoPackingType
            mobjCargo.ReleaseLocationShortCode = msInNonPayment.Cargo.ReleaseLocationShortCode
            mobjCargo.ReleaseLocationCode = msInNonPayment.Cargo.ReleaseLocationCode
            mobjCargo.ReleaseLocationNameAddress = msInNonPayment.Cargo.ReleaseLocationNameAddress
            mobjCargo.ReleaseLocationCategory = msInNonPayment.Cargo.ReleaseLocationCategory
            mobjCargo.ReceiptLocationShortCode = msInNonPayment.Cargo.ReceiptLocationShortCode
            mobjCargo.ReceiptLocationCode = msInNonPayment.Cargo.ReceiptLocationCode
            mobjCargo.ReceiptLocationNameAddress = msInNonPayment.Cargo.ReceiptLocationNameAddress
            mobjCargo.ReceiptLocationCategory = msInNonPayment.Cargo.ReceiptLocationCategory
            mobjCargo.StorageLocationShortCode = msInNonPayment.Cargo.StorageLocationShortCode
            mobjCargo.StorageLocationCode = msInNonPayment.Cargo.StorageLocationCode
            mobjCargo.StorageLocationCategory = msInNonPayment.Cargo.StorageLocationCategory
            mobjCargo.SupplyIndicator = msInNonPayment.Cargo.SupplyIndicator
            mobjCargo.ExhibitionTemporaryImportPeriod = msInNonPayment.Cargo.ExhibitionTemporaryImportPeriod
            mobjCargo.ExhibitionTemporaryImportPeriodStart = msInNonPayment.Cargo.ExhibitionTemporaryImportPeriodStart
            mobjCargo.RemovalStartDate = msInNonPayment.Cargo.RemovalStartDate
            mobjCargo.CompleteIndicator = msInNonPayment.Cargo.CompleteIndicator
            mobjCargo.TaskID = msInNonPayment.Cargo.TaskID
            mobjCargo.TimeStamp = msInNonPayment.Cargo.TimeStamp
        End If
        'mobjCargo Part End

        'mobjCargoTransportEquipments Part Start
        mobjCargoTransportEquipments.Clear()
        ' Each equipment entry is copied independently. A Nothing array and an empty array both
        ' leave the collection empty.
        If msInNonPayment.CargoTransportEquipments IsNot Nothing Then
            Dim objCargoTransportEquipment As CargoTransportEquipment = Nothing
            For i = 0 To msInNonPayment.CargoTransportEquipments.Length - 1
                objCargoTransportEquipment = New CargoTransportEquipment()
                objCargoTransportEquipment.JobNumber = msInNonPayment.CargoTransportEquipments(i).JobNumber
                objCargoTransportEquipment.CRNumber = msInNonPayment.CargoTransportEquipments(i).CRNumber
                objCargoTransportEquipment.UserID = msInNonPayment.CargoTransportEquipments(i).UserID
                objCargoTransportEquipment.SequenceNumber = msInNonPayment.CargoTransportEquipments(i).SequenceNumber
                objCargoTransportEquipment.EquipmentID = msInNonPayment.CargoTransportEquipments(i).EquipmentID
                objCargoTransportEquipment.TypeCode = msInNonPayment.CargoTransportEquipments(i).TypeCode
                objCargoTransportEquipment.SizeCode = msInNonPayment.CargoTransportEquipments(i).SizeCode
                objCargoTransportEquipment.SizeTypeCode = msInNonPayment.CargoTransportEquipments(i).SizeTypeCode
                objCargoTransportEquipment.EquipmentWeightMeasureNumeric = msInNonPayment.CargoTransportEquipments(i).EquipmentWeightMeasureNumeric
                objCargoTransportEquipment.TransportEquipmentSealID = msInNonPayment.CargoTransportEquipments(i).TransportEquipmentSealID
                objCargoTransportEquipment.CompleteIndicator = msInNonPayment.CargoTransportEquipments(i).CompleteIndicator
                objCargoTransportEquipment.TaskID = msInNonPayment.CargoTransportEquipments(i).TaskID
                objCargoTransportEquipment.TimeStamp = msInNonPayment.CargoTransportEquipments(i).TimeStamp
                mobjCargoTransportEquipments.Add(objCargoTransportEquipment)
                objCargoTransportEquipment = Nothing
            Next i
        End If
        'mobjCargoTransportEquipments Part End

        'mobjTransports Part Start
        mobjTransports.Clear()
        ' Inbound and outbound transports share one collection and are told apart only by the
        ' copied Direction value. No filtering by direction happens here.
        If msInNonPayment.Transports IsNot Nothing Then
            Dim objTransport As Transport = Nothing
            For i = 0 To msInNonPayment.Transports.Length - 1
                objTransport = New Transport()
                objTransport.JobNumber = msInNonPayment.Transports(i).JobNumber
                objTransport.CRNumber = msInNonPayment.Transports(i).CRNumber
                objTransport.UserID = msInNonPayment.Transports(i).UserID
                objTransport.SequenceNumber = msInNonPayment.Transports(i).SequenceNumber
                objTransport.Direction = msInNonPayment.Transports(i).Direction
                objTransport.TransportModeCode = msInNonPayment.Transports(i).TransportModeCode
                objTransport.TransportID = msInNonPayment.Transports(i).TransportID
                objTransport.VesselName = msInNonPayment.Transports(i).VesselName
                objTransport.MAWBOUCROBLNumber = msInNonPayment.Transports(i).MAWBOUCROBLNumber
                objTransport.VesselLocationShortCode = msInNonPayment.Transports(i).VesselLocationShortCode
                objTransport.VesselLocationCode = msInNonPayment.Transports(i).VesselLocationCode
                objTransport.VesselLocationName = msInNonPayment.Transports(i).VesselLocationName
                objTransport.ArrivalDate = msInNonPayment.Transports(i).ArrivalDate
                objTransport.LoadingPort = msInNonPayment.Transports(i).LoadingPort
                objTransport.VesselType = msInNonPayment.Transports(i).VesselType
                objTransport.NetRegisterTonnage = msInNonPayment.Transports(i).NetRegisterTonnage
                objTransport.VesselNationality = msInNonPayment.Transports(i).VesselNationality
                objTransport.TowingVesselID = msInNonPayment.Transports(i).TowingVesselID
                objTransport.TowingVesselName = msInNonPayment.Transports(i).TowingVesselName
                objTransport.LoadingNextPort = msInNonPayment.Transports(i).LoadingNextPort
                objTransport.LoadingFinalPort = msInNonPayment.Transports(i).LoadingFinalPort
                objTransport.DepartureDate = msInNonPayment.Transports(i).DepartureDate
                objTransport.DischargePort = msInNonPayment.Transports(i).DischargePort
                objTransport.FinalDestinationCountry = msInNonPayment.Transports(i).FinalDestinationCountry
                objTransport.CompleteIndicator = msInNonPayment.Transports(i).CompleteIndicator
                objTransport.TaskID = msInNonPayment.Transports(i).TaskID
                objTransport.TimeStamp = msInNonPayment.Transports(i).TimeStamp
                mobjTransports.Add(objTransport)
                objTransport = Nothing
            Next i
        End If
        'mobjTransports Part End

        'mobjParties Part Start
        mobjParties.Clear()
        ' Parties are kept in source order and are not keyed by Type. Duplicate types in the
        ' source stay as separate entries.
        If msInNonPayment.Parties IsNot Nothing Then
            Dim objParty As Party = Nothing
            For i = 0 To msInNonPayment.Parties.Length - 1
                objParty = New Party()
                objParty.JobNumber = msInNonPayment.Parties(i).JobNumber
                objParty.CRNumber = msInNonPayment.Parties(i).CRNumber
                objParty.UserID = msInNonPayment.Parties(i).UserID
                objParty.Type = msInNonPayment.Parties(i).Type
                objParty.ShortCode = msInNonPayment.Parties(i).ShortCode
                objParty.ICNumber = msInNonPayment.Parties(i).ICNumber
                objParty.Name1 = msInNonPayment.Parties(i).Name1
                objParty.Name2 = msInNonPayment.Parties(i).Name2
                objParty.Name3 = msInNonPayment.Parties(i).Name3
                objParty.TelephoneNumber = msInNonPayment.Parties(i).TelephoneNumber
                objParty.PartyCRNumber = msInNonPayment.Parties(i).PartyCRNumber
                objParty.PartyName1 = msInNonPayment.Parties(i).PartyName1
                objParty.PartyName2 = msInNonPayment.Parties(i).PartyName2
                objParty.PartyName3 = msInNonPayment.Parties(i).PartyName3
                objParty.PartyAddress1 = msInNonPayment.Parties(i).PartyAddress1
                objParty.PartyAddress2 = msInNonPayment.Parties(i).PartyAddress2
                objParty.PartyAddress3 = msInNonPayment.Parties(i).PartyAddress3
                objParty.CityName = msInNonPayment.Parties(i).CityName
                objParty.CountrySubentityCode = msInNonPayment.Parties(i).CountrySubentityCode
                objParty.CountrySubentity = msInNonPayment.Parties(i).CountrySubentity
                objParty.PostalZone = msInNonPayment.Parties(i).PostalZone
                objParty.CountryCode = msInNonPayment.Parties(i).CountryCode
                objParty.CompleteIndicator = msInNonPayment.Parties(i).CompleteIndicator
                objParty.TaskID = msInNonPayment.Parties(i).TaskID
                objParty.TimeStamp = msInNonPayment.Parties(i).TimeStamp
                mobjParties.Add(objParty)
                objParty = Nothing
            Next i
        End If
        'mobjParties Part End

        'mobjLicences Part Start
        mobjLicences.Clear()
        ' Licences carry only an ID number besides the keys and sequence, so they are copied one
        ' to one.
        If msInNonPayment.Licences IsNot Nothing Then
            Dim objLicence As Licence = Nothing
            For i = 0 To msInNonPayment.Licences.Length - 1
                objLicence = New Licence()
                objLicence.JobNumber = msInNonPayment.Licences(i).JobNumber
                objLicence.CRNumber = msInNonPayment.Licences(i).CRNumber
                objLicence.UserID = msInNonPayment.Licences(i).UserID
                objLicence.SequenceNumber = msInNonPayment.Licences(i).SequenceNumber
                objLicence.IDNumber = msInNonPayment.Licences(i).IDNumber
                objLicence.CompleteIndicator = msInNonPayment.Licences(i).CompleteIndicator
                objLicence.TaskID = msInNonPayment.Licences(i).TaskID
                objLicence.TimeStamp = msInNonPayment.Licences(i).TimeStamp
                mobjLicences.Add(objLicence)
                objLicence = Nothing
            Next i
        End If
        'mobjLicences Part End

        'mobjSupportingDocRefs Part Start
        mobjSupportingDocRefs.Clear()
        ' Only the document reference and file name are copied; no file is opened or checked here.
        If msInNonPayment.SupportingDocumentReferences IsNot Nothing Then
            Dim objSupportingDocRef As SupportingDocRef = Nothing
            For i = 0 To msInNonPayment.SupportingDocumentReferences.Length - 1
                objSupportingDocRef = New SupportingDocRef()
                objSupportingDocRef.JobNumber = msInNonPayment.SupportingDocumentReferences(i).JobNumber
                objSupportingDocRef.CRNumber = msInNonPayment.SupportingDocumentReferences(i).CRNumber
                objSupportingDocRef.UserID = msInNonPayment.SupportingDocumentReferences(i).UserID
                objSupportingDocRef.SequenceNumber = msInNonPayment.SupportingDocumentReferences(i).SequenceNumber
                objSupportingDocRef.DocumentID = msInNonPayment.SupportingDocumentReferences(i).DocumentID
                objSupportingDocRef.FileName = msInNonPayment.SupportingDocumentReferences(i).FileName
                objSupportingDocRef.CompleteIndicator = msInNonPayment.SupportingDocumentReferences(i).CompleteIndicator
                objSupportingDocRef.TaskID = msInNonPayment.SupportingDocumentReferences(i).TaskID
                objSupportingDocRef.TimeStamp = msInNonPayment.SupportingDocumentReferences(i).TimeStamp
                mobjSupportingDocRefs.Add(objSupportingDocRef)
                objSupportingDocRef = Nothing
            Next i
        End If
        'mobjSupportingDocRefs Part End

        'mobjInvoices Part Start
        mobjInvoices.Clear()
        ' Each invoice is copied field by field, so amounts, currency codes and exchange rates
        ' keep their stored pairing.
        If msInNonPayment.Invoices IsNot Nothing Then
            Dim objInvoice As Invoice = Nothing
            For i = 0 To msInNonPayment.Invoices.Length - 1
                objInvoice = New Invoice()
                objInvoice.JobNumber = msInNonPayment.Invoices(i).JobNumber
                objInvoice.CRNumber = msInNonPayment.Invoices(i).CRNumber
                objInvoice.UserID = msInNonPayment.Invoices(i).UserID
                objInvoice.SequenceNumber = msInNonPayment.Invoices(i).SequenceNumber
                objInvoice.InvoiceNumber = msInNonPayment.Invoices(i).InvoiceNumber
                objInvoice.InvoiceDate = msInNonPayment.Invoices(i).InvoiceDate
                objInvoice.InvoiceDateText = msInNonPayment.Invoices(i).InvoiceDateText
                objInvoice.AdValoremRateIndicator = msInNonPayment.Invoices(i).AdValoremRateIndicator
                objInvoice.SupplierImporterRelationshipOtherThanOrdinary = msInNonPayment.Invoices(i).SupplierImporterRelationshipOtherThanOrdinary
                objInvoice.SupplierManufacturerShortCode = msInNonPayment.Invoices(i).SupplierManufacturerShortCode
                objInvoice.SupplierManufacturerCode = msInNonPayment.Invoices(i).SupplierManufacturerCode
                objInvoice.SupplierManufacturerName1 = msInNonPayment.Invoices(i).SupplierManufacturerName1
                objInvoice.SupplierManufacturerName2 = msInNonPayment.Invoices(i).SupplierManufacturerName2
                objInvoice.SupplierManufacturerName3 = msInNonPayment.Invoices(i).SupplierManufacturerName3
                objInvoice.UnitPriceTermType = msInNonPayment.Invoices(i).UnitPriceTermType
                objInvoice.TotalInvoiceAmount = msInNonPayment.Invoices(i).TotalInvoiceAmount
                objInvoice.TotalInvoiceCurrencyCode = msInNonPayment.Invoices(i).TotalInvoiceCurrencyCode
                objInvoice.TotalInvoiceExchangeRate = msInNonPayment.Invoices(i).TotalInvoiceExchangeRate
                objInvoice.FreightChargeAmount = msInNonPayment.Invoices(i).FreightChargeAmount
                objInvoice.FreightChargeCurrencyCode = msInNonPayment.Invoices(i).FreightChargeCurrencyCode
                objInvoice.FreightChargeExchangeRate = msInNonPayment.Invoices(i).FreightChargeExchangeRate
                objInvoice.FreightChargePercent = msInNonPayment.Invoices(i).FreightChargePercent
                objInvoice.InsuranceChargeAmount = msInNonPayment.Invoices(i).InsuranceChargeAmount
                objInvoice.InsuranceChargeCurrencyCode = msInNonPayment.Invoices(i).InsuranceChargeCurrencyCode
                objInvoice.InsuranceChargeExchangeRate = msInNonPayment.Invoices(i).InsuranceChargeExchangeRate
                objInvoice.InsuranceChargePercent = msInNonPayment.Invoices(i).InsuranceChargePercent
                objInvoice.OtherTaxableChargeAmount = msInNonPayment.Invoices(i).OtherTaxableChargeAmount
                objInvoice.OtherTaxableChargeCurrencyCode = msInNonPayment.Invoices(i).OtherTaxableChargeCurrencyCode
                objInvoice.OtherTaxableChargeExchangeRate = msInNonPayment.Invoices(i).OtherTaxableChargeExchangeRate
                objInvoice.OtherTaxableChargePercent = msInNonPayment.Invoices(i).OtherTaxableChargePercent
                objInvoice.OtherTaxableCommissionChargeAmount = msInNonPayment.Invoices(i).OtherTaxableCommissionChargeAmount
                objInvoice.OtherTaxableCommissionChargeCurrencyCode = msInNonPayment.Invoices(i).OtherTaxableCommissionChargeCurrencyCode
                objInvoice.OtherTaxableCommissionChargeExchangeRate = msInNonPayment.Invoices(i).OtherTaxableCommissionChargeExchangeRate
                objInvoice.OtherTaxableCommissionChargePercent = msInNonPayment.Invoices(i).OtherTaxableCommissionChargePercent
                objInvoice.OtherTaxableDiscountChargeAmount = msInNonPayment.Invoices(i).OtherTaxableDiscountChargeAmount
                objInvoice.OtherTaxableDiscountChargeCurrencyCode = msInNonPayment.Invoices(i).OtherTaxableDiscountChargeCurrencyCode
                objInvoice.OtherTaxableDiscountChargeExchangeRate = msInNonPayment.Invoices(i).OtherTaxableDiscountChargeExchangeRate
                objInvoice.OtherTaxableDiscountChargePercent = msInNonPayment.Invoices(i).OtherTaxableDiscountChargePercent
                objInvoice.OtherTaxableOthersChargeAmount = msInNonPayment.Invoices(i).OtherTaxableOthersChargeAmount
                objInvoice.OtherTaxableOthersChargeCurrencyCode = msInNonPayment.Invoices(i).OtherTaxableOthersChargeCurrencyCode
                objInvoice.OtherTaxableOthersChargeExchangeRate = msInNonPayment.Invoices(i).OtherTaxableOthersChargeExchangeRate
                objInvoice.OtherTaxableOthersChargePercent = msInNonPayment.Invoices(i).OtherTaxableOthersChargePercent
                ' FOB, C&F, CIF and customs values are copied as stored. Nothing here recomputes
                ' them from the charge amounts, percents and exchange rates above.
                objInvoice.FOBAmount = msInNonPayment.Invoices(i).FOBAmount
                objInvoice.CAndFAmount = msInNonPayment.Invoices(i).CAndFAmount
                objInvoice.CIFAmount = msInNonPayment.Invoices(i).CIFAmount
                objInvoice.CustomValue = msInNonPayment.Invoices(i).CustomValue
                objInvoice.UseInvoiceIndicator = msInNonPayment.Invoices(i).UseInvoiceIndicator
                objInvoice.VehicleIndicator = msInNonPayment.Invoices(i).VehicleIndicator
                objInvoice.CompleteIndicator = msInNonPayment.Invoices(i).CompleteIndicator
                objInvoice.TaskID = msInNonPayment.Invoices(i).TaskID
                objInvoice.TimeStamp = msInNonPayment.Invoices(i).TimeStamp
                mobjInvoices.Add(objInvoice)
                objInvoice = Nothing
            Next i
        End If
        'mobjInvoices Part End

        'mobjItems Part Start
        mobjItems.Clear()
        ' Each item's descriptions, marks and CASC products are rebuilt before the item is added
        ' to mobjItems.
        If msInNonPayment.Items IsNot Nothing Then
            Dim objItem As Item = Nothing
            For i = 0 To msInNonPayment.Items.Length - 1
                objItem = New Item()
                objItem.JobNumber = msInNonPayment.Items(i).JobNumber
                objItem.CRNumber = msInNonPayment.Items(i).CRNumber
                objItem.UserID = msInNonPayment.Items(i).UserID
                objItem.SequenceNumber = msInNonPayment.Items(i).SequenceNumber
                objItem.HSCode = msInNonPayment.Items(i).HSCode
                objItem.ShortCode = msInNonPayment.Items(i).ShortCode
                objItem.HSType = msInNonPayment.Items(i).HSType
                objItem.DutyRateType = msInNonPayment.Items(i).DutyRateType
                objItem.ControlledIndicator = msInNonPayment.Items(i).ControlledIndicator
                objItem.DutiableIndicator = msInNonPayment.Items(i).DutiableIndicator
                objItem.ItemQuantity = msInNonPayment.Items(i).ItemQuantity
                objItem.ItemUOM = msInNonPayment.Items(i).ItemUOM
                objItem.TotalDutiableQuantity = msInNonPayment.Items(i).TotalDutiableQuantity
                objItem.TotalDutiableUOM = msInNonPayment.Items(i).TotalDutiableUOM
                objItem.DutiableQuantity = msInNonPayment.Items(i).DutiableQuantity
                objItem.DutiableUOM = msInNonPayment.Items(i).DutiableUOM
                objItem.AlcoholPercentQuantity = msInNonPayment.Items(i).AlcoholPercentQuantity
                objItem.AlcoholPercentUOM = msInNonPayment.Items(i).AlcoholPercentUOM
                objItem.CountryOrigin = msInNonPayment.Items(i).CountryOrigin
                ' Item amounts and tax figures are copied as stored and are not summed into the
                ' summary here.
                objItem.CIFFOBAmount = msInNonPayment.Items(i).CIFFOBAmount
                objItem.LastSellingPriceAmount = msInNonPayment.Items(i).LastSellingPriceAmount
                objItem.UnitPriceAmount = msInNonPayment.Items(i).UnitPriceAmount
                objItem.UnitPriceCurrencyCode = msInNonPayment.Items(i).UnitPriceCurrencyCode
                objItem.UnitPriceExchangeRate = msInNonPayment.Items(i).UnitPriceExchangeRate
                objItem.OptionalItemChargeAmount = msInNonPayment.Items(i).OptionalItemChargeAmount
                objItem.OptionalItemChargeCurrencyCode = msInNonPayment.Items(i).OptionalItemChargeCurrencyCode
                objItem.OptionalItemChargeExchangeRate = msInNonPayment.Items(i).OptionalItemChargeExchangeRate
                objItem.BrandName = msInNonPayment.Items(i).BrandName
                objItem.ModelDescription = msInNonPayment.Items(i).ModelDescription
                objItem.DangerousGoodsIndicator = msInNonPayment.Items(i).DangerousGoodsIndicator
                objItem.OuterPackQuantity = msInNonPayment.Items(i).OuterPackQuantity
                objItem.OuterPackUOM = msInNonPayment.Items(i).OuterPackUOM
                objItem.InPackQuantity = msInNonPayment.Items(i).InPackQuantity
                objItem.InPackUOM = msInNonPayment.Items(i).InPackUOM
                objItem.InnerPackQuantity = msInNonPayment.Items(i).InnerPackQuantity
                objItem.InnerPackUOM = msInNonPayment.Items(i).InnerPackUOM
                objItem.InmostPackQuantity = msInNonPayment.Items(i).InmostPackQuantity
                objItem.InmostPackUOM = msInNonPayment.Items(i).InmostPackUOM
                objItem.CurrentLotNumber = msInNonPayment.Items(i).CurrentLotNumber
                objItem.PreviousLotNumber = msInNonPayment.Items(i).PreviousLotNumber
                objItem.Marking = msInNonPayment.Items(i).Marking
                objItem.InMAWBOUCROBLNumber = msInNonPayment.Items(i).InMAWBOUCROBLNumber
                objItem.OutMAWBOUCROBLNumber = msInNonPayment.Items(i).OutMAWBOUCROBLNumber
                objItem.InHAWBHUCRHBLNumber = msInNonPayment.Items(i).InHAWBHUCRHBLNumber
                objItem.OutHAWBHUCRHBLNumber = msInNonPayment.Items(i).OutHAWBHUCRHBLNumber
                objItem.ItemInvoiceNumber = msInNonPayment.Items(i).ItemInvoiceNumber
                objItem.EngineCapacityValue = msInNonPayment.Items(i).EngineCapacityValue
                objItem.EngineCapacityCode = msInNonPayment.Items(i).EngineCapacityCode
                objItem.VehicleType = msInNonPayment.Items(i).VehicleType
                objItem.VehicleRegistrationNumber = msInNonPayment.Items(i).VehicleRegistrationNumber
                objItem.OriginalRegistrationDate = msInNonPayment.Items(i).OriginalRegistrationDate
                objItem.PreferentialCode = msInNonPayment.Items(i).PreferentialCode
                objItem.GoodsServicesTaxPercent = msInNonPayment.Items(i).GoodsServicesTaxPercent
                objItem.GoodsServicesTaxAmount = msInNonPayment.Items(i).GoodsServicesTaxAmount
                objItem.ExciseDutyRateValue = msInNonPayment.Items(i).ExciseDutyRateValue
                objItem.ExciseDutyRateUOM = msInNonPayment.Items(i).ExciseDutyRateUOM
                objItem.ExciseDutyRateAmount = msInNonPayment.Items(i).ExciseDutyRateAmount
                objItem.CustomsDutyRateValue = msInNonPayment.Items(i).CustomsDutyRateValue
                objItem.CustomsDutyRateUOM = msInNonPayment.Items(i).CustomsDutyRateUOM
                objItem.CustomsDutyRateAmount = msInNonPayment.Items(i).CustomsDutyRateAmount
                objItem.OtherTaxRateValue = msInNonPayment.Items(i).OtherTaxRateValue
                objItem.OtherTaxRateUOM = msInNonPayment.Items(i).OtherTaxRateUOM
                objItem.OtherTaxAmount = msInNonPayment.Items(i).OtherTaxAmount
                objItem.GoodsServicesTaxRefundAmount = msInNonPayment.Items(i).GoodsServicesTaxRefundAmount
                objItem.ExciseDutyRefundAmount = msInNonPayment.Items(i).ExciseDutyRefundAmount
                objItem.CustomsDutyRefundAmount = msInNonPayment.Items(i).CustomsDutyRefundAmount
                objItem.OtherTaxRefundAmount = msInNonPayment.Items(i).OtherTaxRefundAmount
                objItem.CompleteIndicator = msInNonPayment.Items(i).CompleteIndicator
                objItem.TaskID = msInNonPayment.Items(i).TaskID
                objItem.TimeStamp = msInNonPayment.Items(i).TimeStamp
                '//Start of child mapping
                'msInNonPayment Items.ItemDescriptions
                objItem.ItemDescriptions.Clear()
                ' Each item gets its own description list, cleared just above, so descriptions
                ' from one item never leak into the next.
                Dim objItemDescriptions As ItemDescription = Nothing
                If msInNonPayment.Items(i).ItemDescriptions IsNot Nothing Then
                    For ii = 0 To msInNonPayment.Items(i).ItemDescriptions.Length - 1
                        ' A description whose Description1 is Nothing or empty is skipped, and
                        ' any later descriptions are still loaded.
                        If msInNonPayment.Items(i).ItemDescriptions.Length = 0 Then
                            Exit For
                        End If
                        If String.IsNullOrEmpty(msInNonPayment.Items(i).ItemDescriptions(ii).Description1) Then Continue For
                        objItemDescriptions = New ItemDescription()
                        objItemDescriptions.JobNumber = msInNonPayment.Items(i).ItemDescriptions(ii).JobNumber
                        objItemDescriptions.CRNumber = msInNonPayment.Items(i).ItemDescriptions(ii).CRNumber
                        objItemDescriptions.UserID = msInNonPayment.Items(i).ItemDescriptions(ii).UserID
                        objItemDescriptions.ItemNumber = msInNonPayment.Items(i).ItemDescriptions(ii).ItemNumber
                        objItemDescriptions.DescriptionType = msInNonPayment.Items(i).ItemDescriptions(ii).DescriptionType
                        objItemDescriptions.SequenceNumber = msInNonPayment.Items(i).ItemDescriptions(ii).SequenceNumber
                        objItemDescriptions.Description1 = msInNonPayment.Items(i).ItemDescriptions(ii).Description1
                        objItemDescriptions.Description2 = msInNonPayment.Items(i).ItemDescriptions(ii).Description2
                        objItemDescriptions.Description3 = msInNonPayment.Items(i).ItemDescriptions(ii).Description3
                        objItemDescriptions.Description4 = msInNonPayment.Items(i).ItemDescriptions(ii).Description4
                        objItemDescriptions.Description5 = msInNonPayment.Items(i).ItemDescriptions(ii).Description5
                        objItemDescriptions.Description6 = msInNonPayment.Items(i).ItemDescriptions(ii).Description6
                        objItemDescriptions.Description7 = msInNonPayment.Items(i).ItemDescriptions(ii).Description7
                        objItemDescriptions.Description8 = msInNonPayment.Items(i).ItemDescriptions(ii).Description8
                        objItemDescriptions.Description9 = msInNonPayment.Items(i).ItemDescriptions(ii).Description9
                        objItemDescriptions.Description10 = msInNonPayment.Items(i).ItemDescriptions(ii).Description10
                        objItemDescriptions.Description11 = msInNonPayment.Items(i).ItemDescriptions(ii).Description11
                        objItemDescriptions.CompleteIndicator = msInNonPayment.Items(i).ItemDescriptions(ii).CompleteIndicator
                        objItemDescriptions.TaskID = msInNonPayment.Items(i).ItemDescriptions(ii).TaskID
                        objItemDescriptions.TimeStamp = msInNonPayment.Items(i).ItemDescriptions(ii).TimeStamp
                        ' This is overwritten on every pass, so the item keeps the joined text of
                        ' the last description copied. Only Description1 to Description5 are
                        ' joined, with no separator. & treats Nothing as empty, so "BOX", "ES",
                        ' Nothing, "", "" gives "BOXES".
                        objItem.ItemGDSDescriptions = objItemDescriptions.Description1 & objItemDescriptions.Description2 & objItemDescriptions.Description3 & objItemDescriptions.Description4 & objItemDescriptions.Description5
                        ' Added after ItemGDSDescriptions is set, so the list and the joined text
                        ' always come from the same entry.
                        objItem.ItemDescriptions.Add(objItemDescriptions)
                        objItemDescriptions = Nothing
                    Next ii
                End If
                'msInNonPayment Items.ItemMarksAndNumbers
                objItem.ItemMarksAndNumbers.Clear()
                Dim objItemMarksAndNumbers As ItemMarksAndNumbers = Nothing
                ' Marks and numbers have no stop-on-empty rule like the descriptions above; every
                ' entry in the source array is copied.
                If msInNonPayment.Items(i).ItemMarksAndNumbers IsNot Nothing Then
                    For iv = 0 To msInNonPayment.Items(i).ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbers = New ItemMarksAndNumbers()
                        objItemMarksAndNumbers.JobNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).JobNumber
                        objItemMarksAndNumbers.CRNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).CRNumber
                        objItemMarksAndNumbers.UserID = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).UserID
                        objItemMarksAndNumbers.ItemNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).ItemNumber
                        objItemMarksAndNumbers.SequenceNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).SequenceNumber
                        objItemMarksAndNumbers.MarksAndNumbers = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).MarksAndNumbers
                        objItemMarksAndNumbers.CompleteIndicator = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).CompleteIndicator
                        objItemMarksAndNumbers.TaskID = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).TaskID
                        objItemMarksAndNumbers.TimeStamp = msInNonPayment.Items(i).ItemMarksAndNumbers(iv).TimeStamp
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next iv
                End If
                'msInNonPayment Items.ItemCASCProducts
                objItem.ItemCASCProducts.Clear()
                Dim objItemCASCProducts As ItemCASCProduct = Nothing
                ' CASC products, and the additionals under each one, are copied in full with no
                ' empty-entry check.
                If msInNonPayment.Items(i).ItemCASCProducts IsNot Nothing Then
                    For iii = 0 To msInNonPayment.Items(i).ItemCASCProducts.Length - 1
                        ' A fresh product instance is built for each pass, so its additionals list
                        ' starts empty before the Clear below.
                        objItemCASCProducts = New ItemCASCProduct()
                        objItemCASCProducts.JobNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).JobNumber
                        objItemCASCProducts.CRNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).CRNumber
                        objItemCASCProducts.UserID = msInNonPayment.Items(i).ItemCASCProducts(iii).UserID
                        objItemCASCProducts.ItemNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemNumber
                        objItemCASCProducts.SequenceNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).SequenceNumber
                        objItemCASCProducts.CASCProductCode = msInNonPayment.Items(i).ItemCASCProducts(iii).CASCProductCode
                        objItemCASCProducts.CASCProductQuantity = msInNonPayment.Items(i).ItemCASCProducts(iii).CASCProductQuantity
                        objItemCASCProducts.CASCProductUOM = msInNonPayment.Items(i).ItemCASCProducts(iii).CASCProductUOM
                        objItemCASCProducts.CompleteIndicator = msInNonPayment.Items(i).ItemCASCProducts(iii).CompleteIndicator
                        objItemCASCProducts.TaskID = msInNonPayment.Items(i).ItemCASCProducts(iii).TaskID
                        objItemCASCProducts.TimeStamp = msInNonPayment.Items(i).ItemCASCProducts(iii).TimeStamp
                        '//Start of child mapping
                        'msInNonPayment Items.ItemCASCProducts.ItemCASCProductAdditionals
                        objItemCASCProducts.ItemCASCProductAdditionals.Clear()
                        Dim objItemCASCProductAdditionals As ItemCASCProductAdditional = Nothing
                        ' With no additionals in the source, the product keeps an empty
                        ' additionals list.
                        If msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals IsNot Nothing Then
                            For iv = 0 To msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals.Length - 1
                                objItemCASCProductAdditionals = New ItemCASCProductAdditional()
                                objItemCASCProductAdditionals.JobNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).JobNumber
                                objItemCASCProductAdditionals.CRNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).CRNumber
                                objItemCASCProductAdditionals.UserID = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).UserID
                                objItemCASCProductAdditionals.ItemNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).ItemNumber
                                objItemCASCProductAdditionals.SequenceNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).SequenceNumber
                                objItemCASCProductAdditionals.CASCProductCode = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).CASCProductCode
                                objItemCASCProductAdditionals.AdditionalSequenceNumber = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).AdditionalSequenceNumber
                                objItemCASCProductAdditionals.CASCCodeOne = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).CASCCodeOne
                                objItemCASCProductAdditionals.CASCCodeTwo = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).CASCCodeTwo
                                objItemCASCProductAdditionals.CASCCodeThree = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).CASCCodeThree
                                objItemCASCProductAdditionals.EndUseDescription1 = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).EndUseDescription1
                                objItemCASCProductAdditionals.EndUseDescription2 = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).EndUseDescription2
                                objItemCASCProductAdditionals.EndUseDescription3 = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).EndUseDescription3
                                objItemCASCProductAdditionals.CompleteIndicator = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).CompleteIndicator
                                objItemCASCProductAdditionals.TaskID = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).TaskID
                                objItemCASCProductAdditionals.TimeStamp = msInNonPayment.Items(i).ItemCASCProducts(iii).ItemCASCProductAdditionals(iv).TimeStamp
                                ' Each additional is added to its own product's list, so
                                ' additionals never move between products.
                                objItemCASCProducts.ItemCASCProductAdditionals.Add(objItemCASCProductAdditionals)
                                objItemCASCProductAdditionals = Nothing
                            Next iv
                        End If
                        '//End of child mapping
                        objItem.ItemCASCProducts.Add(objItemCASCProducts)
                        ' The product is already in objItem.ItemCASCProducts, so clearing the
                        ' local does not affect the stored entry.
                        objItemCASCProducts = Nothing
                    Next iii
                End If
                '//End of child mapping
                mobjItems.Add(objItem)
                ' The item was added above with all three child lists complete. Clearing the local
                ' does not affect the stored entry.
                objItem = Nothing
            Next i
        End If
        'mobjItems Part End

        'mobjSummary Part Start
        mobjSummary = New Summary
        ' Same key rule as header and cargo: without all three key fields, mobjSummary stays a
        ' blank New Summary. msInNonPayment.Summary must not be Nothing.
        If msInNonPayment.Summary.JobNumber IsNot Nothing And msInNonPayment.Summary.CRNumber IsNot Nothing And msInNonPayment.Summary.UserID IsNot Nothing Then
            mobjSummary.JobNumber = msInNonPayment.Summary.JobNumber
            mobjSummary.CRNumber = msInNonPayment.Summary.CRNumber
            mobjSummary.UserID = msInNonPayment.Summary.UserID
            ' NumberOfItems is copied as stored and is not checked against the count of mobjItems
            ' built above.
            mobjSummary.NumberOfItems = msInNonPayment.Summary.NumberOfItems
            mobjSummary.TotalCIFFOBAmount = msInNonPayment.Summary.TotalCIFFOBAmount
            mobjSummary.TotalOuterPackValue = msInNonPayment.Summary.TotalOuterPackValue
            mobjSummary.TotalOuterPackUOM = msInNonPayment.Summary.TotalOuterPackUOM
            mobjSummary.TotalGrossWeightValue = msInNonPayment.Summary.TotalGrossWeightValue
            mobjSummary.TotalGrossWeightUOM = msInNonPayment.Summary.TotalGrossWeightUOM
            mobjSummary.TotalGoodsServicesTaxAmount = msInNonPayment.Summary.TotalGoodsServicesTaxAmount
            mobjSummary.TotalExciseDutyAmount = msInNonPayment.Summary.TotalExciseDutyAmount
            mobjSummary.TotalCustomsDutyAmount = msInNonPayment.Summary.TotalCustomsDutyAmount
            ' Totals are copied as stored, not summed from the items, so they match the items only
            ' if the stored data already did.
            mobjSummary.TotalAmountPayable = msInNonPayment.Summary.TotalAmountPayable
            mobjSummary.TotalGoodsServicesTaxRefundAmount = msInNonPayment.Summary.TotalGoodsServicesTaxRefundAmount
            mobjSummary.TotalExciseDutyRefundAmount = msInNonPayment.Summary.TotalExciseDutyRefundAmount
            mobjSummary.TotalCustomsDutyRefundAmount = msInNonPayment.Summary.TotalCustomsDutyRefundAmount
            mobjSummary.TotalOtherTaxAmount = msInNonPayment.Summary.TotalOtherTaxAmount
            mobjSummary.TotalOtherTaxRefundAmount = msInNonPayment.Summary.TotalOtherTaxRefundAmount
            mobjSummary.CompleteIndicator = msInNonPayment.Summary.CompleteIndicator
            mobjSummary.TaskID = msInNonPayment.Summary.TaskID
            mobjSummary.TimeStamp = msInNonPayment.Summary.TimeStamp
        End If
        'mobjSummary Part End

    End Sub
#End Region

End Class
