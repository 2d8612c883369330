#Region " Imports "

Imports System.Data.SqlClient
Imports TradEConnectUC
Imports CalnoRix.Utilities.Number
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports Business.Rules.Base
Imports Business.Rules.Base.Service

#End Region

Partial Public Class InPayment
    Inherits BusinessBase

#Region " Methods "

#Region " Save "

#Region " Stored Procedure "


    ''' <summary>
    ''' Saves the InPayment data into the database.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Save()

        ' Each save rebuilds every array in msInPayment with ReDim, so rows from an earlier
        ' save never carry over. Scalar parts such as Header, Cargo and Summary are
        ' overwritten field by field. If any step throws, the event is not raised and
        ' mblnDirty keeps its earlier value.
        Try

            'TradeNetMessage
            msInPayment.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            ' The message block is copied as it stands, with no checks on its fields.
            msInPayment.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msInPayment.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msInPayment.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msInPayment.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msInPayment.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msInPayment.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msInPayment.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msInPayment.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msInPayment.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msInPayment.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msInPayment.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msInPayment.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msInPayment.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp
            msInPayment.TradeNetMessage.PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator

            'Header
            msInPayment.Header.JobNumber = mobjHeader.JobNumber
            ' Header fields are copied without any check, so empty keys pass through to the
            ' data layer unchanged.
            msInPayment.Header.CRNumber = mobjHeader.CRNumber
            msInPayment.Header.UserID = mobjHeader.UserID
            msInPayment.Header.MessageReference = mobjHeader.MessageReference
            msInPayment.Header.UCRID = mobjHeader.UCRID
            msInPayment.Header.UCRDate = mobjHeader.UCRDate
            msInPayment.Header.UCRSequence = mobjHeader.UCRSequence
            msInPayment.Header.DeclarantID = mobjHeader.DeclarantID
            msInPayment.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msInPayment.Header.MessageType = mobjHeader.MessageType
            msInPayment.Header.DeclarationType = mobjHeader.DeclarationType
            msInPayment.Header.ApplicationType = mobjHeader.ApplicationType
            msInPayment.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msInPayment.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            msInPayment.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msInPayment.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msInPayment.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msInPayment.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msInPayment.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            msInPayment.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msInPayment.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msInPayment.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msInPayment.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msInPayment.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msInPayment.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msInPayment.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msInPayment.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msInPayment.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msInPayment.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msInPayment.Header.TaskID = mobjHeader.TaskID
            msInPayment.Header.TimeStamp = mobjHeader.TimeStamp

            'HeaderRemarks
            Dim lobjHeaderRemark As HeaderRemarks
            Dim lstructHeaderRemark As New structHeaderRemarks
            Dim intCount As Integer
            ' The array is sized to the full collection count, and filled slots are packed
            ' from index 0. If rows are skipped, the trailing slots keep default values. A
            ' count of 0 gives an empty array (upper bound -1) rather than Nothing.
            ReDim msInPayment.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            intCount = 0
            For Each lobjHeaderRemark In mobjHeaderRemarks

                ' Only Nothing rows are skipped here. Remarks with empty JobNumber, CRNumber
                ' or UserID are still copied.
                If lobjHeaderRemark Is Nothing Then Continue For

                With lstructHeaderRemark
                    .JobNumber = lobjHeaderRemark.JobNumber
                    .CRNumber = lobjHeaderRemark.CRNumber
                    .UserID = lobjHeaderRemark.UserID
                    .SequenceNumber = lobjHeaderRemark.SequenceNumber
                    .Remarks = lobjHeaderRemark.Remarks
                    .CompleteIndicator = lobjHeaderRemark.CompleteIndicator
                    .TaskID = lobjHeaderRemark.TaskID
                    .TimeStamp = lobjHeaderRemark.TimeStamp
                End With
                ' intCount advances only for stored rows, so it always equals the number of
                ' filled slots.
                msInPayment.HeaderRemarks(intCount) = lstructHeaderRemark
                ' A fresh instance per row keeps the stored slot from sharing fields with the
                ' next remark.
                lstructHeaderRemark = New structHeaderRemarks
                intCount += 1

            Next

            'HeaderCustomsProcedureCode
            Dim objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode
            Dim structHeaderCustomsProcedureCode As New structHeaderCustomsProcedureCode
            Dim objHeaderCustomsProcessingCode As HeaderCustomsProcessingCode
            Dim structHeaderCustomsProcessingCode As New structHeaderCustomsProcessingCode
            Dim intPCodeCount As Integer
            Dim intLineNumber As Integer

            intPCodeCount = 0
            ' Sized like the remarks array. Skipped procedure codes leave default slots at the
            ' end.
            ReDim msInPayment.HeaderCustomsProcedureCode(mobjHeaderCustomsProcedureCodes.Count - 1)
            intCount = 0
            For Each objHeaderCustomsProcedureCode In mobjHeaderCustomsProcedureCodes

                ' OrElse is needed here because reading JobNumber from a Nothing row would
                ' throw. The inner Or only compares references, so evaluating all three is
                ' harmless.
                If objHeaderCustomsProcedureCode Is Nothing OrElse _
                    (objHeaderCustomsProcedureCode.JobNumber Is Nothing Or _
                    objHeaderCustomsProcedureCode.CRNumber Is Nothing Or _
                    objHeaderCustomsProcedureCode.UserID Is Nothing) _
                    Then Continue For

                ' Len returns 0 for both Nothing and an empty string. No Trim is applied here,
                ' unlike licences and items, so a key made only of spaces still passes.
                If Len(objHeaderCustomsProcedureCode.JobNumber) = 0 Or _
                    Len(objHeaderCustomsProcedureCode.CRNumber) = 0 Or _
                    Len(objHeaderCustomsProcedureCode.UserID) = 0 _
                    Then Continue For

                With structHeaderCustomsProcedureCode
                    .JobNumber = objHeaderCustomsProcedureCode.JobNumber
                    .CRNumber = objHeaderCustomsProcedureCode.CRNumber
                    .UserID = objHeaderCustomsProcedureCode.UserID
                    ' SequenceNumber and CustomsProcedureCode must be set before the
                    ' processing-code loop. Each child reads them back from this structure as
                    ' its parent key.
                    .SequenceNumber = objHeaderCustomsProcedureCode.SequenceNumber
                    .AdditionalProcedureCode = objHeaderCustomsProcedureCode.AdditionalProcedureCode
                    .CustomsProcedureCode = objHeaderCustomsProcedureCode.CustomsProcedureCode
                    .CustomsProcedureShortCode = objHeaderCustomsProcedureCode.CustomsProcedureShortCode
                    .Description = objHeaderCustomsProcedureCode.Description

                    ' The child array is sized from the full child count. Skipped children
                    ' leave default slots after the filled ones.
                    ReDim .CustomsProcessingCodes(objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count - 1)
                    ' Restarts at 0 for every procedure code, because each one owns its own
                    ' processing-code array.
                    intPCodeCount = 0
                    For Each objHeaderCustomsProcessingCode In objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes

                        ' The same key rule as the parent: Nothing rows and rows with an empty
                        ' JobNumber, CRNumber or UserID are dropped.
                        If objHeaderCustomsProcessingCode Is Nothing OrElse _
                            (objHeaderCustomsProcessingCode.JobNumber Is Nothing Or _
                            objHeaderCustomsProcessingCode.CRNumber Is Nothing Or _
                            objHeaderCustomsProcessingCode.UserID Is Nothing) _
                            Then Continue For

                        If Len(objHeaderCustomsProcessingCode.JobNumber) = 0 Or _
                            Len(objHeaderCustomsProcessingCode.CRNumber) = 0 Or _
                            Len(objHeaderCustomsProcessingCode.UserID) = 0 _
                            Then Continue For

                        With structHeaderCustomsProcessingCode
                            .JobNumber = objHeaderCustomsProcessingCode.JobNumber
                            .CRNumber = objHeaderCustomsProcessingCode.CRNumber
                            .UserID = objHeaderCustomsProcessingCode.UserID
                            ' The child takes its SequenceNumber from the parent structure,
                            ' not from its own object, which ties it to the procedure code
                            ' being built.
                            .SequenceNumber = structHeaderCustomsProcedureCode.SequenceNumber
                            ' The code also comes from the parent structure, which is why the
                            ' parent fields above must already be filled.
                            .CustomsProcedureCode = structHeaderCustomsProcedureCode.CustomsProcedureCode
                            .AdditionalSequenceNumber = objHeaderCustomsProcessingCode.AdditionalSequenceNumber
                            .ProcessingCodeOne = objHeaderCustomsProcessingCode.ProcessingCodeOne
                            .ProcessingCodeTwo = objHeaderCustomsProcessingCode.ProcessingCodeTwo
                            .ProcessingCodeThree = objHeaderCustomsProcessingCode.ProcessingCodeThree
                            .CompleteIndicator = objHeaderCustomsProcessingCode.CompleteIndicator
                            .TaskID = objHeaderCustomsProcessingCode.TaskID
                            .TimeStamp = objHeaderCustomsProcessingCode.TimeStamp
                        End With
                        ' intPCodeCount indexes only stored children, independent of position
                        ' in the source collection.
                        structHeaderCustomsProcedureCode.CustomsProcessingCodes(intPCodeCount) = structHeaderCustomsProcessingCode
                        ' A new instance per child keeps the next processing code from reusing
                        ' the stored one's fields.
                        structHeaderCustomsProcessingCode = New structHeaderCustomsProcessingCode
                        intPCodeCount += 1

                    Next

                    ' These three fields are written after the child loop. Their position has
                    ' no effect on the children, which read only SequenceNumber and
                    ' CustomsProcedureCode.
                    .CompleteIndicator = objHeaderCustomsProcedureCode.CompleteIndicator
                    .TaskID = objHeaderCustomsProcedureCode.TaskID
                    .TimeStamp = objHeaderCustomsProcedureCode.TimeStamp
                End With
                ' intCount was reset to 0 above, so procedure codes fill from index 0
                ' regardless of how many remarks were stored.
                msInPayment.HeaderCustomsProcedureCode(intCount) = structHeaderCustomsProcedureCode
                structHeaderCustomsProcedureCode = New structHeaderCustomsProcedureCode
                intCount += 1

            Next

            'Cargo
            msInPayment.Cargo.JobNumber = mobjCargo.JobNumber
            ' Cargo is a single block copied as it stands, with no key checks.
            msInPayment.Cargo.CRNumber = mobjCargo.CRNumber
            msInPayment.Cargo.UserID = mobjCargo.UserID
            msInPayment.Cargo.CargoPackingType = mobjCargo.CargoPackingType
            msInPayment.Cargo.ReleaseLocationShortCode = mobjCargo.ReleaseLocationShortCode
            msInPayment.Cargo.ReleaseLocationCode = mobjCargo.ReleaseLocationCode
            msInPayment.Cargo.ReleaseLocationNameAddress = mobjCargo.ReleaseLocationNameAddress
            msInPayment.Cargo.ReleaseLocationCategory = mobjCargo.ReleaseLocationCategory
            msInPayment.Cargo.ReceiptLocationShortCode = mobjCargo.ReceiptLocationShortCode
            msInPayment.Cargo.ReceiptLocationCode = mobjCargo.ReceiptLocationCode
            msInPayment.Cargo.ReceiptLocationNameAddress = mobjCargo.ReceiptLocationNameAddress
            msInPayment.Cargo.ReceiptLocationCategory = mobjCargo.ReceiptLocationCategory
            msInPayment.Cargo.StorageLocationShortCode = mobjCargo.StorageLocationShortCode
            msInPayment.Cargo.StorageLocationCode = mobjCargo.StorageLocationCode
            msInPayment.Cargo.StorageLocationCategory = mobjCargo.StorageLocationCategory
            msInPayment.Cargo.SupplyIndicator = mobjCargo.SupplyIndicator
            msInPayment.Cargo.ExhibitionTemporaryImportPeriod = mobjCargo.ExhibitionTemporaryImportPeriod
            msInPayment.Cargo.ExhibitionTemporaryImportPeriodStart = mobjCargo.ExhibitionTemporaryImportPeriodStart
            msInPayment.Cargo.RemovalStartDate = mobjCargo.RemovalStartDate
            msInPayment.Cargo.CompleteIndicator = mobjCargo.CompleteIndicator
            msInPayment.Cargo.TaskID = mobjCargo.TaskID
            msInPayment.Cargo.TimeStamp = mobjCargo.TimeStamp

            'CargoTransportEquipment
            Dim objCTE As CargoTransportEquipment
            Dim structCTE As New structCargoTransportEquipment
            ' Every equipment row is copied. No row is skipped, so all slots are filled in
            ' collection order.
            ReDim msInPayment.CargoTransportEquipments(mobjCargoTransportEquipments.Count - 1)

            intCount = 0
            ' This loop has no Nothing check. A Nothing element throws NullReferenceException,
            ' which propagates out of Save.
            For Each objCTE In mobjCargoTransportEquipments
                With structCTE
                    .JobNumber = objCTE.JobNumber
                    .CRNumber = objCTE.CRNumber
                    .UserID = objCTE.UserID
                    .SequenceNumber = objCTE.SequenceNumber
                    .EquipmentID = objCTE.EquipmentID
                    .TypeCode = objCTE.TypeCode
                    .SizeCode = objCTE.SizeCode
                    .SizeTypeCode = objCTE.SizeTypeCode
                    .EquipmentWeightMeasureNumeric = objCTE.EquipmentWeightMeasureNumeric
                    .TransportEquipmentSealID = objCTE.TransportEquipmentSealID
                    .CompleteIndicator = objCTE.CompleteIndicator
                    .TaskID = objCTE.TaskID
                    .TimeStamp = objCTE.TimeStamp
                End With
                msInPayment.CargoTransportEquipments(intCount) = structCTE
                structCTE = New structCargoTransportEquipment
                intCount += 1
            Next


            'Transport
            Dim objTransport As Transport
            Dim structTransport As New structTransport
            ' Transports are copied unconditionally, like equipment. The array length always
            ' equals mobjTransports.Count.
            ReDim msInPayment.Transports(mobjTransports.Count - 1)

            intCount = 0
            ' A Nothing transport throws here. No row is filtered.
            For Each objTransport In mobjTransports
                With structTransport
                    .JobNumber = objTransport.JobNumber
                    .CRNumber = objTransport.CRNumber
                    .UserID = objTransport.UserID
                    .SequenceNumber = objTransport.SequenceNumber
                    .Direction = objTransport.Direction
                    .TransportModeCode = objTransport.TransportModeCode
                    .TransportID = objTransport.TransportID
                    .VesselName = objTransport.VesselName
                    .MAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                    .VesselLocationShortCode = objTransport.VesselLocationShortCode
                    .VesselLocationCode = objTransport.VesselLocationCode
                    .VesselLocationName = objTransport.VesselLocationName
                    .ArrivalDate = objTransport.ArrivalDate
                    .LoadingPort = objTransport.LoadingPort
                    .VesselType = objTransport.VesselType
                    .NetRegisterTonnage = objTransport.NetRegisterTonnage
                    .VesselNationality = objTransport.VesselNationality
                    .TowingVesselID = objTransport.TowingVesselID
                    .TowingVesselName = objTransport.TowingVesselName
                    .LoadingNextPort = objTransport.LoadingNextPort
                    .LoadingFinalPort = objTransport.LoadingFinalPort
                    .DepartureDate = objTransport.DepartureDate
                    .DischargePort = objTransport.DischargePort
                    .FinalDestinationCountry = objTransport.FinalDestinationCountry
                    .CompleteIndicator = objTransport.CompleteIndicator
                    .TaskID = objTransport.TaskID
                    .TimeStamp = objTransport.TimeStamp
                End With
                msInPayment.Transports(intCount) = structTransport
                structTransport = New structTransport
                intCount += 1

            Next

            'Party
            Dim objParty As Party
            Dim structParty As New structParty
            ' Every party is copied with no key checks. Parties with empty keys still reach
            ' the data layer.
            ReDim msInPayment.Parties(mobjParties.Count - 1)

            intCount = 0
            ' A Nothing party element throws NullReferenceException here.
            For Each objParty In mobjParties

                With structParty
                    .JobNumber = objParty.JobNumber
                    .CRNumber = objParty.CRNumber
                    .UserID = objParty.UserID
                    .Type = objParty.Type
                    .ShortCode = objParty.ShortCode
                    .ICNumber = objParty.ICNumber
                    .Name1 = objParty.Name1
                    .Name2 = objParty.Name2
                    .Name3 = objParty.Name3
                    .TelephoneNumber = objParty.TelephoneNumber
                    .PartyCRNumber = objParty.PartyCRNumber
                    .PartyName1 = objParty.PartyName1
                    .PartyName2 = objParty.PartyName2
                    .PartyName3 = objParty.PartyName3
                    .PartyAddress1 = objParty.PartyAddress1
                    .PartyAddress2 = objParty.PartyAddress2
                    .PartyAddress3 = objParty.PartyAddress3
                    .CityName = objParty.CityName
                    .CountrySubentityCode = objParty.CountrySubentityCode
                    .CountrySubentity = objParty.CountrySubentity
                    .PostalZone = objParty.PostalZone
                    .CountryCode = objParty.CountryCode
                    .CompleteIndicator = objParty.CompleteIndicator
                    .TaskID = objParty.TaskID
                    .TimeStamp = objParty.TimeStamp
                End With
                msInPayment.Parties(intCount) = structParty
                structParty = New structParty
                intCount += 1

            Next

            'Licence
            Dim objLicence As Licence
            Dim structLicence As New structLicence
            ' Skipped licences leave default slots at the end of this array.
            ReDim msInPayment.Licences(mobjLicences.Count - 1)

            intCount = 0
            ' Only the fields are tested for Nothing, not objLicence itself, so a Nothing
            ' licence element throws.
            For Each objLicence In mobjLicences

                'Validation same what is being done in DB side.
                If objLicence.JobNumber Is Nothing Or _
                    objLicence.CRNumber Is Nothing Or _
                    objLicence.UserID Is Nothing Or _
                    objLicence.IDNumber Is Nothing Then Continue For

                ' Trim makes a key of only spaces count as empty, so such licences are skipped
                ' as well. IDNumber is a required key here, beside the three shared keys.
                If Len(Trim(objLicence.JobNumber)) = 0 Or _
                    Len(Trim(objLicence.CRNumber)) = 0 Or _
                    Len(Trim(objLicence.UserID)) = 0 Or _
                    Len(Trim(objLicence.IDNumber)) = 0 Then Continue For

                With structLicence
                    .JobNumber = objLicence.JobNumber
                    .CRNumber = objLicence.CRNumber
                    .UserID = objLicence.UserID
                    ' SequenceNumber is copied as it stands and not renumbered after skipped
                    ' rows, so gaps can remain.
                    .SequenceNumber = objLicence.SequenceNumber
                    .IDNumber = objLicence.IDNumber
                    .CompleteIndicator = objLicence.CompleteIndicator
                    .TaskID = objLicence.TaskID
                    .TimeStamp = objLicence.TimeStamp
                End With
                msInPayment.Licences(intCount) = structLicence
                structLicence = New structLicence
                intCount += 1
            Next

            'SupportingDocumentReference
            Dim objSupportingDocRef As SupportingDocRef
            Dim structSupportingDocRef As New structSupportingDocumentReference
            ' Sized to the full count. Documents skipped for missing keys leave default slots
            ' at the end.
            ReDim msInPayment.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)

            intCount = 0
            ' The element itself is not tested for Nothing. A Nothing entry throws when
            ' JobNumber is read.
            For Each objSupportingDocRef In mobjSupportingDocRefs

                'Validation same what is being done in DB side.
                If objSupportingDocRef.JobNumber Is Nothing Or _
                    objSupportingDocRef.CRNumber Is Nothing Or _
                    objSupportingDocRef.UserID Is Nothing Or _
                    objSupportingDocRef.DocumentID Is Nothing Then Continue For

                ' Trimmed like licences. DocumentID must be non-blank, or the reference is
                ' dropped.
                If Len(Trim(objSupportingDocRef.JobNumber)) = 0 Or _
                    Len(Trim(objSupportingDocRef.CRNumber)) = 0 Or _
                    Len(Trim(objSupportingDocRef.UserID)) = 0 Or _
                    Len(Trim(objSupportingDocRef.DocumentID)) = 0 _
                    Then Continue For

                With structSupportingDocRef
                    .JobNumber = objSupportingDocRef.JobNumber
                    .CRNumber = objSupportingDocRef.CRNumber
                    .UserID = objSupportingDocRef.UserID
                    .SequenceNumber = objSupportingDocRef.SequenceNumber
                    .DocumentID = objSupportingDocRef.DocumentID
                    .FileName = objSupportingDocRef.FileName
                    .CompleteIndicator = objSupportingDocRef.CompleteIndicator

                    .TaskID = objSupportingDocRef.TaskID
                    .TimeStamp = objSupportingDocRef.TimeStamp
                End With
                msInPayment.SupportingDocumentReferences(intCount) = structSupportingDocRef
                structSupportingDocRef = New structSupportingDocumentReference
                intCount += 1

            Next

            'Invoice
            Dim objInvoice As Invoice
            Dim structInvoice As New structInvoice
            ' Every invoice is copied with no key checks, so the array length equals
            ' mobjInvoices.Count with every slot filled.
            ReDim msInPayment.Invoices(mobjInvoices.Count - 1)

            intCount = 0
            ' A Nothing invoice element throws NullReferenceException here.
            For Each objInvoice In mobjInvoices

                With structInvoice
                    .JobNumber = objInvoice.JobNumber
                    .CRNumber = objInvoice.CRNumber
                    .UserID = objInvoice.UserID
                    .SequenceNumber = objInvoice.SequenceNumber
                    .InvoiceNumber = objInvoice.InvoiceNumber
                    ' InvoiceDate and InvoiceDateText are copied separately. Neither is
                    ' derived from the other in this method.
                    .InvoiceDate = objInvoice.InvoiceDate

                    .InvoiceDateText = objInvoice.InvoiceDateText
                    .AdValoremRateIndicator = objInvoice.AdValoremRateIndicator
                    .SupplierImporterRelationshipOtherThanOrdinary = objInvoice.SupplierImporterRelationshipOtherThanOrdinary
                    .SupplierManufacturerShortCode = objInvoice.SupplierManufacturerShortCode
                    .SupplierManufacturerCode = objInvoice.SupplierManufacturerCode
                    .SupplierManufacturerName1 = objInvoice.SupplierManufacturerName1
                    .SupplierManufacturerName2 = objInvoice.SupplierManufacturerName2
                    .SupplierManufacturerName3 = objInvoice.SupplierManufacturerName3
                    .UnitPriceTermType = objInvoice.UnitPriceTermType
                    .TotalInvoiceAmount = objInvoice.TotalInvoiceAmount
                    .TotalInvoiceCurrencyCode = objInvoice.TotalInvoiceCurrencyCode
                    .TotalInvoiceExchangeRate = objInvoice.TotalInvoiceExchangeRate
                    .OptionalItemChargeAmount = objInvoice.OptionalItemChargeAmount
                    .OptionalItemChargeCurrencyCode = objInvoice.OptionalItemChargeCurrencyCode
                    .OptionalItemChargeExchangeRate = objInvoice.OptionalItemChargeExchangeRate
                    .FreightChargeAmount = objInvoice.FreightChargeAmount
                    .FreightChargeCurrencyCode = objInvoice.FreightChargeCurrencyCode
                    .FreightChargeExchangeRate = objInvoice.FreightChargeExchangeRate
                    .FreightChargePercent = objInvoice.FreightChargePercent
                    .InsuranceChargeAmount = objInvoice.InsuranceChargeAmount
                    .InsuranceChargeCurrencyCode = objInvoice.InsuranceChargeCurrencyCode
                    .InsuranceChargeExchangeRate = objInvoice.InsuranceChargeExchangeRate
                    .InsuranceChargePercent = objInvoice.InsuranceChargePercent
                    .OtherTaxableChargeAmount = objInvoice.OtherTaxableChargeAmount
                    .OtherTaxableChargeCurrencyCode = objInvoice.OtherTaxableChargeCurrencyCode
                    .OtherTaxableChargeExchangeRate = objInvoice.OtherTaxableChargeExchangeRate
                    .OtherTaxableChargePercent = objInvoice.OtherTaxableChargePercent
                    .OtherTaxableCommissionChargeAmount = objInvoice.OtherTaxableCommissionChargeAmount
                    .OtherTaxableCommissionChargeCurrencyCode = objInvoice.OtherTaxableCommissionChargeCurrencyCode
                    .OtherTaxableCommissionChargeExchangeRate = objInvoice.OtherTaxableCommissionChargeExchangeRate
                    .OtherTaxableCommissionChargePercent = objInvoice.OtherTaxableCommissionChargePercent
                    .OtherTaxableDiscountChargeAmount = objInvoice.OtherTaxableDiscountChargeAmount
                    .OtherTaxableDiscountChargeCurrencyCode = objInvoice.OtherTaxableDiscountChargeCurrencyCode
                    .OtherTaxableDiscountChargeExchangeRate = objInvoice.OtherTaxableDiscountChargeExchangeRate
                    .OtherTaxableDiscountChargePercent = objInvoice.OtherTaxableDiscountChargePercent
                    .OtherTaxableOthersChargeAmount = objInvoice.OtherTaxableOthersChargeAmount
                    .OtherTaxableOthersChargeCurrencyCode = objInvoice.OtherTaxableOthersChargeCurrencyCode
                    .OtherTaxableOthersChargeExchangeRate = objInvoice.OtherTaxableOthersChargeExchangeRate
                    .OtherTaxableOthersChargePercent = objInvoice.OtherTaxableOthersChargePercent
                    .FOBAmount = objInvoice.FOBAmount
                    .CAndFAmount = objInvoice.CAndFAmount
                    .CIFAmount = objInvoice.CIFAmount
                    .CustomValue = objInvoice.CustomValue
                    .UseInvoiceIndicator = objInvoice.UseInvoiceIndicator
                    .VehicleIndicator = objInvoice.VehicleIndicator
                    .CompleteIndicator = objInvoice.CompleteIndicator
                    .TaskID = objInvoice.TaskID
                    .TimeStamp = objInvoice.TimeStamp

                End With
                msInPayment.Invoices(intCount) = structInvoice
                structInvoice = New structInvoice
                intCount += 1

            Next

            'Item
            Dim objItem As Item
            Dim structItem As New structItem

            Dim objItemDescription As ItemDescription
            Dim structItemDescription As New structItemDescription

            Dim objItemMarksAndNumbers As ItemMarksAndNumbers
            Dim structItemMarksAndNumbers As New structItemMarksAndNumbers

            Dim objItemCASCProduct As ItemCASCProduct
            Dim structItemCASCProduct As New structItemCASCProduct

            Dim objItemCASCProductAdditional As ItemCASCProductAdditional
            Dim structItemCASCProductAdditional As New structItemCASCProductAdditional
            Dim intCASCAdditionalCount As Integer


            ' Items are sized from TotalItemCount, not Count. That value must be at least the
            ' number of items that pass the checks below, or the store into Items raises
            ' IndexOutOfRangeException. Any surplus slots stay default.
            ReDim msInPayment.Items(mobjItems.TotalItemCount - 1)

            intCount = 0
            ' Reused as the slot index for each child collection of an item. It is reset
            ' before every child loop.
            intLineNumber = 0
            intCASCAdditionalCount = 0

            For Each objItem In mobjItems

                ' Unlike licences, items test the element for Nothing first, so a Nothing item
                ' is skipped instead of throwing.
                If objItem Is Nothing Then Continue For

                'Validation same what is being done in DB side.
                If objItem.JobNumber Is Nothing Or _
                    objItem.CRNumber Is Nothing Or _
                    objItem.UserID Is Nothing Or _
                    objItem.HSCode Is Nothing Then Continue For

                ' Trimmed key check. HSCode must be non-blank for the item to be stored.
                If Len(Trim(objItem.JobNumber)) = 0 Or _
                    Len(Trim(objItem.CRNumber)) = 0 Or _
                    Len(Trim(objItem.UserID)) = 0 Or _
                    Len(Trim(objItem.HSCode)) = 0 _
                    Then Continue For

                With structItem
                    .JobNumber = objItem.JobNumber
                    .CRNumber = objItem.CRNumber
                    .UserID = objItem.UserID
                    .SequenceNumber = objItem.SequenceNumber
                    .HSCode = objItem.HSCode
                    .ShortCode = objItem.ShortCode
                    .HSType = objItem.HSType
                    .DutyRateType = objItem.DutyRateType
                    .DutiableIndicator = objItem.DutiableIndicator
                    .ControlledIndicator = objItem.ControlledIndicator
                    .ItemQuantity = objItem.ItemQuantity
                    .ItemUOM = objItem.ItemUOM

                    .TotalDutiableQuantity = objItem.TotalDutiableQuantity
                    .TotalDutiableUOM = objItem.TotalDutiableUOM
                    .DutiableQuantity = objItem.DutiableQuantity
                    .DutiableUOM = objItem.DutiableUOM
                    .AlcoholPercentQuantity = objItem.AlcoholPercentQuantity
                    .AlcoholPercentUOM = objItem.AlcoholPercentUOM
                    .CountryOrigin = objItem.CountryOrigin
                    .CIFFOBAmount = objItem.CIFFOBAmount
                    .LastSellingPriceAmount = objItem.LastSellingPriceAmount
                    .UnitPriceAmount = objItem.UnitPriceAmount
                    .UnitPriceCurrencyCode = objItem.UnitPriceCurrencyCode
                    .UnitPriceExchangeRate = objItem.UnitPriceExchangeRate
                    .OptionalItemChargeAmount = objItem.OptionalItemChargeAmount
                    .OptionalItemChargeCurrencyCode = objItem.OptionalItemChargeCurrencyCode
                    .OptionalItemChargeExchangeRate = objItem.OptionalItemChargeExchangeRate
                    .BrandName = objItem.BrandName
                    .ModelDescription = objItem.ModelDescription
                    .DangerousGoodsIndicator = objItem.DangerousGoodsIndicator
                    .OuterPackQuantity = objItem.OuterPackQuantity
                    .OuterPackUOM = objItem.OuterPackUOM
                    .InPackQuantity = objItem.InPackQuantity
                    .InPackUOM = objItem.InPackUOM
                    .InnerPackQuantity = objItem.InnerPackQuantity
                    .InnerPackUOM = objItem.InnerPackUOM
                    .InmostPackQuantity = objItem.InmostPackQuantity
                    .InmostPackUOM = objItem.InmostPackUOM
                    .CurrentLotNumber = objItem.CurrentLotNumber
                    .PreviousLotNumber = objItem.PreviousLotNumber
                    .Marking = objItem.Marking
                    .InMAWBOUCROBLNumber = objItem.InMAWBOUCROBLNumber
                    .OutMAWBOUCROBLNumber = objItem.OutMAWBOUCROBLNumber
                    .InHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                    .OutHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber
                    .ItemInvoiceNumber = objItem.ItemInvoiceNumber
                    .EngineCapacityValue = objItem.EngineCapacityValue
                    .EngineCapacityCode = objItem.EngineCapacityCode
                    .VehicleType = objItem.VehicleType
                    .VehicleRegistrationNumber = objItem.VehicleRegistrationNumber
                    .OriginalRegistrationDate = objItem.OriginalRegistrationDate
                    .PreferentialCode = objItem.PreferentialCode
                    .GoodsServicesTaxPercent = objItem.GoodsServicesTaxPercent
                    .GoodsServicesTaxAmount = objItem.GoodsServicesTaxAmount
                    .ExciseDutyRateValue = objItem.ExciseDutyRateValue
                    .ExciseDutyRateUOM = objItem.ExciseDutyRateUOM
                    .ExciseDutyRateAmount = objItem.ExciseDutyRateAmount
                    .CustomsDutyRateValue = objItem.CustomsDutyRateValue
                    .CustomsDutyRateUOM = objItem.CustomsDutyRateUOM
                    .CustomsDutyRateAmount = objItem.CustomsDutyRateAmount
                    .OtherTaxRateValue = objItem.OtherTaxRateValue
                    .OtherTaxRateUOM = objItem.OtherTaxRateUOM
                    .OtherTaxAmount = objItem.OtherTaxAmount
                    .GoodsServicesTaxRefundAmount = objItem.GoodsServicesTaxRefundAmount
                    .ExciseDutyRefundAmount = objItem.ExciseDutyRefundAmount
                    .CustomsDutyRefundAmount = objItem.CustomsDutyRefundAmount
                    .OtherTaxRefundAmount = objItem.OtherTaxRefundAmount

                    ' Reset so this item's descriptions fill from index 0 of its own array.
                    intLineNumber = 0
                    ' Each item gets a new description array sized to its description count.
                    ' Skipped descriptions leave default slots at the end.
                    ReDim .ItemDescriptions(objItem.ItemDescriptions.Count - 1)
                    ' Description elements are not tested for Nothing. A Nothing entry throws
                    ' on the first field read.
                    For Each objItemDescription In objItem.ItemDescriptions

                        'Validation same what is being done in DB side.
                        If objItemDescription.JobNumber Is Nothing Or _
                            objItemDescription.CRNumber Is Nothing Or _
                            objItemDescription.UserID Is Nothing Then Continue For


                        ' DescriptionType and Description1 are tested only with Len. Since
                        ' Len(Nothing) is 0, they may be Nothing or empty and the row is still
                        ' dropped. No Trim is applied.
                        If Len(objItemDescription.JobNumber) = 0 Or _
                             Len(objItemDescription.CRNumber) = 0 Or _
                             Len(objItemDescription.UserID) = 0 Or _
                             Len(objItemDescription.DescriptionType) = 0 Or _
                             Len(objItemDescription.Description1) = 0 Then Continue For

                        With structItemDescription
                            .JobNumber = objItemDescription.JobNumber
                            .CRNumber = objItemDescription.CRNumber
                            .UserID = objItemDescription.UserID
                            ' ItemNumber comes from the parent item's SequenceNumber, which
                            ' links each description to its item.
                            .ItemNumber = objItem.SequenceNumber
                            .DescriptionType = objItemDescription.DescriptionType
                            .SequenceNumber = objItemDescription.SequenceNumber
                            .Description1 = objItemDescription.Description1
                            .Description2 = objItemDescription.Description2
                            .Description3 = objItemDescription.Description3
                            .Description4 = objItemDescription.Description4
                            .Description5 = objItemDescription.Description5
                            .Description6 = objItemDescription.Description6
                            .Description7 = objItemDescription.Description7
                            .Description8 = objItemDescription.Description8
                            .Description9 = objItemDescription.Description9
                            .Description10 = objItemDescription.Description10
                            .Description11 = objItemDescription.Description11
                            .CompleteIndicator = objItemDescription.CompleteIndicator
                            .TaskID = objItemDescription.TaskID
                            .TimeStamp = objItemDescription.TimeStamp

                        End With
                        ' Written into the structure's own array through the With block, not
                        ' into msInPayment directly. The structure is stored into Items only
                        ' after all children are filled.
                        .ItemDescriptions(intLineNumber) = structItemDescription
                        structItemDescription = New structItemDescription
                        intLineNumber += 1

                    Next

                    ' Reset again so marks and numbers index from 0 independently of how many
                    ' descriptions were stored.
                    intLineNumber = 0

                    ReDim .ItemMarksAndNumbers(objItem.ItemMarksAndNumbers.Count - 1)
                    For Each objItemMarksAndNumbers In objItem.ItemMarksAndNumbers

                        'Validation same what is being done in DB side.
                        If objItemMarksAndNumbers.JobNumber Is Nothing Or _
                            objItemMarksAndNumbers.CRNumber Is Nothing Or _
                            objItemMarksAndNumbers.UserID Is Nothing Then Continue For

                        ' Only the three shared keys are required. MarksAndNumbers itself may
                        ' be empty.
                        If Len(objItemMarksAndNumbers.JobNumber) = 0 Or _
                            Len(objItemMarksAndNumbers.CRNumber) = 0 Or _
                            Len(objItemMarksAndNumbers.UserID) = 0 _
                            Then Continue For

                        With structItemMarksAndNumbers
                            .JobNumber = objItemMarksAndNumbers.JobNumber
                            .CRNumber = objItemMarksAndNumbers.CRNumber
                            .UserID = objItemMarksAndNumbers.UserID
                            ' Linked to the parent item the same way as descriptions.
                            .ItemNumber = objItem.SequenceNumber
                            .SequenceNumber = objItemMarksAndNumbers.SequenceNumber
                            .MarksAndNumbers = objItemMarksAndNumbers.MarksAndNumbers
                            .CompleteIndicator = objItemMarksAndNumbers.CompleteIndicator
                            .TaskID = objItemMarksAndNumbers.TaskID
                            .TimeStamp = objItemMarksAndNumbers.TimeStamp

                        End With
                        .ItemMarksAndNumbers(intLineNumber) = structItemMarksAndNumbers
                        structItemMarksAndNumbers = New structItemMarksAndNumbers
                        intLineNumber += 1
                    Next

                    'ItemCASCProduct
                    intLineNumber = 0

                    ' The CASC product array is sized per item. Skipped products leave default
                    ' slots at the end.
                    ReDim .ItemCASCProducts(objItem.ItemCASCProducts.Count - 1)
                    For Each objItemCASCProduct In objItem.ItemCASCProducts

                        'Validation same what is being done in DB side.
                        If objItemCASCProduct.JobNumber Is Nothing Or _
                            objItemCASCProduct.CRNumber Is Nothing Or _
                            objItemCASCProduct.UserID Is Nothing Then Continue For

                        ' Untrimmed check, as with the other item children.
                        If Len(objItemCASCProduct.JobNumber) = 0 Or _
                            Len(objItemCASCProduct.CRNumber) = 0 Or _
                            Len(objItemCASCProduct.UserID) = 0 _
                            Then Continue For

                        With structItemCASCProduct

                            .JobNumber = objItemCASCProduct.JobNumber
                            .CRNumber = objItemCASCProduct.CRNumber
                            .UserID = objItemCASCProduct.UserID
                            ' Parent link: the item's SequenceNumber is copied into every CASC
                            ' product.
                            .ItemNumber = objItem.SequenceNumber
                            .SequenceNumber = objItemCASCProduct.SequenceNumber
                            .CASCProductCode = objItemCASCProduct.CASCProductCode
                            .CASCProductQuantity = objItemCASCProduct.CASCProductQuantity
                            .CASCProductUOM = objItemCASCProduct.CASCProductUOM

                            ' Restarts at 0 for each CASC product, because each owns its own
                            ' additionals array. It cannot share intLineNumber, which is still
                            ' indexing the product loop.
                            intCASCAdditionalCount = 0

                            ' Nested two levels deep: item, then CASC product, then
                            ' additional. Each level's array is created fresh inside its
                            ' parent structure.
                            ReDim .ItemCASCProductAdditionals(objItemCASCProduct.ItemCASCProductAdditionals.Count - 1)
                            For Each objItemCASCProductAdditional In objItemCASCProduct.ItemCASCProductAdditionals

                                'Validation same what is being done in DB side.
                                If objItemCASCProductAdditional.JobNumber Is Nothing Or _
                                    objItemCASCProductAdditional.CRNumber Is Nothing Or _
                                    objItemCASCProductAdditional.UserID Is Nothing Then Continue For

                                If Len(objItemCASCProductAdditional.JobNumber) = 0 Or _
                                    Len(objItemCASCProductAdditional.CRNumber) = 0 Or _
                                    Len(objItemCASCProductAdditional.UserID) = 0 _
                                    Then Continue For

                                With structItemCASCProductAdditional
                                    .JobNumber = objItemCASCProductAdditional.JobNumber
                                    .CRNumber = objItemCASCProductAdditional.CRNumber
                                    .UserID = objItemCASCProductAdditional.UserID
                                    ' Carries the item's SequenceNumber, so an additional is
                                    ' keyed by item, product and its own
                                    ' AdditionalSequenceNumber.
                                    .ItemNumber = objItem.SequenceNumber
                                    ' SequenceNumber is taken from the owning CASC product,
                                    ' not from the additional object, which ties the row to
                                    ' its product.
                                    .SequenceNumber = objItemCASCProduct.SequenceNumber
                                    .CASCProductCode = objItemCASCProductAdditional.CASCProductCode
                                    .AdditionalSequenceNumber = objItemCASCProductAdditional.AdditionalSequenceNumber
                                    .CASCCodeOne = objItemCASCProductAdditional.CASCCodeOne
                                    .CASCCodeTwo = objItemCASCProductAdditional.CASCCodeTwo
                                    .CASCCodeThree = objItemCASCProductAdditional.CASCCodeThree
                                    .EndUseDescription1 = objItemCASCProductAdditional.EndUseDescription1
                                    .EndUseDescription2 = objItemCASCProductAdditional.EndUseDescription2
                                    .EndUseDescription3 = objItemCASCProductAdditional.EndUseDescription3
                                    .CompleteIndicator = objItemCASCProductAdditional.CompleteIndicator
                                    .TaskID = objItemCASCProductAdditional.TaskID
                                    .TimeStamp = objItemCASCProductAdditional.TimeStamp
                                End With

                                ' intCASCAdditionalCount counts only stored additionals for
                                ' this product.
                                .ItemCASCProductAdditionals(intCASCAdditionalCount) = structItemCASCProductAdditional
                                structItemCASCProductAdditional = New structItemCASCProductAdditional
                                intCASCAdditionalCount += 1
                            Next

                            ' Set after the additionals loop. The additionals do not read
                            ' these fields, so the order here is not required.
                            .CompleteIndicator = objItemCASCProduct.CompleteIndicator
                            .TaskID = objItemCASCProduct.TaskID
                            .TimeStamp = objItemCASCProduct.TimeStamp
                        End With

                        ' The product structure, including its additionals array, is stored
                        ' into the item's array before the reset below.
                        .ItemCASCProducts(intLineNumber) = structItemCASCProduct
                        structItemCASCProduct = New structItemCASCProduct
                        intLineNumber += 1
                    Next

                    ' These item fields are written after all child loops. The children read
                    ' only SequenceNumber from objItem.
                    .CompleteIndicator = objItem.CompleteIndicator
                    .TaskID = objItem.TaskID
                    .TimeStamp = objItem.TimeStamp
                End With
                ' intCount counts only items that passed the checks. It must stay within the
                ' TotalItemCount bound set above.
                msInPayment.Items(intCount) = structItem
                ' A new instance per item keeps the next item from starting with this item's
                ' child arrays.
                structItem = New structItem
                intCount += 1

            Next

            'Summary
            msInPayment.Summary.JobNumber = mobjSummary.JobNumber
            ' Summary totals are copied as they stand. NumberOfItems is not recomputed from
            ' the items stored above.
            msInPayment.Summary.CRNumber = mobjSummary.CRNumber
            msInPayment.Summary.UserID = mobjSummary.UserID
            msInPayment.Summary.NumberOfItems = mobjSummary.NumberOfItems
            msInPayment.Summary.TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
            msInPayment.Summary.TotalOuterPackValue = mobjSummary.TotalOuterPackValue
            msInPayment.Summary.TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
            msInPayment.Summary.TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
            msInPayment.Summary.TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
            msInPayment.Summary.TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
            msInPayment.Summary.TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
            msInPayment.Summary.TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
            msInPayment.Summary.TotalAmountPayable = mobjSummary.TotalAmountPayable
            msInPayment.Summary.TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
            msInPayment.Summary.TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
            msInPayment.Summary.TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
            msInPayment.Summary.TotalOtherTaxAmount = mobjSummary.TotalOtherTaxAmount
            msInPayment.Summary.TotalOtherTaxRefundAmount = mobjSummary.TotalOtherTaxRefundAmount
            msInPayment.Summary.CompleteIndicator = mobjSummary.CompleteIndicator
            msInPayment.Summary.TaskID = mobjSummary.TaskID
            msInPayment.Summary.TimeStamp = mobjSummary.TimeStamp

            'Insert records
            Dim objInPayment As Interfaces.IInPayment = New DC.InPaymentDC
            ' The data layer receives the whole assembled record in a single call. If it
            ' throws, the steps below do not run.
            objInPayment.Save(msInPayment)
            ' Drops the reference to the data-layer object once the save call returns.
            objInPayment = Nothing


            ' Raised only after the data-layer save returns, so listeners never see Saved for
            ' a failed save.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

            ' Cleared last, so an exception from the save or from an event handler leaves the
            ' object marked dirty.
            mblnDirty = False

        Catch ex As Exception
            ' Every failure from the copy steps, the data layer or event handlers reaches the
            ' caller. Nothing already written into msInPayment is undone.
            Throw ex
        End Try

    End Sub

#End Region

#End Region

#End Region

End Class
