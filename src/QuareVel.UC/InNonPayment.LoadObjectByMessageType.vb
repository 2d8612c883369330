Imports QuareVel.DC

Partial Public Class InNonPayment
    Inherits TradEConnectUC.BusinessBase

    'Loading InNPOObject
    '***********************************************************************
    ' Procedure:	LoadObject(ByVal strJobNumber As String, 
    '                             ByVal strCRNumber As String, 
    '                             ByVal strUserID As String, 
    '                             ByVal strMessageType As String)
    ' Purpose:	To populate the InNonPayment object 
    ' Input:	strJobNumber - The JobNumber value
    '                       strCRNumber - The CRNumber value 
    '                       strUserID - The UserID value
    '                       strMessageType - The MessageType value 
    ' Output:	A populated InNonPayment object
    '***********************************************************************
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        '*********************************************************************************
        '   Populate the TradeNetMessage object, the root object
        '*********************************************************************************
        mobjTradeNetMessage = New TradeNetMessage()
        ' Unlike the header, cargo and summary, the envelope is copied with no key check, so
        ' msInNonPayment.TradeNetMessage must be set before this runs. mobjTradeNetMessage,
        ' mobjHeader, mobjCargo and mobjSummary are replaced with new objects, so code still
        ' holding the previous ones keeps the old values. The collections below are instead
        ' cleared and refilled in place.
        With mobjTradeNetMessage
            .JobNumber = msInNonPayment.TradeNetMessage.JobNumber
            .CRNumber = msInNonPayment.TradeNetMessage.CRNumber
            .UserID = msInNonPayment.TradeNetMessage.UserID
            .MessageType = msInNonPayment.TradeNetMessage.MessageType
            .MessageStatus = msInNonPayment.TradeNetMessage.MessageStatus
            .DocumentStatus = msInNonPayment.TradeNetMessage.DocumentStatus
            .SentInterchangeNumber = msInNonPayment.TradeNetMessage.SentInterchangeNumber
            .ReceivedInterchangeNumber = msInNonPayment.TradeNetMessage.ReceivedInterchangeNumber
            .DateCreated = msInNonPayment.TradeNetMessage.DateCreated
            .DateSubmitted = msInNonPayment.TradeNetMessage.DateSubmitted
            .DateReceived = msInNonPayment.TradeNetMessage.DateReceived
            .DateLastSaved = msInNonPayment.TradeNetMessage.DateLastSaved
            .TaskID = msInNonPayment.TradeNetMessage.TaskID
            .TimeStamp = msInNonPayment.TradeNetMessage.TimeStamp
            .PermitPrintIndicator = msInNonPayment.TradeNetMessage.PermitPrintIndicator
        End With

        '*********************************************************************************
        '   Populate the header object
        '*********************************************************************************
        mobjHeader = New Header()
        ' The header is copied only when JobNumber, CRNumber and UserID are all present. If any
        ' one of them is Nothing, no field is copied, not even MessageReference, and mobjHeader is
        ' left as a new, unfilled Header rather than keeping the previous one.
        ' msInNonPayment.Header itself must be set, because its members are read in this test. And
        ' evaluates all three tests, which is harmless here because each is only an Is Nothing
        ' check.
        If Not (msInNonPayment.Header.JobNumber Is Nothing) And _
            Not (msInNonPayment.Header.CRNumber Is Nothing) And _
            Not (msInNonPayment.Header.UserID Is Nothing) Then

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

        Else


        End If


        '*********************************************************************************
        '   Populate the HeaderRemarks object
        '*********************************************************************************
        If mobjHeaderRemarks Is Nothing Then

        End If

        ' Clear is called on mobjHeaderRemarks directly, so it must already hold a collection when
        ' this method runs. The same holds for every collection cleared below, including the lists
        ' inside each new procedure code, item and CASC product. Clearing first means a second
        ' load replaces the contents instead of appending to them. Code that kept a reference to
        ' one of these collections sees the new contents.
        mobjHeaderRemarks.Clear()
        ' i is the index for every top-level collection below. Each For sets it again from 0, so
        ' no loop relies on the value an earlier loop left behind.
        Dim i As Integer

        Dim objHeaderRemarks As HeaderRemarks
        ' A Nothing array and an empty array both leave the remarks empty after the Clear. With an
        ' empty array the loop bound is -1, so the body never runs. Entries are added in array
        ' order, and SequenceNumber is copied as sent, not renumbered, so gaps or repeats in the
        ' message are kept.
        If Not msInNonPayment.HeaderRemarks Is Nothing Then

            For i = 0 To msInNonPayment.HeaderRemarks.Length - 1

                objHeaderRemarks = New HeaderRemarks()

                objHeaderRemarks.JobNumber = msInNonPayment.HeaderRemarks(i).JobNumber

                objHeaderRemarks.CRNumber = msInNonPayment.HeaderRemarks(i).CRNumber

                objHeaderRemarks.UserID = msInNonPayment.HeaderRemarks(i).UserID

                objHeaderRemarks.SequenceNumber = msInNonPayment.HeaderRemarks(i).SequenceNumber

                objHeaderRemarks.Remarks = msInNonPayment.HeaderRemarks(i).Remarks

                objHeaderRemarks.CompleteIndicator = msInNonPayment.HeaderRemarks(i).CompleteIndicator

                objHeaderRemarks.TaskID = msInNonPayment.HeaderRemarks(i).TaskID

                objHeaderRemarks.TimeStamp = msInNonPayment.HeaderRemarks(i).TimeStamp

                mobjHeaderRemarks.Add(objHeaderRemarks)

                objHeaderRemarks = Nothing

            Next
        End If
        objHeaderRemarks = Nothing


        '*********************************************************************************
        '   Populate the HeaderCustomsProcedureCode object
        '*********************************************************************************
        mobjHeaderCustomsProcedureCodes.Clear()

        Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
        If Not msInNonPayment.HeaderCustomsProcedureCode Is Nothing Then
            For i = 0 To msInNonPayment.HeaderCustomsProcedureCode.Length - 1

                objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCode()
                objHeaderCustomsProcedureCode.JobNumber = msInNonPayment.HeaderCustomsProcedureCode(i).JobNumber
                objHeaderCustomsProcedureCode.CRNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CRNumber
                objHeaderCustomsProcedureCode.UserID = msInNonPayment.HeaderCustomsProcedureCode(i).UserID
                objHeaderCustomsProcedureCode.SequenceNumber = msInNonPayment.HeaderCustomsProcedureCode(i).SequenceNumber
                objHeaderCustomsProcedureCode.AdditionalProcedureCode = msInNonPayment.HeaderCustomsProcedureCode(i).AdditionalProcedureCode
                objHeaderCustomsProcedureCode.CustomsProcedureCode = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcedureCode
                objHeaderCustomsProcedureCode.Description = msInNonPayment.HeaderCustomsProcedureCode(i).Description


                '*********************************************************************************
                '   Populate the HeaderCustomsProcessingCode object
                '*********************************************************************************
                objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Clear()

                Dim j As Integer
                Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode

                ' Processing codes are attached to the procedure code they are nested under in the
                ' message. The CustomsProcedureCode each one carries is copied but not compared
                ' with its parent's code. A Nothing array and an empty array both leave the list
                ' empty after the Clear.
                If Not msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes Is Nothing Then
                    For j = 0 To msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes.Length - 1
                        If msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes.Length = 0 Then
                            Exit For
                        End If

                        objHeaderCustomsProcessingCode = New HeaderCustomsProcessingCode()

                        objHeaderCustomsProcessingCode.JobNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).JobNumber

                        objHeaderCustomsProcessingCode.CRNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).CRNumber

                        objHeaderCustomsProcessingCode.UserID = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).UserID

                        objHeaderCustomsProcessingCode.SequenceNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).SequenceNumber

                        objHeaderCustomsProcessingCode.CustomsProcedureCode = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).CustomsProcedureCode

                        objHeaderCustomsProcessingCode.AdditionalSequenceNumber = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).AdditionalSequenceNumber

                        objHeaderCustomsProcessingCode.ProcessingCodeOne = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).ProcessingCodeOne

                        objHeaderCustomsProcessingCode.ProcessingCodeTwo = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).ProcessingCodeTwo

                        objHeaderCustomsProcessingCode.ProcessingCodeThree = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).ProcessingCodeThree

                        objHeaderCustomsProcessingCode.CompleteIndicator = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).CompleteIndicator

                        objHeaderCustomsProcessingCode.TaskID = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).TaskID

                        objHeaderCustomsProcessingCode.TimeStamp = msInNonPayment.HeaderCustomsProcedureCode(i).CustomsProcessingCodes(j).TimeStamp

                        objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Add(objHeaderCustomsProcessingCode)

                        objHeaderCustomsProcessingCode = Nothing

                    Next
                End If

                ' These three fields are read straight from the source and depend on nothing in
                ' the child loop above. Their place after that loop carries no ordering rule.
                objHeaderCustomsProcedureCode.CompleteIndicator = msInNonPayment.HeaderCustomsProcedureCode(i).CompleteIndicator
                objHeaderCustomsProcedureCode.TaskID = msInNonPayment.HeaderCustomsProcedureCode(i).TaskID
                objHeaderCustomsProcedureCode.TimeStamp = msInNonPayment.HeaderCustomsProcedureCode(i).TimeStamp

                mobjHeaderCustomsProcedureCodes.Add(objHeaderCustomsProcedureCode)

                objHeaderCustomsProcedureCode = Nothing

            Next
        End If
        objHeaderCustomsProcedureCode = Nothing

        '*********************************************************************************
        '   Populate the Cargo object
        '*********************************************************************************
        mobjCargo = New Cargo()

        ' The cargo follows the same rule as the header. All three keys must be present, or
        ' mobjCargo stays a new, unfilled Cargo with none of the location codes set.
        ' msInNonPayment.Cargo itself must be set, because its members are read in this test.
        If Not (msInNonPayment.Cargo.JobNumber Is Nothing) And _
            Not (msInNonPayment.Cargo.CRNumber Is Nothing) And _
            Not (msInNonPayment.Cargo.UserID Is Nothing) Then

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


        Else

        End If


        '*********************************************************************************
        '   Populate the CargoTransportEquipment object
        '*********************************************************************************

        mobjCargoTransportEquipments.Clear()

        Dim objCargoTransportEquipment As CargoTransportEquipment
        ' Equipment rows are loaded in array order, with no check for repeats. Two rows with the
        ' same EquipmentID or SequenceNumber are both kept.
        If Not msInNonPayment.CargoTransportEquipments Is Nothing Then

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

            Next
        End If
        objCargoTransportEquipment = Nothing

        '*********************************************************************************
        '   Populate the Transport object
        '*********************************************************************************

        mobjTransports.Clear()

        Dim objTransport As Transport
        ' Transports are kept in a single list whatever their Direction. Each entry's Direction is
        ' copied as given, so inward and outward transports can only be told apart by that field.
        If Not msInNonPayment.Transports Is Nothing Then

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

            Next
        End If
        objTransport = Nothing


        '*********************************************************************************
        '   Populate the Party object
        '*********************************************************************************

        mobjParties.Clear()

        Dim objParty As Party
        ' Parties are not keyed by Type. Several parties of the same Type are all kept, in the
        ' order the message lists them.
        If Not msInNonPayment.Parties Is Nothing Then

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

            Next
        End If
        objParty = Nothing

        '*********************************************************************************
        '   Populate the Licence object
        '*********************************************************************************

        mobjLicences.Clear()

        Dim objLicence As Licence
        ' Licences are loaded in array order with SequenceNumber as sent. A Nothing or empty array
        ' leaves the list empty.
        If Not msInNonPayment.Licences Is Nothing Then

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

            Next
        End If
        objLicence = Nothing

        '*********************************************************************************
        '   Populate the SupportingDocRef object
        '*********************************************************************************

        mobjSupportingDocRefs.Clear()

        Dim objSupportingDocRef As SupportingDocRef
        ' Document references keep the DocumentID and FileName pairs as sent. No file is opened or
        ' checked here.
        If Not msInNonPayment.SupportingDocumentReferences Is Nothing Then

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

            Next
        End If
        objSupportingDocRef = Nothing

        '*********************************************************************************
        '   Populate the Invoice object
        '*********************************************************************************

        mobjInvoices.Clear()

        Dim objInvoice As Invoice
        ' Invoices are loaded in array order. InvoiceDate and InvoiceDateText are copied
        ' separately, and nothing here checks that they agree.
        If Not msInNonPayment.Invoices Is Nothing Then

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
                ' Each charge is copied as three separate fields: amount, currency code and
                ' exchange rate. No conversion into another currency is done here, so an amount
                ' stays in the currency named beside it.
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
                ' FOBAmount, CAndFAmount, CIFAmount and CustomValue are taken from the message.
                ' This method does not derive them from the freight, insurance or other charge
                ' fields above, so the two sets are only as consistent as the message that carried
                ' them.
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

            Next
        End If
        objInvoice = Nothing

        '*********************************************************************************
        '   Populate the Item object
        '*********************************************************************************

        mobjItems.Clear()

        Dim objItem As Item
        ' Without an items array, mobjItems stays empty, so no descriptions, marks or CASC
        ' products are loaded either.
        If Not msInNonPayment.Items Is Nothing Then

            ' k indexes the CASC product additionals in the innermost loop. It is declared once
            ' here and set again from 0 for each product.
            Dim k As Integer

            ' Each item's child lists are filled only from that item's own nested arrays. Children
            ' are attached by where they sit in the message. The ItemNumber each child carries is
            ' copied, but it is never compared with the item's SequenceNumber, so a child with a
            ' different ItemNumber still stays under the item it arrived with.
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

                '*********************************************************************************
                '   Populate the ItemDescription object
                '*********************************************************************************

                objItem.ItemDescriptions.Clear()

                Dim objItemDescription As ItemDescription
                ' With no descriptions array, the list stays empty and ItemGDSDescriptions is not
                ' assigned by this method.
                If Not msInNonPayment.Items(i).ItemDescriptions Is Nothing Then

                    For j = 0 To msInNonPayment.Items(i).ItemDescriptions.Length - 1

                        ' A description whose Description1 is Nothing or empty is skipped. The
                        ' descriptions after it are still loaded.
                        If msInNonPayment.Items(i).ItemDescriptions.Length = 0 Then
                            Exit For
                        End If
                        If String.IsNullOrEmpty(msInNonPayment.Items(i).ItemDescriptions(j).Description1) Then Continue For

                        objItemDescription = New ItemDescription()
                        objItemDescription.JobNumber = msInNonPayment.Items(i).ItemDescriptions(j).JobNumber
                        objItemDescription.CRNumber = msInNonPayment.Items(i).ItemDescriptions(j).CRNumber
                        objItemDescription.UserID = msInNonPayment.Items(i).ItemDescriptions(j).UserID
                        objItemDescription.ItemNumber = msInNonPayment.Items(i).ItemDescriptions(j).ItemNumber
                        objItemDescription.DescriptionType = msInNonPayment.Items(i).ItemDescriptions(j).DescriptionType
                        objItemDescription.SequenceNumber = msInNonPayment.Items(i).ItemDescriptions(j).SequenceNumber
                        objItemDescription.Description1 = msInNonPayment.Items(i).ItemDescriptions(j).Description1
                        objItemDescription.Description2 = msInNonPayment.Items(i).ItemDescriptions(j).Description2
                        objItemDescription.Description3 = msInNonPayment.Items(i).ItemDescriptions(j).Description3
                        objItemDescription.Description4 = msInNonPayment.Items(i).ItemDescriptions(j).Description4
                        objItemDescription.Description5 = msInNonPayment.Items(i).ItemDescriptions(j).Description5
                        objItemDescription.Description6 = msInNonPayment.Items(i).ItemDescriptions(j).Description6
                        objItemDescription.Description7 = msInNonPayment.Items(i).ItemDescriptions(j).Description7
                        objItemDescription.Description8 = msInNonPayment.Items(i).ItemDescriptions(j).Description8
                        objItemDescription.Description9 = msInNonPayment.Items(i).ItemDescriptions(j).Description9
                        objItemDescription.Description10 = msInNonPayment.Items(i).ItemDescriptions(j).Description10
                        objItemDescription.Description11 = msInNonPayment.Items(i).ItemDescriptions(j).Description11

                        objItemDescription.CompleteIndicator = msInNonPayment.Items(i).ItemDescriptions(j).CompleteIndicator
                        objItemDescription.TaskID = msInNonPayment.Items(i).ItemDescriptions(j).TaskID
                        objItemDescription.TimeStamp = msInNonPayment.Items(i).ItemDescriptions(j).TimeStamp

                        ' ItemGDSDescriptions is overwritten on every pass. After the loop it
                        ' holds only the last description kept, and only that description's first
                        ' five lines; Description6 to Description11 never reach it. The parts are
                        ' joined with no separator, and a Nothing part adds nothing. For example,
                        ' Description1 "STEEL " and Description2 "PIPES", with the other three
                        ' Nothing, give "STEEL PIPES". When no description is kept,
                        ' ItemGDSDescriptions keeps whatever value a new Item starts with.
                        objItem.ItemGDSDescriptions = objItemDescription.Description1 & _
                                                    objItemDescription.Description2 & _
                                                    objItemDescription.Description3 & _
                                                    objItemDescription.Description4 & _
                                                    objItemDescription.Description5

                        objItem.ItemDescriptions.Add(objItemDescription)
                        objItemDescription = Nothing

                    Next

                End If

                '*********************************************************************************
                '   Populate the ItemMarksAndNumber object
                '*********************************************************************************

                objItem.ItemMarksAndNumbers.Clear()

                Dim objItemMarksAndNumbers As ItemMarksAndNumbers
                ' Unlike descriptions, marks and numbers have no early stop. Every entry is
                ' copied, including one whose MarksAndNumbers text is empty. A Nothing array
                ' leaves the list empty.
                If Not msInNonPayment.Items(i).ItemMarksAndNumbers Is Nothing Then

                    For j = 0 To msInNonPayment.Items(i).ItemMarksAndNumbers.Length - 1

                        objItemMarksAndNumbers = New ItemMarksAndNumbers()
                        objItemMarksAndNumbers.JobNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(j).JobNumber
                        objItemMarksAndNumbers.CRNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(j).CRNumber
                        objItemMarksAndNumbers.UserID = msInNonPayment.Items(i).ItemMarksAndNumbers(j).UserID
                        objItemMarksAndNumbers.ItemNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(j).ItemNumber
                        objItemMarksAndNumbers.SequenceNumber = msInNonPayment.Items(i).ItemMarksAndNumbers(j).SequenceNumber
                        objItemMarksAndNumbers.MarksAndNumbers = msInNonPayment.Items(i).ItemMarksAndNumbers(j).MarksAndNumbers
                        objItemMarksAndNumbers.CompleteIndicator = msInNonPayment.Items(i).ItemMarksAndNumbers(j).CompleteIndicator
                        objItemMarksAndNumbers.TaskID = msInNonPayment.Items(i).ItemMarksAndNumbers(j).TaskID
                        objItemMarksAndNumbers.TimeStamp = msInNonPayment.Items(i).ItemMarksAndNumbers(j).TimeStamp

                        objItem.ItemMarksAndNumbers.Add(objItemMarksAndNumbers)
                        objItemMarksAndNumbers = Nothing

                    Next

                End If

                '*********************************************************************************
                '   Populate the ItemCASCProduct object
                '*********************************************************************************

                objItem.ItemCASCProducts.Clear()

                Dim objItemCASCProduct As ItemCASCProduct
                ' A Nothing CASC products array leaves the item's CASC list empty. Each product
                ' still present gets its own additionals below.
                If Not msInNonPayment.Items(i).ItemCASCProducts Is Nothing Then

                    For j = 0 To msInNonPayment.Items(i).ItemCASCProducts.Length - 1

                        objItemCASCProduct = New ItemCASCProduct()
                        objItemCASCProduct.JobNumber = msInNonPayment.Items(i).ItemCASCProducts(j).JobNumber
                        objItemCASCProduct.CRNumber = msInNonPayment.Items(i).ItemCASCProducts(j).CRNumber
                        objItemCASCProduct.UserID = msInNonPayment.Items(i).ItemCASCProducts(j).UserID
                        objItemCASCProduct.ItemNumber = msInNonPayment.Items(i).ItemCASCProducts(j).ItemNumber
                        objItemCASCProduct.SequenceNumber = msInNonPayment.Items(i).ItemCASCProducts(j).SequenceNumber
                        objItemCASCProduct.CASCProductCode = msInNonPayment.Items(i).ItemCASCProducts(j).CASCProductCode
                        objItemCASCProduct.CASCProductQuantity = msInNonPayment.Items(i).ItemCASCProducts(j).CASCProductQuantity
                        objItemCASCProduct.CASCProductUOM = msInNonPayment.Items(i).ItemCASCProducts(j).CASCProductUOM
                        objItemCASCProduct.CompleteIndicator = msInNonPayment.Items(i).ItemCASCProducts(j).CompleteIndicator
                        objItemCASCProduct.TaskID = msInNonPayment.Items(i).ItemCASCProducts(j).TaskID
                        objItemCASCProduct.TimeStamp = msInNonPayment.Items(i).ItemCASCProducts(j).TimeStamp

                        objItemCASCProduct.ItemCASCProductAdditionals.Clear()

                        ' Each CASC product gets its additionals only from its own nested array. A
                        ' Nothing array leaves the cleared list empty. AdditionalSequenceNumber is
                        ' copied as sent and not renumbered.
                        If Not msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals Is Nothing Then

                            Dim objItemCASCProductAdditional As ItemCASCProductAdditional
                            For k = 0 To msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals.Length - 1

                                objItemCASCProductAdditional = New ItemCASCProductAdditional()
                                objItemCASCProductAdditional.JobNumber = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).JobNumber
                                objItemCASCProductAdditional.CRNumber = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CRNumber
                                objItemCASCProductAdditional.UserID = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).UserID
                                objItemCASCProductAdditional.ItemNumber = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).ItemNumber
                                objItemCASCProductAdditional.SequenceNumber = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).SequenceNumber
                                objItemCASCProductAdditional.CASCProductCode = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCProductCode
                                objItemCASCProductAdditional.AdditionalSequenceNumber = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).AdditionalSequenceNumber
                                objItemCASCProductAdditional.CASCCodeOne = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCCodeOne
                                objItemCASCProductAdditional.CASCCodeTwo = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCCodeTwo
                                objItemCASCProductAdditional.CASCCodeThree = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CASCCodeThree
                                objItemCASCProductAdditional.EndUseDescription1 = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).EndUseDescription1
                                objItemCASCProductAdditional.EndUseDescription2 = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).EndUseDescription2
                                objItemCASCProductAdditional.EndUseDescription3 = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).EndUseDescription3
                                objItemCASCProductAdditional.CompleteIndicator = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).CompleteIndicator
                                objItemCASCProductAdditional.TaskID = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).TaskID
                                objItemCASCProductAdditional.TimeStamp = _
                                    msInNonPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(k).TimeStamp

                                objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
                                objItemCASCProductAdditional = Nothing


                            Next

                        End If

                        objItem.ItemCASCProducts.Add(objItemCASCProduct)
                        objItemCASCProduct = Nothing

                    Next
                End If
                ' The item is added only after its descriptions, marks and CASC products have all
                ' been filled. mobjItems therefore ends up in the same order as the message's item
                ' array.
                mobjItems.Add(objItem)
                objItem = Nothing

            Next
        End If
        objItem = Nothing

        '*********************************************************************************
        '   Populate the Summary object
        '*********************************************************************************

        mobjSummary = New Summary()

        ' The summary follows the same rule as the header and cargo. If any of the three keys is
        ' Nothing, every total stays at the value a new Summary starts with.
        ' msInNonPayment.Summary itself must be set, because its members are read in this test.
        If Not (msInNonPayment.Summary.JobNumber Is Nothing) And _
            Not (msInNonPayment.Summary.CRNumber Is Nothing) And _
            Not (msInNonPayment.Summary.UserID Is Nothing) Then

            mobjSummary.JobNumber = msInNonPayment.Summary.JobNumber
            mobjSummary.CRNumber = msInNonPayment.Summary.CRNumber
            mobjSummary.UserID = msInNonPayment.Summary.UserID
            ' NumberOfItems is copied as sent and is not compared with mobjItems.Count, so it can
            ' differ from the number of items actually loaded above.
            mobjSummary.NumberOfItems = msInNonPayment.Summary.NumberOfItems
            ' The totals come from the message and are not summed from the items here. Two items
            ' with CIFFOBAmount 100 and 250 leave TotalCIFFOBAmount at whatever the message
            ' carries, not necessarily 350.
            mobjSummary.TotalCIFFOBAmount = msInNonPayment.Summary.TotalCIFFOBAmount
            mobjSummary.TotalOuterPackValue = msInNonPayment.Summary.TotalOuterPackValue
            mobjSummary.TotalOuterPackUOM = msInNonPayment.Summary.TotalOuterPackUOM
            mobjSummary.TotalGrossWeightValue = msInNonPayment.Summary.TotalGrossWeightValue
            mobjSummary.TotalGrossWeightUOM = msInNonPayment.Summary.TotalGrossWeightUOM
            mobjSummary.TotalGoodsServicesTaxAmount = msInNonPayment.Summary.TotalGoodsServicesTaxAmount
            mobjSummary.TotalExciseDutyAmount = msInNonPayment.Summary.TotalExciseDutyAmount
            mobjSummary.TotalCustomsDutyAmount = msInNonPayment.Summary.TotalCustomsDutyAmount
            ' TotalAmountPayable is copied as is. It is not worked out here from the tax and duty
            ' totals or the refund totals around it.
            mobjSummary.TotalAmountPayable = msInNonPayment.Summary.TotalAmountPayable
            mobjSummary.TotalGoodsServicesTaxRefundAmount = msInNonPayment.Summary.TotalGoodsServicesTaxRefundAmount
            mobjSummary.TotalExciseDutyRefundAmount = msInNonPayment.Summary.TotalExciseDutyRefundAmount
            mobjSummary.TotalCustomsDutyRefundAmount = msInNonPayment.Summary.TotalCustomsDutyRefundAmount
            mobjSummary.TotalOtherTaxAmount = msInNonPayment.Summary.TotalOtherTaxAmount
            mobjSummary.TotalOtherTaxRefundAmount = msInNonPayment.Summary.TotalOtherTaxRefundAmount
            mobjSummary.CompleteIndicator = msInNonPayment.Summary.CompleteIndicator
            mobjSummary.TaskID = msInNonPayment.Summary.TaskID
            mobjSummary.TimeStamp = msInNonPayment.Summary.TimeStamp
        Else

        End If

    End Sub


End Class
