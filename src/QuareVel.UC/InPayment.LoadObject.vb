Option Strict Off
Option Explicit On

Imports QuareVel.Shared
Imports QuareVel.DC.Common

Partial Public Class InPayment
    Inherits TradEConnectUC.BusinessBase

#Region " Methods - Business Rule Functions "

    ''' <summary>
    ''' Rebuilds every business object of the declaration from the data already held in msInPayment.
    ''' The job number, CR number and user ID arguments are not read in this body; the values come
    ''' from msInPayment's own rows.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, _
                           ByVal strCRNumber As String, _
                           ByVal strUserID As String)

        ' intCounter is reused by each top-level loop in turn. Each nested loop has its own
        ' counter so that it never moves the position of the loop that encloses it.
        Dim intCounter As Integer
        Dim intCounterB As Integer
        Dim intCounterC As Integer
        Dim intCounterD As Integer
        Dim intCounterE As Integer
        Dim intCounterF As Integer
        ' These locals hold one object at a time. Each is set to Nothing once that object has been
        ' added to its collection.
        Dim objCargoTransportEquipment As CargoTransportEquipment
        Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
        Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
        Dim objHeaderRemarks As HeaderRemarks
        Dim objInvoice As Invoice
        Dim objItem As Item
        Dim objItemCASCProduct As ItemCASCProduct
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional
        Dim objItemDescription As ItemDescription
        Dim objItemMarksAndNumbers As ItemMarksAndNumbers
        Dim objLicence As Licence
        Dim objParty As Party
        Dim objSupportingDocRef As SupportingDocRef
        Dim objTransport As Transport

        'TradeNetMessage
        mobjTradeNetMessage = New TradeNetMessage
        ' A new TradeNetMessage replaces any earlier instance. Unlike Header, Cargo and Summary,
        ' there is no key check here, so msInPayment.TradeNetMessage must not be Nothing.
        mobjTradeNetMessage.JobNumber = msInPayment.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msInPayment.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msInPayment.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msInPayment.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msInPayment.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msInPayment.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msInPayment.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msInPayment.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msInPayment.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msInPayment.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msInPayment.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msInPayment.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msInPayment.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msInPayment.TradeNetMessage.TimeStamp
        mobjTradeNetMessage.PermitPrintIndicator = msInPayment.TradeNetMessage.PermitPrintIndicator
        'Header
        mobjHeader = New Header
        ' Header fields are copied only when all three key fields are present. Otherwise
        ' mobjHeader stays a fresh Header holding only its default values.
        If Not msInPayment.Header.JobNumber Is Nothing And _
           Not msInPayment.Header.CRNumber Is Nothing And _
           Not msInPayment.Header.UserID Is Nothing Then
            mobjHeader.JobNumber = msInPayment.Header.JobNumber
            mobjHeader.CRNumber = msInPayment.Header.CRNumber
            mobjHeader.UserID = msInPayment.Header.UserID
            mobjHeader.MessageReference = msInPayment.Header.MessageReference
            mobjHeader.UCRID = msInPayment.Header.UCRID
            mobjHeader.UCRDate = msInPayment.Header.UCRDate
            mobjHeader.UCRSequence = msInPayment.Header.UCRSequence
            mobjHeader.DeclarantID = msInPayment.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msInPayment.Header.IssuingAuthorityID
            mobjHeader.MessageType = msInPayment.Header.MessageType
            mobjHeader.DeclarationType = msInPayment.Header.DeclarationType
            mobjHeader.ApplicationType = msInPayment.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msInPayment.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msInPayment.Header.PreviousPermitNumber
            mobjHeader.CertificateAdditionalInformation1 = msInPayment.Header.CertificateAdditionalInformation1
            mobjHeader.CertificateAdditionalInformation2 = msInPayment.Header.CertificateAdditionalInformation2
            mobjHeader.CertificateAdditionalInformation3 = msInPayment.Header.CertificateAdditionalInformation3
            mobjHeader.CertificateAdditionalInformation4 = msInPayment.Header.CertificateAdditionalInformation4
            mobjHeader.CertificateAdditionalInformation5 = msInPayment.Header.CertificateAdditionalInformation5
            mobjHeader.AdditionalRecipientID1 = msInPayment.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msInPayment.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msInPayment.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msInPayment.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msInPayment.Header.CancellationReasonCode
            mobjHeader.StrategicGoodsIndicator = msInPayment.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msInPayment.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msInPayment.Header.WithCOIndicator
            mobjHeader.SubmissionDatetime = msInPayment.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msInPayment.Header.CompleteIndicator
            mobjHeader.TaskID = msInPayment.Header.TaskID
            mobjHeader.TimeStamp = msInPayment.Header.TimeStamp
        End If
        'HeaderRemarks
        mobjHeaderRemarks.Clear()
        ' A Nothing array leaves mobjHeaderRemarks empty, because it was cleared just above. An
        ' empty array gives the same result.
        If msInPayment.HeaderRemarks IsNot Nothing Then
            ' Remarks are added in array order. SequenceNumber is copied as stored and is not used
            ' to sort or renumber them.
            For intCounter = 0 To msInPayment.HeaderRemarks.Length - 1
                objHeaderRemarks = New HeaderRemarks
                objHeaderRemarks.JobNumber = msInPayment.HeaderRemarks(intCounter).JobNumber
                objHeaderRemarks.CRNumber = msInPayment.HeaderRemarks(intCounter).CRNumber
                objHeaderRemarks.UserID = msInPayment.HeaderRemarks(intCounter).UserID
                objHeaderRemarks.SequenceNumber = msInPayment.HeaderRemarks(intCounter).SequenceNumber
                objHeaderRemarks.Remarks = msInPayment.HeaderRemarks(intCounter).Remarks
                objHeaderRemarks.CompleteIndicator = msInPayment.HeaderRemarks(intCounter).CompleteIndicator
                objHeaderRemarks.TaskID = msInPayment.HeaderRemarks(intCounter).TaskID
                objHeaderRemarks.TimeStamp = msInPayment.HeaderRemarks(intCounter).TimeStamp
                mobjHeaderRemarks.Add(objHeaderRemarks)
                ' The collection keeps its own reference to the object. Clearing the local only
                ' ensures that the next pass builds a new HeaderRemarks instead of touching one
                ' already added.
                objHeaderRemarks = Nothing
            Next intCounter
        End If
        ' After the loop the local is already Nothing on every path, including when the array was
        ' Nothing or empty.
        objHeaderRemarks = Nothing
        'HeaderCustomsProcedureCode
        mobjHeaderCustomsProcedureCodes.Clear()
        ' Same pattern as the remarks: cleared first, left empty when the array is Nothing, and
        ' filled in array order.
        If msInPayment.HeaderCustomsProcedureCode IsNot Nothing Then
            For intCounter = 0 To msInPayment.HeaderCustomsProcedureCode.Length - 1
                objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCode
                objHeaderCustomsProcedureCode.JobNumber = msInPayment.HeaderCustomsProcedureCode(intCounter).JobNumber
                objHeaderCustomsProcedureCode.CRNumber = msInPayment.HeaderCustomsProcedureCode(intCounter).CRNumber
                objHeaderCustomsProcedureCode.UserID = msInPayment.HeaderCustomsProcedureCode(intCounter).UserID
                objHeaderCustomsProcedureCode.SequenceNumber = msInPayment.HeaderCustomsProcedureCode(intCounter).SequenceNumber
                objHeaderCustomsProcedureCode.AdditionalProcedureCode = msInPayment.HeaderCustomsProcedureCode(intCounter).AdditionalProcedureCode
                objHeaderCustomsProcedureCode.CustomsProcedureCode = msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcedureCode
                objHeaderCustomsProcedureCode.CustomsProcedureShortCode = msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcedureShortCode
                objHeaderCustomsProcedureCode.Description = msInPayment.HeaderCustomsProcedureCode(intCounter).Description
                ' The child collection of each new procedure code is cleared before it is filled,
                ' so it holds only the processing codes of this one source row.
                objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Clear()
                ' A procedure code with a Nothing processing-code array is still added, with an
                ' empty HeaderCustomsProcessingCodes.
                If msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes IsNot Nothing Then
                    ' intCounterE walks the processing codes of the current procedure code only.
                    ' The outer intCounter is not changed by this loop.
                    For intCounterE = 0 To msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes.Length - 1
                        If msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes.Length = 0 Then Exit For
                        objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode
                        objHeaderCustomsProcessingCode.JobNumber = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).JobNumber
                        objHeaderCustomsProcessingCode.CRNumber = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).CRNumber
                        objHeaderCustomsProcessingCode.UserID = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).UserID
                        objHeaderCustomsProcessingCode.SequenceNumber = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).SequenceNumber
                        objHeaderCustomsProcessingCode.CustomsProcedureCode = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).CustomsProcedureCode
                        objHeaderCustomsProcessingCode.AdditionalSequenceNumber = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).AdditionalSequenceNumber
                        objHeaderCustomsProcessingCode.ProcessingCodeOne = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).ProcessingCodeOne
                        objHeaderCustomsProcessingCode.ProcessingCodeTwo = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).ProcessingCodeTwo
                        objHeaderCustomsProcessingCode.ProcessingCodeThree = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).ProcessingCodeThree
                        objHeaderCustomsProcessingCode.CompleteIndicator = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).CompleteIndicator
                        objHeaderCustomsProcessingCode.TaskID = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).TaskID
                        objHeaderCustomsProcessingCode.TimeStamp = _
                                msInPayment.HeaderCustomsProcedureCode(intCounter).CustomsProcessingCodes(intCounterE).TimeStamp
                        ' Processing codes are attached to their parent procedure code in array
                        ' order, before the parent itself is added to
                        ' mobjHeaderCustomsProcedureCodes.
                        objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCode)
                        objHeaderCustomsProcessingCode = Nothing
                    Next intCounterE
                End If
                ' The procedure code's status fields are copied after its children. The parent is
                ' only added to the collection once it is complete.
                objHeaderCustomsProcedureCode.CompleteIndicator = msInPayment.HeaderCustomsProcedureCode(intCounter).CompleteIndicator
                objHeaderCustomsProcedureCode.TaskID = msInPayment.HeaderCustomsProcedureCode(intCounter).TaskID
                objHeaderCustomsProcedureCode.TimeStamp = msInPayment.HeaderCustomsProcedureCode(intCounter).TimeStamp
                mobjHeaderCustomsProcedureCodes.Add(objHeaderCustomsProcedureCode)
                objHeaderCustomsProcedureCode = Nothing
            Next intCounter
        End If
        objHeaderCustomsProcedureCode = Nothing
        'Cargo
        mobjCargo = New Cargo
        ' Same rule as Header. Cargo fields are copied only when all three keys are non-Nothing,
        ' and msInPayment.Cargo must not be Nothing.
        If Not msInPayment.Cargo.JobNumber Is Nothing And _
           Not msInPayment.Cargo.CRNumber Is Nothing And _
           Not msInPayment.Cargo.UserID Is Nothing Then
            mobjCargo.JobNumber = msInPayment.Cargo.JobNumber
            mobjCargo.CRNumber = msInPayment.Cargo.CRNumber
            mobjCargo.UserID = msInPayment.Cargo.UserID
            mobjCargo.CargoPackingType = msInPayment.Cargo.CargoPackingType
            mobjCargo.ReleaseLocationShortCode = msInPayment.Cargo.ReleaseLocationShortCode
            mobjCargo.ReleaseLocationCode = msInPayment.Cargo.ReleaseLocationCode
            mobjCargo.ReleaseLocationNameAddress = msInPayment.Cargo.ReleaseLocationNameAddress
            mobjCargo.ReleaseLocationCategory = msInPayment.Cargo.ReleaseLocationCategory
            mobjCargo.ReceiptLocationShortCode = msInPayment.Cargo.ReceiptLocationShortCode
            mobjCargo.ReceiptLocationCode = msInPayment.Cargo.ReceiptLocationCode
            mobjCargo.ReceiptLocationNameAddress = msInPayment.Cargo.ReceiptLocationNameAddress
            mobjCargo.ReceiptLocationCategory = msInPayment.Cargo.ReceiptLocationCategory
            mobjCargo.StorageLocationShortCode = msInPayment.Cargo.StorageLocationShortCode
            mobjCargo.StorageLocationCode = msInPayment.Cargo.StorageLocationCode
            mobjCargo.StorageLocationCategory = msInPayment.Cargo.StorageLocationCategory
            mobjCargo.SupplyIndicator = msInPayment.Cargo.SupplyIndicator
            mobjCargo.ExhibitionTemporaryImportPeriod = msInPayment.Cargo.ExhibitionTemporaryImportPeriod
            mobjCargo.ExhibitionTemporaryImportPeriodStart = msInPayment.Cargo.ExhibitionTemporaryImportPeriodStart
            mobjCargo.RemovalStartDate = msInPayment.Cargo.RemovalStartDate
            mobjCargo.CompleteIndicator = msInPayment.Cargo.CompleteIndicator
            mobjCargo.TaskID = msInPayment.Cargo.TaskID
            mobjCargo.TimeStamp = msInPayment.Cargo.TimeStamp
        End If
        'CargoTransportEquipment
        mobjCargoTransportEquipments.Clear()
        ' Equipment rows are cleared and refilled in array order. A Nothing array leaves
        ' mobjCargoTransportEquipments empty.
        If msInPayment.CargoTransportEquipments IsNot Nothing Then
            For intCounter = 0 To msInPayment.CargoTransportEquipments.Length - 1
                objCargoTransportEquipment = New CargoTransportEquipment
                objCargoTransportEquipment.JobNumber = msInPayment.CargoTransportEquipments(intCounter).JobNumber
                objCargoTransportEquipment.CRNumber = msInPayment.CargoTransportEquipments(intCounter).CRNumber
                objCargoTransportEquipment.UserID = msInPayment.CargoTransportEquipments(intCounter).UserID
                objCargoTransportEquipment.SequenceNumber = msInPayment.CargoTransportEquipments(intCounter).SequenceNumber
                objCargoTransportEquipment.EquipmentID = msInPayment.CargoTransportEquipments(intCounter).EquipmentID
                objCargoTransportEquipment.TypeCode = msInPayment.CargoTransportEquipments(intCounter).TypeCode
                objCargoTransportEquipment.SizeCode = msInPayment.CargoTransportEquipments(intCounter).SizeCode
                objCargoTransportEquipment.SizeTypeCode = msInPayment.CargoTransportEquipments(intCounter).SizeTypeCode
                objCargoTransportEquipment.EquipmentWeightMeasureNumeric = msInPayment.CargoTransportEquipments(intCounter).EquipmentWeightMeasureNumeric
                objCargoTransportEquipment.TransportEquipmentSealID = msInPayment.CargoTransportEquipments(intCounter).TransportEquipmentSealID
                objCargoTransportEquipment.CompleteIndicator = msInPayment.CargoTransportEquipments(intCounter).CompleteIndicator
                objCargoTransportEquipment.TaskID = msInPayment.CargoTransportEquipments(intCounter).TaskID
                objCargoTransportEquipment.TimeStamp = msInPayment.CargoTransportEquipments(intCounter).TimeStamp
                mobjCargoTransportEquipments.Add(objCargoTransportEquipment)
                objCargoTransportEquipment = Nothing
            Next intCounter
        End If
        objCargoTransportEquipment = Nothing
        'Transport
        mobjTransports.Clear()
        ' Transport rows are cleared and refilled in array order. A Nothing array leaves
        ' mobjTransports empty.
        If msInPayment.Transports IsNot Nothing Then
            For intCounter = 0 To msInPayment.Transports.Length - 1
                objTransport = New Transport
                objTransport.JobNumber = msInPayment.Transports(intCounter).JobNumber
                objTransport.CRNumber = msInPayment.Transports(intCounter).CRNumber
                objTransport.UserID = msInPayment.Transports(intCounter).UserID
                objTransport.SequenceNumber = msInPayment.Transports(intCounter).SequenceNumber
                objTransport.Direction = msInPayment.Transports(intCounter).Direction
                objTransport.TransportModeCode = msInPayment.Transports(intCounter).TransportModeCode
                objTransport.TransportID = msInPayment.Transports(intCounter).TransportID
                objTransport.VesselName = msInPayment.Transports(intCounter).VesselName
                objTransport.MAWBOUCROBLNumber = msInPayment.Transports(intCounter).MAWBOUCROBLNumber
                objTransport.VesselLocationShortCode = msInPayment.Transports(intCounter).VesselLocationShortCode
                objTransport.VesselLocationCode = msInPayment.Transports(intCounter).VesselLocationCode
                objTransport.VesselLocationName = msInPayment.Transports(intCounter).VesselLocationName
                objTransport.ArrivalDate = msInPayment.Transports(intCounter).ArrivalDate
                objTransport.LoadingPort = msInPayment.Transports(intCounter).LoadingPort
                objTransport.VesselType = msInPayment.Transports(intCounter).VesselType
                objTransport.NetRegisterTonnage = msInPayment.Transports(intCounter).NetRegisterTonnage
                objTransport.VesselNationality = msInPayment.Transports(intCounter).VesselNationality
                objTransport.TowingVesselID = msInPayment.Transports(intCounter).TowingVesselID
                objTransport.TowingVesselName = msInPayment.Transports(intCounter).TowingVesselName
                objTransport.LoadingNextPort = msInPayment.Transports(intCounter).LoadingNextPort
                objTransport.LoadingFinalPort = msInPayment.Transports(intCounter).LoadingFinalPort
                objTransport.DepartureDate = msInPayment.Transports(intCounter).DepartureDate
                objTransport.DischargePort = msInPayment.Transports(intCounter).DischargePort
                objTransport.FinalDestinationCountry = msInPayment.Transports(intCounter).FinalDestinationCountry
                objTransport.CompleteIndicator = msInPayment.Transports(intCounter).CompleteIndicator
                objTransport.TaskID = msInPayment.Transports(intCounter).TaskID
                objTransport.TimeStamp = msInPayment.Transports(intCounter).TimeStamp
                mobjTransports.Add(objTransport)
                objTransport = Nothing
            Next intCounter
        End If
        objTransport = Nothing
        'Party
        mobjParties.Clear()
        ' Parties carry no SequenceNumber here, so their only order in mobjParties is the order of
        ' the source array.
        If msInPayment.Parties IsNot Nothing Then
            For intCounter = 0 To msInPayment.Parties.Length - 1
                objParty = New Party
                objParty.JobNumber = msInPayment.Parties(intCounter).JobNumber
                objParty.CRNumber = msInPayment.Parties(intCounter).CRNumber
                objParty.UserID = msInPayment.Parties(intCounter).UserID
                objParty.Type = msInPayment.Parties(intCounter).Type
                objParty.ShortCode = msInPayment.Parties(intCounter).ShortCode
                objParty.ICNumber = msInPayment.Parties(intCounter).ICNumber
                objParty.Name1 = msInPayment.Parties(intCounter).Name1
                objParty.Name2 = msInPayment.Parties(intCounter).Name2
                objParty.Name3 = msInPayment.Parties(intCounter).Name3
                objParty.TelephoneNumber = msInPayment.Parties(intCounter).TelephoneNumber
                objParty.PartyCRNumber = msInPayment.Parties(intCounter).PartyCRNumber
                objParty.PartyName1 = msInPayment.Parties(intCounter).PartyName1
                objParty.PartyName2 = msInPayment.Parties(intCounter).PartyName2
                objParty.PartyName3 = msInPayment.Parties(intCounter).PartyName3
                objParty.PartyAddress1 = msInPayment.Parties(intCounter).PartyAddress1
                objParty.PartyAddress2 = msInPayment.Parties(intCounter).PartyAddress2
                objParty.PartyAddress3 = msInPayment.Parties(intCounter).PartyAddress3
                objParty.CityName = msInPayment.Parties(intCounter).CityName
                objParty.CountrySubentityCode = msInPayment.Parties(intCounter).CountrySubentityCode
                objParty.CountrySubentity = msInPayment.Parties(intCounter).CountrySubentity
                objParty.PostalZone = msInPayment.Parties(intCounter).PostalZone
                objParty.CountryCode = msInPayment.Parties(intCounter).CountryCode
                objParty.CompleteIndicator = msInPayment.Parties(intCounter).CompleteIndicator
                objParty.TaskID = msInPayment.Parties(intCounter).TaskID
                objParty.TimeStamp = msInPayment.Parties(intCounter).TimeStamp
                mobjParties.Add(objParty)
                objParty = Nothing
            Next intCounter
        End If
        objParty = Nothing
        'Licence
        mobjLicences.Clear()
        ' Licences are cleared and refilled in array order. A Nothing array leaves mobjLicences
        ' empty.
        If msInPayment.Licences IsNot Nothing Then
            For intCounter = 0 To msInPayment.Licences.Length - 1
                objLicence = New Licence
                objLicence.JobNumber = msInPayment.Licences(intCounter).JobNumber
                objLicence.CRNumber = msInPayment.Licences(intCounter).CRNumber
                objLicence.UserID = msInPayment.Licences(intCounter).UserID
                objLicence.SequenceNumber = msInPayment.Licences(intCounter).SequenceNumber
                objLicence.IDNumber = msInPayment.Licences(intCounter).IDNumber
                objLicence.CompleteIndicator = msInPayment.Licences(intCounter).CompleteIndicator
                objLicence.TaskID = msInPayment.Licences(intCounter).TaskID
                objLicence.TimeStamp = msInPayment.Licences(intCounter).TimeStamp
                mobjLicences.Add(objLicence)
                objLicence = Nothing
            Next intCounter
        End If
        objLicence = Nothing
        'SupportingDocumentReference
        mobjSupportingDocRefs.Clear()
        ' Supporting document references are cleared and refilled in array order. A Nothing array
        ' leaves mobjSupportingDocRefs empty.
        If msInPayment.SupportingDocumentReferences IsNot Nothing Then
            For intCounter = 0 To msInPayment.SupportingDocumentReferences.Length - 1
                objSupportingDocRef = New SupportingDocRef
                objSupportingDocRef.JobNumber = msInPayment.SupportingDocumentReferences(intCounter).JobNumber
                objSupportingDocRef.CRNumber = msInPayment.SupportingDocumentReferences(intCounter).CRNumber
                objSupportingDocRef.UserID = msInPayment.SupportingDocumentReferences(intCounter).UserID
                objSupportingDocRef.SequenceNumber = msInPayment.SupportingDocumentReferences(intCounter).SequenceNumber
                objSupportingDocRef.DocumentID = msInPayment.SupportingDocumentReferences(intCounter).DocumentID
                objSupportingDocRef.FileName = msInPayment.SupportingDocumentReferences(intCounter).FileName
                objSupportingDocRef.CompleteIndicator = msInPayment.SupportingDocumentReferences(intCounter).CompleteIndicator
                objSupportingDocRef.TaskID = msInPayment.SupportingDocumentReferences(intCounter).TaskID
                objSupportingDocRef.TimeStamp = msInPayment.SupportingDocumentReferences(intCounter).TimeStamp
                mobjSupportingDocRefs.Add(objSupportingDocRef)
                objSupportingDocRef = Nothing
            Next intCounter
        End If
        objSupportingDocRef = Nothing
        'Invoice
        mobjInvoices.Clear()
        ' Invoices are cleared and refilled in array order. A Nothing array leaves mobjInvoices
        ' empty.
        If msInPayment.Invoices IsNot Nothing Then
            For intCounter = 0 To msInPayment.Invoices.Length - 1
                objInvoice = New Invoice
                objInvoice.JobNumber = msInPayment.Invoices(intCounter).JobNumber
                objInvoice.CRNumber = msInPayment.Invoices(intCounter).CRNumber
                objInvoice.UserID = msInPayment.Invoices(intCounter).UserID
                objInvoice.SequenceNumber = msInPayment.Invoices(intCounter).SequenceNumber
                objInvoice.InvoiceNumber = msInPayment.Invoices(intCounter).InvoiceNumber
                objInvoice.InvoiceDate = msInPayment.Invoices(intCounter).InvoiceDate
                objInvoice.InvoiceDateText = msInPayment.Invoices(intCounter).InvoiceDateText
                objInvoice.AdValoremRateIndicator = msInPayment.Invoices(intCounter).AdValoremRateIndicator
                objInvoice.SupplierImporterRelationshipOtherThanOrdinary = msInPayment.Invoices(intCounter).SupplierImporterRelationshipOtherThanOrdinary
                objInvoice.SupplierManufacturerShortCode = msInPayment.Invoices(intCounter).SupplierManufacturerShortCode
                objInvoice.SupplierManufacturerCode = msInPayment.Invoices(intCounter).SupplierManufacturerCode
                objInvoice.SupplierManufacturerName1 = msInPayment.Invoices(intCounter).SupplierManufacturerName1
                objInvoice.SupplierManufacturerName2 = msInPayment.Invoices(intCounter).SupplierManufacturerName2
                objInvoice.SupplierManufacturerName3 = msInPayment.Invoices(intCounter).SupplierManufacturerName3
                ' Trim is called on this value and on the total invoice currency code below, so
                ' neither source string may be Nothing; the three charge currency codes are trimmed
                ' only when present. An example of the trimming: "SGD  " becomes "SGD".
                objInvoice.UnitPriceTermType = msInPayment.Invoices(intCounter).UnitPriceTermType.Trim
                objInvoice.TotalInvoiceAmount = msInPayment.Invoices(intCounter).TotalInvoiceAmount
                objInvoice.TotalInvoiceCurrencyCode = msInPayment.Invoices(intCounter).TotalInvoiceCurrencyCode.Trim
                objInvoice.TotalInvoiceExchangeRate = msInPayment.Invoices(intCounter).TotalInvoiceExchangeRate
                objInvoice.FreightChargeAmount = msInPayment.Invoices(intCounter).FreightChargeAmount
                objInvoice.FreightChargeCurrencyCode = If(msInPayment.Invoices(intCounter).FreightChargeCurrencyCode Is Nothing, Nothing, msInPayment.Invoices(intCounter).FreightChargeCurrencyCode.Trim)
                objInvoice.FreightChargeExchangeRate = msInPayment.Invoices(intCounter).FreightChargeExchangeRate
                objInvoice.FreightChargePercent = msInPayment.Invoices(intCounter).FreightChargePercent
                objInvoice.InsuranceChargeAmount = msInPayment.Invoices(intCounter).InsuranceChargeAmount
                objInvoice.InsuranceChargeCurrencyCode = If(msInPayment.Invoices(intCounter).InsuranceChargeCurrencyCode Is Nothing, Nothing, msInPayment.Invoices(intCounter).InsuranceChargeCurrencyCode.Trim)
                objInvoice.InsuranceChargeExchangeRate = msInPayment.Invoices(intCounter).InsuranceChargeExchangeRate
                objInvoice.InsuranceChargePercent = msInPayment.Invoices(intCounter).InsuranceChargePercent
                objInvoice.OtherTaxableChargeAmount = msInPayment.Invoices(intCounter).OtherTaxableChargeAmount
                objInvoice.OtherTaxableChargeCurrencyCode = If(msInPayment.Invoices(intCounter).OtherTaxableChargeCurrencyCode Is Nothing, Nothing, msInPayment.Invoices(intCounter).OtherTaxableChargeCurrencyCode.Trim)
                objInvoice.OtherTaxableChargeExchangeRate = msInPayment.Invoices(intCounter).OtherTaxableChargeExchangeRate
                objInvoice.OtherTaxableChargePercent = msInPayment.Invoices(intCounter).OtherTaxableChargePercent
                objInvoice.OtherTaxableCommissionChargeAmount = msInPayment.Invoices(intCounter).OtherTaxableCommissionChargeAmount
                ' The commission, discount and other-charge currency codes are copied as stored,
                ' without Trim. Any padding they carry stays in the business object.
                objInvoice.OtherTaxableCommissionChargeCurrencyCode = msInPayment.Invoices(intCounter).OtherTaxableCommissionChargeCurrencyCode
                objInvoice.OtherTaxableCommissionChargeExchangeRate = msInPayment.Invoices(intCounter).OtherTaxableCommissionChargeExchangeRate
                objInvoice.OtherTaxableCommissionChargePercent = msInPayment.Invoices(intCounter).OtherTaxableCommissionChargePercent
                objInvoice.OtherTaxableDiscountChargeAmount = msInPayment.Invoices(intCounter).OtherTaxableDiscountChargeAmount
                objInvoice.OtherTaxableDiscountChargeCurrencyCode = msInPayment.Invoices(intCounter).OtherTaxableDiscountChargeCurrencyCode
                objInvoice.OtherTaxableDiscountChargeExchangeRate = msInPayment.Invoices(intCounter).OtherTaxableDiscountChargeExchangeRate
                objInvoice.OtherTaxableDiscountChargePercent = msInPayment.Invoices(intCounter).OtherTaxableDiscountChargePercent
                objInvoice.OtherTaxableOthersChargeAmount = msInPayment.Invoices(intCounter).OtherTaxableOthersChargeAmount
                objInvoice.OtherTaxableOthersChargeCurrencyCode = msInPayment.Invoices(intCounter).OtherTaxableOthersChargeCurrencyCode
                objInvoice.OtherTaxableOthersChargeExchangeRate = msInPayment.Invoices(intCounter).OtherTaxableOthersChargeExchangeRate
                objInvoice.OtherTaxableOthersChargePercent = msInPayment.Invoices(intCounter).OtherTaxableOthersChargePercent
                ' The FOB, C and F, CIF and customs values are copied as stored. They are not
                ' recomputed here from the invoice amount and the charges above.
                objInvoice.FOBAmount = msInPayment.Invoices(intCounter).FOBAmount
                objInvoice.CAndFAmount = msInPayment.Invoices(intCounter).CAndFAmount
                objInvoice.CIFAmount = msInPayment.Invoices(intCounter).CIFAmount
                objInvoice.CustomValue = msInPayment.Invoices(intCounter).CustomValue
                objInvoice.UseInvoiceIndicator = msInPayment.Invoices(intCounter).UseInvoiceIndicator
                objInvoice.VehicleIndicator = msInPayment.Invoices(intCounter).VehicleIndicator
                objInvoice.CompleteIndicator = msInPayment.Invoices(intCounter).CompleteIndicator
                objInvoice.TaskID = msInPayment.Invoices(intCounter).TaskID
                objInvoice.TimeStamp = msInPayment.Invoices(intCounter).TimeStamp
                mobjInvoices.Add(objInvoice)
                objInvoice = Nothing
            Next intCounter
        End If
        objInvoice = Nothing
        'Item
        mobjItems.Clear()
        ' Items are cleared and refilled in array order. A Nothing array leaves mobjItems empty.
        If msInPayment.Items IsNot Nothing Then
            For intCounter = 0 To msInPayment.Items.Length - 1
                objItem = New Item
                objItem.JobNumber = msInPayment.Items(intCounter).JobNumber
                objItem.CRNumber = msInPayment.Items(intCounter).CRNumber
                objItem.UserID = msInPayment.Items(intCounter).UserID
                ' The item SequenceNumber is copied as stored. It is not checked against the
                ' item's position in mobjItems.
                objItem.SequenceNumber = msInPayment.Items(intCounter).SequenceNumber
                objItem.HSCode = msInPayment.Items(intCounter).HSCode
                objItem.ShortCode = msInPayment.Items(intCounter).ShortCode
                objItem.HSType = msInPayment.Items(intCounter).HSType
                objItem.DutyRateType = msInPayment.Items(intCounter).DutyRateType
                objItem.ItemQuantity = msInPayment.Items(intCounter).ItemQuantity
                objItem.DutiableIndicator = msInPayment.Items(intCounter).DutiableIndicator
                objItem.ControlledIndicator = msInPayment.Items(intCounter).ControlledIndicator
                objItem.ItemUOM = msInPayment.Items(intCounter).ItemUOM
                objItem.TotalDutiableQuantity = msInPayment.Items(intCounter).TotalDutiableQuantity
                objItem.TotalDutiableUOM = msInPayment.Items(intCounter).TotalDutiableUOM
                objItem.DutiableQuantity = msInPayment.Items(intCounter).DutiableQuantity
                objItem.DutiableUOM = msInPayment.Items(intCounter).DutiableUOM
                objItem.AlcoholPercentQuantity = msInPayment.Items(intCounter).AlcoholPercentQuantity
                objItem.AlcoholPercentUOM = msInPayment.Items(intCounter).AlcoholPercentUOM
                objItem.CountryOrigin = msInPayment.Items(intCounter).CountryOrigin
                objItem.CIFFOBAmount = msInPayment.Items(intCounter).CIFFOBAmount
                objItem.LastSellingPriceAmount = msInPayment.Items(intCounter).LastSellingPriceAmount
                objItem.UnitPriceAmount = msInPayment.Items(intCounter).UnitPriceAmount
                objItem.UnitPriceCurrencyCode = msInPayment.Items(intCounter).UnitPriceCurrencyCode
                objItem.UnitPriceExchangeRate = msInPayment.Items(intCounter).UnitPriceExchangeRate
                objItem.OptionalItemChargeAmount = msInPayment.Items(intCounter).OptionalItemChargeAmount
                objItem.OptionalItemChargeCurrencyCode = msInPayment.Items(intCounter).OptionalItemChargeCurrencyCode
                objItem.OptionalItemChargeExchangeRate = msInPayment.Items(intCounter).OptionalItemChargeExchangeRate
                objItem.BrandName = msInPayment.Items(intCounter).BrandName
                objItem.ModelDescription = msInPayment.Items(intCounter).ModelDescription
                objItem.DangerousGoodsIndicator = msInPayment.Items(intCounter).DangerousGoodsIndicator
                objItem.OuterPackQuantity = msInPayment.Items(intCounter).OuterPackQuantity
                objItem.OuterPackUOM = msInPayment.Items(intCounter).OuterPackUOM
                objItem.InPackQuantity = msInPayment.Items(intCounter).InPackQuantity
                objItem.InPackUOM = msInPayment.Items(intCounter).InPackUOM
                objItem.InnerPackQuantity = msInPayment.Items(intCounter).InnerPackQuantity
                objItem.InnerPackUOM = msInPayment.Items(intCounter).InnerPackUOM
                objItem.InmostPackQuantity = msInPayment.Items(intCounter).InmostPackQuantity
                objItem.InmostPackUOM = msInPayment.Items(intCounter).InmostPackUOM
                objItem.CurrentLotNumber = msInPayment.Items(intCounter).CurrentLotNumber
                objItem.PreviousLotNumber = msInPayment.Items(intCounter).PreviousLotNumber
                objItem.Marking = msInPayment.Items(intCounter).Marking
                objItem.InMAWBOUCROBLNumber = msInPayment.Items(intCounter).InMAWBOUCROBLNumber
                objItem.OutMAWBOUCROBLNumber = msInPayment.Items(intCounter).OutMAWBOUCROBLNumber
                objItem.InHAWBHUCRHBLNumber = msInPayment.Items(intCounter).InHAWBHUCRHBLNumber
                objItem.OutHAWBHUCRHBLNumber = msInPayment.Items(intCounter).OutHAWBHUCRHBLNumber
                objItem.ItemInvoiceNumber = msInPayment.Items(intCounter).ItemInvoiceNumber
                objItem.EngineCapacityValue = msInPayment.Items(intCounter).EngineCapacityValue
                objItem.EngineCapacityCode = msInPayment.Items(intCounter).EngineCapacityCode
                objItem.VehicleType = msInPayment.Items(intCounter).VehicleType
                objItem.VehicleRegistrationNumber = msInPayment.Items(intCounter).VehicleRegistrationNumber
                objItem.OriginalRegistrationDate = msInPayment.Items(intCounter).OriginalRegistrationDate
                objItem.PreferentialCode = msInPayment.Items(intCounter).PreferentialCode
                objItem.GoodsServicesTaxPercent = msInPayment.Items(intCounter).GoodsServicesTaxPercent
                objItem.GoodsServicesTaxAmount = msInPayment.Items(intCounter).GoodsServicesTaxAmount
                objItem.ExciseDutyRateValue = msInPayment.Items(intCounter).ExciseDutyRateValue
                objItem.ExciseDutyRateUOM = msInPayment.Items(intCounter).ExciseDutyRateUOM
                objItem.ExciseDutyRateAmount = msInPayment.Items(intCounter).ExciseDutyRateAmount
                objItem.CustomsDutyRateValue = msInPayment.Items(intCounter).CustomsDutyRateValue
                objItem.CustomsDutyRateUOM = msInPayment.Items(intCounter).CustomsDutyRateUOM
                objItem.CustomsDutyRateAmount = msInPayment.Items(intCounter).CustomsDutyRateAmount
                objItem.OtherTaxRateValue = msInPayment.Items(intCounter).OtherTaxRateValue
                objItem.OtherTaxRateUOM = msInPayment.Items(intCounter).OtherTaxRateUOM
                objItem.OtherTaxAmount = msInPayment.Items(intCounter).OtherTaxAmount
                objItem.GoodsServicesTaxRefundAmount = msInPayment.Items(intCounter).GoodsServicesTaxRefundAmount
                objItem.ExciseDutyRefundAmount = msInPayment.Items(intCounter).ExciseDutyRefundAmount
                objItem.CustomsDutyRefundAmount = msInPayment.Items(intCounter).CustomsDutyRefundAmount
                objItem.OtherTaxRefundAmount = msInPayment.Items(intCounter).OtherTaxRefundAmount
                objItem.CompleteIndicator = msInPayment.Items(intCounter).CompleteIndicator
                objItem.TaskID = msInPayment.Items(intCounter).TaskID
                ' The three child collections of the item are filled after its own fields and
                ' before the item is added to mobjItems.
                objItem.TimeStamp = msInPayment.Items(intCounter).TimeStamp
                'item.ItemDescriptions
                objItem.ItemDescriptions.Clear()
                ' An item with a Nothing description array is still added, with no descriptions
                ' and with ItemGDSDescriptions left at its default.
                If msInPayment.Items(intCounter).ItemDescriptions IsNot Nothing Then
                    For intCounterB = 0 To msInPayment.Items(intCounter).ItemDescriptions.Length - 1
                        If msInPayment.Items(intCounter).ItemDescriptions.Length = 0 Then Exit For
                        ' A description whose Description1 is Nothing or empty is skipped. Any
                        ' later descriptions of the same item are still loaded.
                        If String.IsNullOrEmpty(msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description1) Then Continue For
                        objItemDescription = New ItemDescription
                        objItemDescription.JobNumber = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).JobNumber
                        objItemDescription.CRNumber = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).CRNumber
                        objItemDescription.UserID = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).UserID
                        ' ItemNumber is taken from the description row itself, not from
                        ' objItem.SequenceNumber.
                        objItemDescription.ItemNumber = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).ItemNumber
                        objItemDescription.DescriptionType = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).DescriptionType
                        objItemDescription.SequenceNumber = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).SequenceNumber
                        objItemDescription.Description1 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description1
                        objItemDescription.Description2 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description2
                        objItemDescription.Description3 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description3
                        objItemDescription.Description4 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description4
                        objItemDescription.Description5 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description5
                        objItemDescription.Description6 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description6
                        objItemDescription.Description7 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description7
                        objItemDescription.Description8 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description8
                        objItemDescription.Description9 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description9
                        objItemDescription.Description10 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description10
                        objItemDescription.Description11 = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).Description11
                        objItemDescription.CompleteIndicator = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).CompleteIndicator
                        objItemDescription.TaskID = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).TaskID
                        objItemDescription.TimeStamp = _
                                msInPayment.Items(intCounter).ItemDescriptions(intCounterB).TimeStamp
                        ' This is overwritten on each pass, so it ends up holding the text of the
                        ' last description loaded. Only Description1 to Description5 are joined; 6
                        ' to 11 are left out.
                        objItem.ItemGDSDescriptions = _
                                objItemDescription.Description1 & _
                                objItemDescription.Description2 & _
                                objItemDescription.Description3 & _
                                objItemDescription.Description4 & _
                                objItemDescription.Description5
                        ' Descriptions are attached in array order, skipping those with an
                        ' empty Description1.
                        objItem.ItemDescriptions.Add(objItemDescription)
                        objItemDescription = Nothing
                    Next intCounterB
                End If
                ' item.ItemMarksAndNumbers
                objItem.ItemMarksAndNumbers.Clear()
                ' Marks and numbers have no empty-text check. Every row in the array is loaded, in
                ' array order.
                If msInPayment.Items(intCounter).ItemMarksAndNumbers IsNot Nothing Then
                    For intCounterC = 0 To msInPayment.Items(intCounter).ItemMarksAndNumbers.Length - 1
                        objItemMarksAndNumbers = New ItemMarksAndNumbers
                        objItemMarksAndNumbers.JobNumber = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).JobNumber
                        objItemMarksAndNumbers.CRNumber = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).CRNumber
                        objItemMarksAndNumbers.UserID = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).UserID
                        objItemMarksAndNumbers.ItemNumber = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).ItemNumber
                        objItemMarksAndNumbers.SequenceNumber = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).SequenceNumber
                        objItemMarksAndNumbers.MarksAndNumbers = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).MarksAndNumbers
                        objItemMarksAndNumbers.CompleteIndicator = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).CompleteIndicator
                        objItemMarksAndNumbers.TaskID = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).TaskID
                        objItemMarksAndNumbers.TimeStamp = _
                                msInPayment.Items(intCounter).ItemMarksAndNumbers(intCounterC).TimeStamp
                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing
                    Next intCounterC
                End If
                'item.ItemCASCProduct
                objItem.ItemCASCProducts.Clear()
                ' Each controlled product is fully built, including its additionals, before it is
                ' added to the item.
                If msInPayment.Items(intCounter).ItemCASCProducts IsNot Nothing Then
                    For intCounterD = 0 To msInPayment.Items(intCounter).ItemCASCProducts.Length - 1
                        objItemCASCProduct = New ItemCASCProduct
                        objItemCASCProduct.JobNumber = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).JobNumber
                        objItemCASCProduct.CRNumber = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).CRNumber
                        objItemCASCProduct.UserID = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).UserID
                        objItemCASCProduct.ItemNumber = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemNumber
                        objItemCASCProduct.SequenceNumber = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).SequenceNumber
                        objItemCASCProduct.CASCProductCode = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).CASCProductCode
                        objItemCASCProduct.CASCProductQuantity = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).CASCProductQuantity
                        objItemCASCProduct.CASCProductUOM = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).CASCProductUOM
                        objItemCASCProduct.CompleteIndicator = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).CompleteIndicator
                        objItemCASCProduct.TaskID = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).TaskID
                        objItemCASCProduct.TimeStamp = _
                                msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).TimeStamp
                        'item.ItemCASCProduct.ItemCASCProductAdditionals
                        objItemCASCProduct.ItemCASCProductAdditionals.Clear()
                        ' A product with a Nothing additionals array is still added, with an empty
                        ' ItemCASCProductAdditionals.
                        If msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals IsNot Nothing Then
                            ' intCounterF is separate from intCounterD and intCounter, so this
                            ' third nesting level does not disturb the product or item loops.
                            For intCounterF = 0 To msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals.Length - 1
                                objItemCASCProductAdditional = New ItemCASCProductAdditional
                                objItemCASCProductAdditional.JobNumber = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).JobNumber
                                objItemCASCProductAdditional.CRNumber = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).CRNumber
                                objItemCASCProductAdditional.UserID = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).UserID
                                objItemCASCProductAdditional.ItemNumber = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).ItemNumber
                                objItemCASCProductAdditional.SequenceNumber = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).SequenceNumber
                                objItemCASCProductAdditional.CASCProductCode = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).CASCProductCode
                                objItemCASCProductAdditional.AdditionalSequenceNumber = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).AdditionalSequenceNumber
                                objItemCASCProductAdditional.CASCCodeOne = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).CASCCodeOne
                                objItemCASCProductAdditional.CASCCodeTwo = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).CASCCodeTwo
                                objItemCASCProductAdditional.CASCCodeThree = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).CASCCodeThree
                                objItemCASCProductAdditional.EndUseDescription1 = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).EndUseDescription1
                                objItemCASCProductAdditional.EndUseDescription2 = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).EndUseDescription2
                                objItemCASCProductAdditional.EndUseDescription3 = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).EndUseDescription3
                                objItemCASCProductAdditional.CompleteIndicator = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).CompleteIndicator
                                objItemCASCProductAdditional.TaskID = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).TaskID
                                objItemCASCProductAdditional.TimeStamp = _
                                        msInPayment.Items(intCounter).ItemCASCProducts(intCounterD).ItemCASCProductAdditionals(intCounterF).TimeStamp
                                objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                objItemCASCProductAdditional = Nothing
                            Next intCounterF
                        End If
                        ' The product is added only after its additionals are attached.
                        objItem.ItemCASCProducts.Add(objItemCASCProduct)
                        objItemCASCProduct = Nothing
                    Next intCounterD
                End If
                ' The item is added only after its descriptions, marks and controlled products are
                ' attached.
                mobjItems.Add(objItem)
                objItem = Nothing
            Next intCounter
        End If
        objItem = Nothing
        'Summary
        mobjSummary = New Summary
        ' Same rule as Header and Cargo. Summary fields are copied only when all three keys are
        ' non-Nothing, and msInPayment.Summary must not be Nothing.
        If Not msInPayment.Summary.JobNumber Is Nothing And _
           Not msInPayment.Summary.CRNumber Is Nothing And _
           Not msInPayment.Summary.UserID Is Nothing Then
            mobjSummary.JobNumber = msInPayment.Summary.JobNumber
            mobjSummary.CRNumber = msInPayment.Summary.CRNumber
            mobjSummary.UserID = msInPayment.Summary.UserID
            ' NumberOfItems is the stored value. It is not recounted from mobjItems, so it can
            ' differ from mobjItems.Count if the stored data disagree.
            mobjSummary.NumberOfItems = msInPayment.Summary.NumberOfItems
            mobjSummary.TotalCIFFOBAmount = msInPayment.Summary.TotalCIFFOBAmount
            mobjSummary.TotalOuterPackValue = msInPayment.Summary.TotalOuterPackValue
            mobjSummary.TotalOuterPackUOM = msInPayment.Summary.TotalOuterPackUOM
            mobjSummary.TotalGrossWeightValue = msInPayment.Summary.TotalGrossWeightValue
            mobjSummary.TotalGrossWeightUOM = msInPayment.Summary.TotalGrossWeightUOM
            mobjSummary.TotalGoodsServicesTaxAmount = msInPayment.Summary.TotalGoodsServicesTaxAmount
            mobjSummary.TotalExciseDutyAmount = msInPayment.Summary.TotalExciseDutyAmount
            mobjSummary.TotalCustomsDutyAmount = msInPayment.Summary.TotalCustomsDutyAmount
            ' All totals are copied as stored. None is summed here from the item or invoice
            ' amounts loaded above.
            mobjSummary.TotalAmountPayable = msInPayment.Summary.TotalAmountPayable
            mobjSummary.TotalGoodsServicesTaxRefundAmount = msInPayment.Summary.TotalGoodsServicesTaxRefundAmount
            mobjSummary.TotalExciseDutyRefundAmount = msInPayment.Summary.TotalExciseDutyRefundAmount
            mobjSummary.TotalOtherTaxAmount = msInPayment.Summary.TotalOtherTaxAmount
            mobjSummary.TotalOtherTaxRefundAmount = msInPayment.Summary.TotalOtherTaxRefundAmount
            mobjSummary.CompleteIndicator = msInPayment.Summary.CompleteIndicator
            mobjSummary.TaskID = msInPayment.Summary.TaskID
            mobjSummary.TimeStamp = msInPayment.Summary.TimeStamp
        End If

    End Sub

#End Region

End Class
