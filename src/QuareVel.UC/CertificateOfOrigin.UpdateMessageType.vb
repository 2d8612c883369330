Imports QuareVel.UC.MailHandler
Imports QuareVel.UC.Interchange
Imports QuareVel.Shared.UC
Imports QuareVel.DC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Constants
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Classes
Imports QuareVel.Shared.Enumerations
Imports QuareVel.UC.Utilities
Imports TradEConnectUC.TradEConnectUCUtilities

Partial Public Class CertificateOfOrigin
    Inherits TradEConnectUC.BusinessBase

#Region " Public Methods "
#Region " Update Methods "

    ''' <summary>
    ''' Builds msCertificateOfOrigin from the in-memory objects section by section, then hands
    ''' it to the data layer in a single Update call. After that it raises UpdateSuccess and
    ''' clears the dirty flag. Nothing is saved until every section has been copied. An
    ''' exception while copying leaves msCertificateOfOrigin partly overwritten, and this call
    ''' saves nothing.
    ''' </summary>
    Public Sub Update_MessageType()

        Dim obj As Interfaces.ICertificateOfOrigin
        Dim nItemCount As Integer
        Dim nItemDescCount As Integer
        Dim nItemCASCAdditionalCount As Integer

        Dim cd As [Shared].Structures.structCertificateDetails
        Dim cdo As [Shared].Structures.structCertificateDetailsOthers
        Dim sh As [Shared].Structures.structHeaderRemarks
        Dim it As [Shared].Structures.structItem
        Dim icp As [Shared].Structures.structItemCASCProduct
        Dim icpa As [Shared].Structures.structItemCASCProductAdditional
        Dim id As [Shared].Structures.structItemDescription
        Dim im As [Shared].Structures.structItemMarksAndNumbers
        Dim pt As [Shared].Structures.structParty
        Dim sd As [Shared].Structures.structSupportingDocumentReference
        Dim tp As [Shared].Structures.structTransport

        Dim sh_record As HeaderRemarks
        Dim cd_record As CertificateDetails
        Dim cdo_record As CertificateDetailsOthers
        Dim tp_record As Transport
        Dim pt_record As Party
        Dim sd_record As SupportingDocRef
        Dim it_record As Item
        Dim id_record As ItemDescription
        Dim im_record As ItemMarksAndNumbers
        Dim icp_record As ItemCASCProduct
        Dim icpa_record As ItemCASCProductAdditional
        Dim nItemCertDescCount As Integer
        Dim idCertDesc As [Shared].Structures.structItemDescription
        Dim icd_record As ItemCertificateDescription

        Try
            '#Region "Set Message Header Record"
            With msCertificateOfOrigin.TradeNetMessage
                ' The message header is filled from mobjTradeNetMessage. Its JobNumber,
                ' CRNumber and UserID are also the keys passed to Update.
                .JobNumber = mobjTradeNetMessage.JobNumber
                .CRNumber = mobjTradeNetMessage.CRNumber
                .UserID = mobjTradeNetMessage.UserID
                .MessageType = mobjTradeNetMessage.MessageType
                .MessageStatus = mobjTradeNetMessage.MessageStatus
                .DocumentStatus = mobjTradeNetMessage.DocumentStatus
                .SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
                .ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
                .DateCreated = mobjTradeNetMessage.DateCreated
                .DateSubmitted = mobjTradeNetMessage.DateSubmitted
                .DateReceived = mobjTradeNetMessage.DateReceived
                .DateLastSaved = mobjTradeNetMessage.DateLastSaved
                .TaskID = mobjTradeNetMessage.TaskID
                .TimeStamp = mobjTradeNetMessage.TimeStamp
                .PermitPrintIndicator = mobjTradeNetMessage.PermitPrintIndicator
            End With
            '#End Region

            '#Region "Set Header Record"
            With msCertificateOfOrigin.Header

                .JobNumber = mobjHeader.JobNumber
                .CRNumber = mobjHeader.CRNumber
                .UserID = mobjHeader.UserID
                .MessageReference = mobjHeader.MessageReference
                .UCRID = mobjHeader.UCRID
                .UCRDate = mobjHeader.UCRDate
                .UCRSequence = mobjHeader.UCRSequence
                .DeclarantID = mobjHeader.DeclarantID
                .IssuingAuthorityID = mobjHeader.IssuingAuthorityID
                .MessageType = mobjHeader.MessageType
                .DeclarationType = mobjHeader.DeclarationType
                .ApplicationType = mobjHeader.ApplicationType
                .DeclarationIndicator = mobjHeader.DeclarationIndicator
                .PreviousPermitNumber = mobjHeader.PreviousPermitNumber
                .AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
                .AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
                .AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
                .BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
                .CancellationReasonCode = mobjHeader.CancellationReasonCode
                .StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
                .SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
                .WithCOIndicator = mobjHeader.WithCOIndicator
                .SubmissionDatetime = mobjHeader.SubmissionDatetime
                .CompleteIndicator = mobjHeader.CompleteIndicator
                .TaskID = mobjHeader.TaskID
                .TimeStamp = mobjHeader.TimeStamp

            End With
            '#End Region

            '#Region "Set Header Remarks Record"
            ReDim msCertificateOfOrigin.HeaderRemarks(mobjHeaderRemarks.Count - 1)
            ' The upper bound is Count - 1, so an empty collection gives ReDim a bound of -1.
            ' That produces a zero-length array, not Nothing. The same holds for every ReDim
            ' below.
            nItemCount = 0
            For Each sh_record In mobjHeaderRemarks

                ' Resetting the structure first keeps field values from the previous remark
                ' out of this one. Storing it in the array copies the structure, so the reset
                ' after the store does not touch the stored element.
                sh = Nothing
                sh.JobNumber = sh_record.JobNumber
                sh.CRNumber = sh_record.CRNumber
                sh.UserID = sh_record.UserID
                ' SequenceNumber is copied as held, not renumbered from the array index, so
                ' gaps or repeats pass through to the save unchanged.
                sh.SequenceNumber = sh_record.SequenceNumber
                sh.Remarks = sh_record.Remarks
                sh.CompleteIndicator = sh_record.CompleteIndicator
                sh.TaskID = sh_record.TaskID
                sh.TimeStamp = sh_record.TimeStamp
                msCertificateOfOrigin.HeaderRemarks(nItemCount) = sh
                sh = Nothing
                nItemCount += 1
            Next sh_record
            sh = Nothing

            '#End Region

            '#Region "Set Certificate Record"

            With msCertificateOfOrigin.Certificate
                .ApplicationProductType = mobjCertificate.ApplicationProductType
                .CompleteIndicator = mobjCertificate.CompleteIndicator
                .CRNumber = mobjCertificate.CRNumber
                .CurrencyCode = mobjCertificate.CurrencyCode
                .EntryYear = mobjCertificate.EntryYear
                .GSPDonorCountry = mobjCertificate.GSPDonorCountry
                .JobNumber = mobjCertificate.JobNumber
                .PreferenceContentPercent = mobjCertificate.PreferenceContentPercent
                .TaskID = mobjCertificate.TaskID
                .TimeStamp = mobjCertificate.TimeStamp
                .UserID = mobjCertificate.UserID

                ReDim .CertificateDetails(mobjCertificate.CertificateDetails.Count - 1)
                '#End Region

                '#Region "Set Certificate Detail Record"
                nItemCount = 0

                For Each cd_record In mobjCertificate.CertificateDetails
                    ' cd is not reset at the top of the loop. It relies on its default at
                    ' declaration and the reset after each store, so that reset must stay
                    ' after the array assignment.
                    cd.CertificateType = cd_record.CertificateType
                    cd.CompleteIndicator = cd_record.CompleteIndicator
                    cd.CopiesNumeric = cd_record.CopiesNumeric
                    cd.CRNumber = cd_record.CRNumber
                    cd.JobNumber = cd_record.JobNumber
                    cd.SequenceNumber = cd_record.SequenceNumber
                    cd.TaskID = cd_record.TaskID
                    cd.TimeStamp = cd_record.TimeStamp
                    cd.UserID = cd_record.UserID
                    .CertificateDetails(nItemCount) = cd
                    cd = Nothing
                    nItemCount = nItemCount + 1
                Next cd_record
                cd = Nothing
                '#End Region

                '#Region "Set Certificate Detail Others Record"

                ReDim .CertificateDetailsOthers(mobjCertificate.CertificateDetailsOthers.Count - 1)
                nItemCount = 0
                For Each cdo_record In mobjCertificate.CertificateDetailsOthers
                    cdo.JobNumber = cdo_record.JobNumber
                    cdo.CRNumber = cdo_record.CRNumber
                    cdo.UserID = cdo_record.UserID
                    cdo.DetailsType = cdo_record.DetailsType
                    cdo.SequenceNumber = cdo_record.SequenceNumber
                    cdo.DetailsItem = cdo_record.DetailsItem
                    cdo.CompleteIndicator = cdo_record.CompleteIndicator
                    cdo.TaskID = cdo_record.TaskID
                    cdo.TimeStamp = cdo_record.TimeStamp
                    .CertificateDetailsOthers(nItemCount) = cdo
                    cdo = Nothing
                    nItemCount = nItemCount + 1
                Next cdo_record
                cdo = Nothing
                '#End Region

            End With
            '#End Region

            '#Region "Set Transport Record"
            ReDim msCertificateOfOrigin.Transports(mobjTransports.Count - 1)
            nItemCount = 0
            For Each tp_record In mobjTransports

                tp = Nothing
                tp.JobNumber = tp_record.JobNumber
                tp.CRNumber = tp_record.CRNumber
                tp.UserID = tp_record.UserID
                tp.SequenceNumber = tp_record.SequenceNumber
                tp.Direction = tp_record.Direction
                tp.TransportModeCode = tp_record.TransportModeCode
                tp.TransportID = tp_record.TransportID
                tp.VesselName = tp_record.VesselName
                tp.MAWBOUCROBLNumber = tp_record.MAWBOUCROBLNumber
                tp.VesselLocationCode = tp_record.VesselLocationCode
                tp.VesselLocationShortCode = tp_record.VesselLocationShortCode
                tp.VesselLocationName = tp_record.VesselLocationName
                tp.ArrivalDate = tp_record.ArrivalDate
                tp.LoadingPort = tp_record.LoadingPort
                tp.VesselType = tp_record.VesselType
                tp.NetRegisterTonnage = tp_record.NetRegisterTonnage
                tp.VesselNationality = tp_record.VesselNationality
                tp.TowingVesselID = tp_record.TowingVesselID
                tp.TowingVesselName = tp_record.TowingVesselName
                tp.LoadingNextPort = tp_record.LoadingNextPort
                tp.LoadingFinalPort = tp_record.LoadingFinalPort
                tp.DepartureDate = tp_record.DepartureDate
                tp.DischargePort = tp_record.DischargePort 'ADDED 20120113
                tp.FinalDestinationCountry = tp_record.FinalDestinationCountry
                tp.CompleteIndicator = tp_record.CompleteIndicator
                tp.TaskID = tp_record.TaskID
                tp.TimeStamp = tp_record.TimeStamp
                msCertificateOfOrigin.Transports(nItemCount) = tp
                tp = Nothing
                nItemCount += 1
            Next tp_record
            tp = Nothing

            '#End Region

            '#Region "Set Party Record"
            ReDim msCertificateOfOrigin.Parties(mobjParties.Count - 1)
            nItemCount = 0
            For Each pt_record In mobjParties

                pt = Nothing
                pt.JobNumber = pt_record.JobNumber
                pt.CRNumber = pt_record.CRNumber
                pt.UserID = pt_record.UserID
                pt.Type = pt_record.Type
                pt.ShortCode = pt_record.ShortCode
                pt.ICNumber = pt_record.ICNumber
                pt.Name1 = pt_record.Name1
                pt.Name2 = pt_record.Name2
                pt.Name3 = pt_record.Name3
                pt.TelephoneNumber = pt_record.TelephoneNumber
                pt.PartyCRNumber = pt_record.PartyCRNumber
                pt.PartyName1 = pt_record.PartyName1
                pt.PartyName2 = pt_record.PartyName2
                pt.PartyName3 = pt_record.PartyName3
                pt.PartyAddress1 = pt_record.PartyAddress1
                pt.PartyAddress2 = pt_record.PartyAddress2
                pt.PartyAddress3 = pt_record.PartyAddress3
                pt.CityName = pt_record.CityName
                pt.CountrySubentityCode = pt_record.CountrySubentityCode
                pt.CountrySubentity = pt_record.CountrySubentity
                pt.PostalZone = pt_record.PostalZone
                pt.CountryCode = pt_record.CountryCode
                pt.CompleteIndicator = pt_record.CompleteIndicator
                pt.TaskID = pt_record.TaskID
                pt.TimeStamp = pt_record.TimeStamp
                msCertificateOfOrigin.Parties(nItemCount) = pt
                pt = Nothing
                nItemCount += 1
            Next pt_record
            pt = Nothing

            '#End Region

            '#Region "Set Supporting Document Reference Record"

            ReDim msCertificateOfOrigin.SupportingDocumentReferences(mobjSupportingDocRefs.Count - 1)
            nItemCount = 0
            For Each sd_record In mobjSupportingDocRefs

                ' Supporting document references are left out when any of JobNumber, CRNumber,
                ' UserID or DocumentID is Nothing or holds only spaces. The array was sized to
                ' the full Count, so each skipped record leaves a default entry at the end.
                ' For example, with four records and one skipped, slots 0 to 2 are filled and
                ' slot 3 keeps default values.
                If Not (sd_record.JobNumber Is Nothing) And Not (sd_record.CRNumber Is Nothing) And _
                        Not (sd_record.UserID Is Nothing) And Not (sd_record.DocumentID Is Nothing) Then
                    If Not Len(Trim(sd_record.JobNumber)) = 0 And Not Len(Trim(sd_record.CRNumber)) = 0 And _
                        Not Len(Trim(sd_record.UserID)) = 0 And Not Len(Trim(sd_record.DocumentID)) = 0 Then

                        sd = Nothing
                        sd.JobNumber = sd_record.JobNumber
                        sd.CRNumber = sd_record.CRNumber
                        sd.UserID = sd_record.UserID
                        sd.SequenceNumber = sd_record.SequenceNumber
                        sd.DocumentID = sd_record.DocumentID
                        sd.FileName = sd_record.FileName
                        sd.CompleteIndicator = sd_record.CompleteIndicator
                        sd.TaskID = sd_record.TaskID
                        sd.TimeStamp = sd_record.TimeStamp
                        msCertificateOfOrigin.SupportingDocumentReferences(nItemCount) = sd
                        sd = Nothing

                        ' nItemCount advances only for records that are kept, so stored
                        ' entries stay contiguous from index 0.
                        nItemCount += 1

                    End If
                End If
            Next sd_record
            sd = Nothing

            '#End Region

            '#Region "Set Item and other Associated Records"

            ReDim msCertificateOfOrigin.Items(mobjItems.TotalItemCount() - 1)
            ' Items is sized from TotalItemCount() before any filtering. Items that are
            ' Nothing, or that lack JobNumber, CRNumber, UserID or HSCode, are skipped.
            ' nItemCount advances only for stored items, so unused slots at the end keep
            ' default values.
            nItemCount = 0
            ' nItemDescCount is reused as the index for each item's descriptions, marks and
            ' CASC products. It is set back to zero before each of those loops. Without a
            ' reset, the next loop would index past its freshly sized array and throw
            ' IndexOutOfRangeException.
            nItemDescCount = 0
            nItemCASCAdditionalCount = 0

            For Each it_record In mobjItems

                ' The Nothing test on the item sits in its own If because VB's And evaluates
                ' every operand. If it were folded into the condition below,
                ' it_record.JobNumber would still be read on a Nothing item.
                If Not it_record Is Nothing Then
                    If Not (it_record.JobNumber Is Nothing) And Not (it_record.CRNumber Is Nothing) And _
                        Not (it_record.UserID Is Nothing) And Not (it_record.HSCode Is Nothing) Then

                        If Not Len(Trim(it_record.JobNumber)) = 0 And Not Len(Trim(it_record.CRNumber)) = 0 And _
                            Not Len(Trim(it_record.UserID)) = 0 And Not Len(Trim(it_record.HSCode)) = 0 Then
                            '#Region "Set Item Record"
                            it = Nothing
                            it.JobNumber = it_record.JobNumber
                            it.CRNumber = it_record.CRNumber
                            it.UserID = it_record.UserID
                            it.SequenceNumber = it_record.SequenceNumber
                            it.HSCode = it_record.HSCode
                            it.ShortCode = it_record.ShortCode
                            it.HSType = it_record.HSType
                            it.DutyRateType = it_record.DutyRateType
                            it.ControlledIndicator = it_record.ControlledIndicator
                            it.DutiableIndicator = it_record.DutiableIndicator
                            it.ItemQuantity = it_record.ItemQuantity
                            it.ItemUOM = it_record.ItemUOM
                            it.TotalDutiableQuantity = it_record.TotalDutiableQuantity
                            it.TotalDutiableUOM = it_record.TotalDutiableUOM
                            it.DutiableQuantity = it_record.DutiableQuantity
                            it.DutiableUOM = it_record.DutiableUOM
                            it.AlcoholPercentQuantity = it_record.AlcoholPercentQuantity
                            it.AlcoholPercentUOM = it_record.AlcoholPercentUOM
                            it.CountryOrigin = it_record.CountryOrigin
                            it.CIFFOBAmount = it_record.CIFFOBAmount
                            it.LastSellingPriceAmount = it_record.LastSellingPriceAmount
                            it.UnitPriceAmount = it_record.UnitPriceAmount
                            it.UnitPriceCurrencyCode = it_record.UnitPriceCurrencyCode
                            it.UnitPriceExchangeRate = it_record.UnitPriceExchangeRate
                            it.OptionalItemChargeAmount = it_record.OptionalItemChargeAmount
                            it.OptionalItemChargeCurrencyCode = it_record.OptionalItemChargeCurrencyCode
                            it.OptionalItemChargeExchangeRate = it_record.OptionalItemChargeExchangeRate
                            it.BrandName = it_record.BrandName
                            it.ModelDescription = it_record.ModelDescription
                            it.DangerousGoodsIndicator = it_record.DangerousGoodsIndicator
                            it.OuterPackQuantity = it_record.OuterPackQuantity
                            it.OuterPackUOM = it_record.OuterPackUOM
                            it.InPackQuantity = it_record.InPackQuantity
                            it.InPackUOM = it_record.InPackUOM
                            it.InnerPackQuantity = it_record.InnerPackQuantity
                            it.InnerPackUOM = it_record.InnerPackUOM
                            it.InmostPackQuantity = it_record.InmostPackQuantity
                            it.InmostPackUOM = it_record.InmostPackUOM
                            it.CurrentLotNumber = it_record.CurrentLotNumber
                            it.PreviousLotNumber = it_record.PreviousLotNumber
                            it.Marking = it_record.Marking
                            it.InMAWBOUCROBLNumber = it_record.InMAWBOUCROBLNumber
                            it.OutMAWBOUCROBLNumber = it_record.OutMAWBOUCROBLNumber
                            it.InHAWBHUCRHBLNumber = it_record.InHAWBHUCRHBLNumber
                            it.OutHAWBHUCRHBLNumber = it_record.OutHAWBHUCRHBLNumber
                            it.ItemInvoiceNumber = it_record.ItemInvoiceNumber
                            it.EngineCapacityValue = it_record.EngineCapacityValue
                            it.EngineCapacityCode = it_record.EngineCapacityCode
                            it.VehicleType = it_record.VehicleType
                            it.VehicleRegistrationNumber = it_record.VehicleRegistrationNumber
                            it.OriginalRegistrationDate = it_record.OriginalRegistrationDate
                            it.PreferentialCode = it_record.PreferentialCode
                            it.GoodsServicesTaxPercent = it_record.GoodsServicesTaxPercent
                            it.GoodsServicesTaxAmount = it_record.GoodsServicesTaxAmount
                            it.ExciseDutyRateValue = it_record.ExciseDutyRateValue
                            it.ExciseDutyRateUOM = it_record.ExciseDutyRateUOM
                            it.ExciseDutyRateAmount = it_record.ExciseDutyRateAmount
                            it.CustomsDutyRateValue = it_record.CustomsDutyRateValue
                            it.CustomsDutyRateUOM = it_record.CustomsDutyRateUOM
                            it.CustomsDutyRateAmount = it_record.CustomsDutyRateAmount
                            it.OtherTaxRateValue = it_record.OtherTaxRateValue
                            it.OtherTaxRateUOM = it_record.OtherTaxRateUOM
                            it.OtherTaxAmount = it_record.OtherTaxAmount
                            it.GoodsServicesTaxRefundAmount = it_record.GoodsServicesTaxRefundAmount
                            it.ExciseDutyRefundAmount = it_record.ExciseDutyRefundAmount
                            it.CustomsDutyRefundAmount = it_record.CustomsDutyRefundAmount
                            '#End Region

                            '#Region "Set Item Description Record"

                            nItemDescCount = 0
                            ' ReDim without Preserve gives this item a new array. An item with
                            ' no descriptions gets an empty array.
                            ReDim it.ItemDescriptions(it_record.ItemDescriptions.Count - 1)

                            For Each id_record In it_record.ItemDescriptions

                                id = Nothing
                                id.JobNumber = id_record.JobNumber
                                id.CRNumber = id_record.CRNumber
                                id.UserID = id_record.UserID
                                ' ItemNumber comes from the owning item's SequenceNumber, not
                                ' from the description record. This ties each child row to its
                                ' item. Marks, CASC products, their additionals and
                                ' certificate descriptions follow the same rule.
                                id.ItemNumber = it_record.SequenceNumber
                                id.DescriptionType = id_record.DescriptionType
                                id.SequenceNumber = id_record.SequenceNumber
                                id.Description1 = id_record.Description1
                                id.Description2 = id_record.Description2
                                id.Description3 = id_record.Description3
                                id.Description4 = id_record.Description4
                                id.Description5 = id_record.Description5
                                id.Description6 = id_record.Description6
                                id.Description7 = id_record.Description7
                                id.Description8 = id_record.Description8
                                id.Description9 = id_record.Description9
                                id.Description10 = id_record.Description10
                                id.Description11 = id_record.Description11
                                id.CompleteIndicator = id_record.CompleteIndicator
                                id.TaskID = id_record.TaskID
                                id.TimeStamp = id_record.TimeStamp
                                it.ItemDescriptions(nItemDescCount) = id
                                id = Nothing
                                nItemDescCount += 1

                            Next id_record

                            '#End Region

                            '#Region "Set Item Marks and Numbers Record"

                            nItemDescCount = 0
                            ReDim it.ItemMarksAndNumbers(it_record.ItemMarksAndNumbers.Count - 1)

                            For Each im_record In it_record.ItemMarksAndNumbers

                                im = Nothing
                                ' Unlike the other child rows, marks take JobNumber, CRNumber
                                ' and UserID from the owning item, not from the mark record.
                                im.JobNumber = it_record.JobNumber
                                im.CRNumber = it_record.CRNumber
                                im.UserID = it_record.UserID
                                im.ItemNumber = it_record.SequenceNumber
                                im.SequenceNumber = im_record.SequenceNumber
                                im.MarksAndNumbers = im_record.MarksAndNumbers
                                im.CompleteIndicator = im_record.CompleteIndicator
                                im.TaskID = im_record.TaskID
                                im.TimeStamp = im_record.TimeStamp
                                it.ItemMarksAndNumbers(nItemDescCount) = im
                                im = Nothing
                                nItemDescCount += 1

                            Next im_record

                            '#End Region

                            '#Region "Set Item CASC Product Record"
                            nItemDescCount = 0
                            ReDim it.ItemCASCProducts(it_record.ItemCASCProducts.Count - 1)

                            For Each icp_record In it_record.ItemCASCProducts

                                ' Resetting icp also drops the previous product's
                                ' ItemCASCProductAdditionals array before it is sized again
                                ' below.
                                icp = Nothing
                                icp.JobNumber = icp_record.JobNumber
                                icp.CRNumber = icp_record.CRNumber
                                icp.UserID = icp_record.UserID
                                icp.ItemNumber = it_record.SequenceNumber
                                icp.SequenceNumber = icp_record.SequenceNumber
                                icp.CASCProductCode = icp_record.CASCProductCode
                                icp.CASCProductQuantity = icp_record.CASCProductQuantity
                                icp.CASCProductUOM = icp_record.CASCProductUOM

                                '#Region "Set Item CASC Product Additional Record"
                                nItemCASCAdditionalCount = 0
                                ' nItemCASCAdditionalCount starts at zero for every product,
                                ' so each product's additionals are stored from index 0 of its
                                ' own array.
                                ReDim icp.ItemCASCProductAdditionals(icp_record.ItemCASCProductAdditionals.Count - 1)

                                For Each icpa_record In icp_record.ItemCASCProductAdditionals
                                    icpa = Nothing
                                    icpa.JobNumber = icpa_record.JobNumber
                                    icpa.CRNumber = icpa_record.CRNumber
                                    icpa.UserID = icpa_record.UserID
                                    icpa.ItemNumber = it_record.SequenceNumber
                                    ' Additional rows carry the parent product's
                                    ' SequenceNumber, and their own position is held in
                                    ' AdditionalSequenceNumber. For example, two additionals
                                    ' of product 2 both store SequenceNumber 2 and differ only
                                    ' by AdditionalSequenceNumber.
                                    icpa.SequenceNumber = icp_record.SequenceNumber
                                    icpa.CASCProductCode = icpa_record.CASCProductCode
                                    icpa.AdditionalSequenceNumber = icpa_record.AdditionalSequenceNumber
                                    icpa.CASCCodeOne = icpa_record.CASCCodeOne
                                    icpa.CASCCodeTwo = icpa_record.CASCCodeTwo
                                    icpa.CASCCodeThree = icpa_record.CASCCodeThree
                                    icpa.EndUseDescription1 = icpa_record.EndUseDescription1
                                    icpa.EndUseDescription2 = icpa_record.EndUseDescription2
                                    icpa.EndUseDescription3 = icpa_record.EndUseDescription3
                                    icpa.CompleteIndicator = icpa_record.CompleteIndicator
                                    icpa.TaskID = icpa_record.TaskID
                                    icpa.TimeStamp = icpa_record.TimeStamp
                                    icp.ItemCASCProductAdditionals(nItemCASCAdditionalCount) = icpa
                                    icpa = Nothing
                                    nItemCASCAdditionalCount += 1

                                Next icpa_record

                                '#End Region

                                icp.CompleteIndicator = icp_record.CompleteIndicator
                                icp.TaskID = icp_record.TaskID
                                icp.TimeStamp = icp_record.TimeStamp
                                ' icp is stored only after its additionals array has been
                                ' filled, so the stored copy holds the complete array.
                                it.ItemCASCProducts(nItemDescCount) = icp
                                icp = Nothing
                                nItemDescCount += 1

                            Next icp_record
                            '#End Region


                            '#Region "Set Item Certificate Record"
                            If Not it_record.ItemCertificate Is Nothing Then
                                ' This block runs only when the item has a certificate.
                                ' Otherwise it.ItemCertificate keeps the default values from
                                ' the reset of it, including a Nothing ItemDescriptions array.
                                it.ItemCertificate.JobNumber = it_record.ItemCertificate.JobNumber
                                it.ItemCertificate.CRNumber = it_record.ItemCertificate.CRNumber
                                it.ItemCertificate.UserID = it_record.ItemCertificate.UserID
                                it.ItemCertificate.ItemNumber = it_record.SequenceNumber
                                it.ItemCertificate.ItemCertificateQuantity = it_record.ItemCertificate.ItemCertificateQuantity
                                it.ItemCertificate.ItemCertificateUOM = it_record.ItemCertificate.ItemCertificateUOM
                                it.ItemCertificate.ItemValue = it_record.ItemCertificate.ItemValue
                                it.ItemCertificate.CIFFOBAmount = it_record.ItemCertificate.CIFFOBAmount
                                it.ItemCertificate.ManufacturingCostDate = it_record.ItemCertificate.ManufacturingCostDate
                                it.ItemCertificate.TextileCategoryCode = it_record.ItemCertificate.TextileCategoryCode
                                it.ItemCertificate.TextileQuotaQuantity = it_record.ItemCertificate.TextileQuotaQuantity
                                it.ItemCertificate.TextileQuotaUOM = it_record.ItemCertificate.TextileQuotaUOM
                                it.ItemCertificate.ItemInvoiceNumber = it_record.ItemCertificate.ItemInvoiceNumber
                                it.ItemCertificate.ItemInvoiceDate = it_record.ItemCertificate.ItemInvoiceDate
                                it.ItemCertificate.OriginCriterion1 = it_record.ItemCertificate.OriginCriterion1
                                it.ItemCertificate.OriginCriterion2 = it_record.ItemCertificate.OriginCriterion2
                                it.ItemCertificate.OriginCriterion3 = it_record.ItemCertificate.OriginCriterion3
                                it.ItemCertificate.CertificateHSCode = it_record.ItemCertificate.CertificateHSCode
                                it.ItemCertificate.ContentPercent = it_record.ItemCertificate.ContentPercent
                                it.ItemCertificate.CompleteIndicator = it_record.ItemCertificate.CompleteIndicator
                                it.ItemCertificate.TaskID = it_record.ItemCertificate.TaskID
                                it.ItemCertificate.TimeStamp = it_record.ItemCertificate.TimeStamp
                                ' The certificate's descriptions are sized from their own
                                ' collection and indexed by nItemCertDescCount, separately
                                ' from the item description counter.
                                ReDim it.ItemCertificate.ItemDescriptions(it_record.ItemCertificate.ItemDescriptions.Count - 1)

                                nItemCertDescCount = 0

                                For Each icd_record In it_record.ItemCertificate.ItemDescriptions
                                    idCertDesc = Nothing
                                    idCertDesc.JobNumber = icd_record.JobNumber
                                    idCertDesc.CRNumber = icd_record.CRNumber
                                    idCertDesc.UserID = icd_record.UserID
                                    idCertDesc.ItemNumber = it_record.SequenceNumber
                                    idCertDesc.DescriptionType = icd_record.DescriptionType
                                    idCertDesc.SequenceNumber = icd_record.SequenceNumber
                                    idCertDesc.Description1 = icd_record.Description1
                                    idCertDesc.Description2 = icd_record.Description2
                                    idCertDesc.Description3 = icd_record.Description3
                                    idCertDesc.Description4 = icd_record.Description4
                                    idCertDesc.Description5 = icd_record.Description5
                                    ' Certificate descriptions supply only five lines. The
                                    ' sixth to eleventh are set explicitly, not left as
                                    ' Nothing from the reset.
                                    idCertDesc.Description6 = ""
                                    idCertDesc.Description7 = ""
                                    idCertDesc.Description8 = ""
                                    idCertDesc.Description9 = ""
                                    idCertDesc.Description10 = ""
                                    idCertDesc.Description11 = ""
                                    idCertDesc.CompleteIndicator = icd_record.CompleteIndicator
                                    idCertDesc.TaskID = icd_record.TaskID
                                    idCertDesc.TimeStamp = icd_record.TimeStamp

                                    it.ItemCertificate.ItemDescriptions(nItemCertDescCount) = idCertDesc
                                    idCertDesc = Nothing
                                    nItemCertDescCount += 1
                                Next icd_record
                                idCertDesc = Nothing
                            End If

                            '#End Region

                            it.CompleteIndicator = it_record.CompleteIndicator
                            it.TaskID = it_record.TaskID
                            it.TimeStamp = it_record.TimeStamp
                            ' The whole item, with its child arrays, is copied into the slot
                            ' here. Resetting it afterwards clears only the local variable, so
                            ' the next item starts from defaults.
                            msCertificateOfOrigin.Items(nItemCount) = it
                            it = Nothing
                            nItemCount = nItemCount + 1
                        End If
                    End If
                End If
            Next it_record
            it = Nothing


            '#End Region

            '#Region "Set Invoice Summary Record"

            With msCertificateOfOrigin.Summary
                .JobNumber = mobjSummary.JobNumber
                .CRNumber = mobjSummary.CRNumber
                .UserID = mobjSummary.UserID
                ' NumberOfItems is taken from the summary as held, not counted from the items
                ' stored above. Skipped items or empty trailing slots do not change it.
                .NumberOfItems = mobjSummary.NumberOfItems
                .TotalCIFFOBAmount = mobjSummary.TotalCIFFOBAmount
                .TotalOuterPackValue = mobjSummary.TotalOuterPackValue
                .TotalOuterPackUOM = mobjSummary.TotalOuterPackUOM
                .TotalGrossWeightValue = mobjSummary.TotalGrossWeightValue
                .TotalGrossWeightUOM = mobjSummary.TotalGrossWeightUOM
                .TotalGoodsServicesTaxAmount = mobjSummary.TotalGoodsServicesTaxAmount
                .TotalExciseDutyAmount = mobjSummary.TotalExciseDutyAmount
                .TotalCustomsDutyAmount = mobjSummary.TotalCustomsDutyAmount
                .TotalAmountPayable = mobjSummary.TotalAmountPayable
                .TotalGoodsServicesTaxRefundAmount = mobjSummary.TotalGoodsServicesTaxRefundAmount
                .TotalExciseDutyRefundAmount = mobjSummary.TotalExciseDutyRefundAmount
                .TotalCustomsDutyRefundAmount = mobjSummary.TotalCustomsDutyRefundAmount
                .CompleteIndicator = mobjSummary.CompleteIndicator
                .TaskID = mobjSummary.TaskID
                .TimeStamp = mobjSummary.TimeStamp
            End With
            '#End Region

            obj = New DC.CertificateOfOriginDC()
            ' The save is keyed by the message header's JobNumber, CRNumber and UserID, not by
            ' the values held in the header record or the summary.
            obj.Update(msCertificateOfOrigin, mobjTradeNetMessage.JobNumber, mobjTradeNetMessage.CRNumber, mobjTradeNetMessage.UserID)
            obj = Nothing

            ' This line is reached only when Update returns without throwing. On any failure
            ' the exception goes to the caller, no UpdateSuccess event is raised, and
            ' mblnDirty keeps its earlier value.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
            mblnDirty = False

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region
#End Region

End Class
