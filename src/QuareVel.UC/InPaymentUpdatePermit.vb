' Groups four child records under one business object: an InPayment declaration, an Update, a
' Refund and a Permit. All four are keyed by the same job number, CR number and user ID, and the
' many read-only properties turn their data into flat strings, using "" when nothing matches. The
' constructors and LoadRecord overloads give every child the same three keys, while a message
' type, when one is given, reaches only the InPayment. DuplicateRecord re-keys the held
' declaration in place under a new job number. Save, Update and Update_MessageType pass
' persistence on to the children, and Delete goes through the InPaymentUpdatePermitDC data
' component.
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC
Imports Business.Rules.Base

Public Class InPaymentUpdatePermit
    Inherits TradEConnectUC.BusinessBase

    ''' <summary>
    ''' Lets listeners receive a BusinessErrors collection from this object.
    ''' </summary>
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    Private msInPaymentUpdatePermit As structInPaymentUpdatePermit
    ''' <summary>
    ''' The four child objects below are created by every constructor, so the property getters can
    ''' read them without first creating them.
    ''' </summary>
    Private mobjInPayment As InPayment
    Private mobjUpdate As Update
    Private mobjRefund As Refund
    Private mobjPermit As Permit

    ''' <summary>
    ''' Each of the four child setters marks the object dirty only while the base class's Loading
    ''' flag is False, so filling the children during a load does not flag the record as changed.
    ''' </summary>
    Public Property InPayment() As InPayment
        Get
            Return mobjInPayment
        End Get
        Set(ByVal Value As InPayment)
            mobjInPayment = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    Public Property UpdateInPayment() As Update
        Get
            Return mobjUpdate
        End Get
        Set(ByVal Value As Update)
            mobjUpdate = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    Public Property Refund() As Refund
        Get
            Return mobjRefund
        End Get
        Set(ByVal Value As Refund)
            mobjRefund = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    Public Property Permit() As Permit
        Get
            Return mobjPermit
        End Get
        Set(ByVal Value As Permit)
            mobjPermit = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' This and the Header* getters that follow return "" when mobjInPayment is Nothing and
    ''' otherwise pass the field through unchanged, so a caller binding many fields never gets a
    ''' Nothing for a missing declaration.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            If Not mobjInPayment Is Nothing Then
                TradeNetMessageStatus = mobjInPayment.TradeNetMessage.MessageStatus
            Else
                TradeNetMessageStatus = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderJobNumber = mobjInPayment.Header.JobNumber
            Else
                HeaderJobNumber = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCRNumber = mobjInPayment.Header.CRNumber
            Else
                HeaderCRNumber = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUserID() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderUserID = mobjInPayment.Header.UserID
            Else
                HeaderUserID = ""
            End If
        End Get
    End Property
    ''' <summary>
    ''' The guard tests the InPayment reference, but the value is read from the Permit child, so a
    ''' non-Nothing InPayment with a Nothing Permit reaches mobjPermit.PermitNumber directly.
    ''' </summary>
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderPermitNumber = mobjPermit.PermitNumber
            Else
                HeaderPermitNumber = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderMessageReference = mobjInPayment.Header.MessageReference
            Else
                HeaderMessageReference = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUCRID() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderUCRID = mobjInPayment.Header.UCRID
            Else
                HeaderUCRID = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderUCRDate = mobjInPayment.Header.UCRDate
            Else
                HeaderUCRDate = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderUCRSequence = mobjInPayment.Header.UCRSequence
            Else
                HeaderUCRSequence = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderDeclarantID = mobjInPayment.Header.DeclarantID
            Else
                HeaderDeclarantID = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderIssuingAuthorityID = mobjInPayment.Header.IssuingAuthorityID
            Else
                HeaderIssuingAuthorityID = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderMessageType() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderMessageType = mobjInPayment.Header.MessageType
            Else
                HeaderMessageType = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderDeclarationType = mobjInPayment.Header.DeclarationType
            Else
                HeaderDeclarationType = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderApplicationType = mobjInPayment.Header.ApplicationType
            Else
                HeaderApplicationType = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderDeclarationIndicator = mobjInPayment.Header.DeclarationIndicator
            Else
                HeaderDeclarationIndicator = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderPreviousPermitNumber = mobjInPayment.Header.PreviousPermitNumber
            Else
                HeaderPreviousPermitNumber = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCertificateAdditionalInformation1 = mobjInPayment.Header.CertificateAdditionalInformation1
            Else
                HeaderCertificateAdditionalInformation1 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCertificateAdditionalInformation2 = mobjInPayment.Header.CertificateAdditionalInformation2
            Else
                HeaderCertificateAdditionalInformation2 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCertificateAdditionalInformation3 = mobjInPayment.Header.CertificateAdditionalInformation3
            Else
                HeaderCertificateAdditionalInformation3 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCertificateAdditionalInformation4 = mobjInPayment.Header.CertificateAdditionalInformation4
            Else
                HeaderCertificateAdditionalInformation4 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCertificateAdditionalInformation5 = mobjInPayment.Header.CertificateAdditionalInformation5
            Else
                HeaderCertificateAdditionalInformation5 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderAdditionalRecipientID1 = mobjInPayment.Header.AdditionalRecipientID1
            Else
                HeaderAdditionalRecipientID1 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderAdditionalRecipientID2 = mobjInPayment.Header.AdditionalRecipientID2
            Else
                HeaderAdditionalRecipientID2 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderAdditionalRecipientID3 = mobjInPayment.Header.AdditionalRecipientID3
            Else
                HeaderAdditionalRecipientID3 = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderBankerGuaranteeCode = mobjInPayment.Header.BankerGuaranteeCode
            Else
                HeaderBankerGuaranteeCode = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCancellationReasonCode = mobjInPayment.Header.CancellationReasonCode
            Else
                HeaderCancellationReasonCode = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderStrategicGoodsIndicator = mobjInPayment.Header.StrategicGoodsIndicator
            Else
                HeaderStrategicGoodsIndicator = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderCompleteIndicator = mobjInPayment.Header.CompleteIndicator
            Else
                HeaderCompleteIndicator = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderTaskID() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderTaskID = mobjInPayment.Header.TaskID
            Else
                HeaderTaskID = ""
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If Not mobjInPayment Is Nothing Then
                HeaderTimeStamp = mobjInPayment.Header.TimeStamp
            Else
                HeaderTimeStamp = ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike HeaderUpdateIndicatorCode further down, this reads mobjUpdate with no Nothing check.
    ''' The two return the same code when an Update is present.
    ''' </summary>
    Public ReadOnly Property UpdateUpdateIndicator() As String
        Get
            UpdateUpdateIndicator = mobjUpdate.UpdateIndicatorCode
        End Get
    End Property

    ''' <summary>
    ''' From here on the getters read mobjInPayment's collections directly, without a Nothing guard.
    ''' Transports are matched on Direction "IN" or "OU". With no Exit For, the last matching
    ''' transport wins, and if none matches the result is "".
    ''' </summary>
    Public ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            Dim strTransportID As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strTransportID = objTransport.TransportID
                End If
            Next
            HeaderVesselFlightNumber = strTransportID
        End Get
    End Property
    Public ReadOnly Property HeaderArrivalDate() As String
        Get
            Dim strDate As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    ' A date equal to CalnoRixConstant.MinDate counts as "not set" and gives "".
                    ' Because the loop keeps going, a later IN transport with an unset date clears
                    ' a date found earlier.
                    If objTransport.ArrivalDate = CalnoRixConstant.MinDate() Then
                        strDate = ""
                    Else
                        ' The parts are joined without zero-padding in day/month/year order, so
                        ' day 5 of month 3 gives "5/3/" followed by the year, never "05/03/".
                        strDate = objTransport.ArrivalDate.Day.ToString + "/" + objTransport.ArrivalDate.Month.ToString + "/" + objTransport.ArrivalDate.Year.ToString
                    End If
                End If
            Next
            HeaderArrivalDate = strDate
        End Get
    End Property
    ''' <summary>
    ''' Parties are matched on Type. This and the next two getters use "IM". Each returns one name
    ''' line from the last matching party, or "" when no party has that type.
    ''' </summary>
    Public ReadOnly Property HeaderImporterPartyName1() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    strPartyName = objParty.PartyName1
                End If
            Next
            HeaderImporterPartyName1 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName2() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    strPartyName = objParty.PartyName2
                End If
            Next
            HeaderImporterPartyName2 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName3() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    strPartyName = objParty.PartyName3
                End If
            Next
            HeaderImporterPartyName3 = strPartyName
        End Get
    End Property
    ''' <summary>
    ''' Gives the same value as HeaderInMAWBOBL's first step, but has no fallback to the items when
    ''' the transport value is blank.
    ''' </summary>
    Public ReadOnly Property HeaderOBLMAWB() As String
        Get
            Dim strOBL As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strOBL = objTransport.MAWBOUCROBLNumber
                End If
            Next
            HeaderOBLMAWB = strOBL
        End Get
    End Property
    Public ReadOnly Property HeaderLoadingPort() As String
        Get
            Dim strPortCode As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strPortCode = objTransport.LoadingPort
                End If
            Next
            HeaderLoadingPort = strPortCode
        End Get
    End Property
    ''' <summary>
    ''' Reads the Permit, not the InPayment. An approval date equal to MinDate gives "". Otherwise
    ''' the output is unpadded day/month/year, as in HeaderArrivalDate.
    ''' </summary>
    Public ReadOnly Property HeaderApprovalDate() As String
        Get
            If mobjPermit.PermitApprovalDate = CalnoRixConstant.MinDate() Then
                Return ""
            Else
                Return mobjPermit.PermitApprovalDate.Day.ToString + "/" + mobjPermit.PermitApprovalDate.Month.ToString + "/" + mobjPermit.PermitApprovalDate.Year.ToString

            End If
        End Get
    End Property
    ''' <summary>
    ''' Uses the party type "CG". Further down, the three OutCarrierAgent getters use "CA" and the
    ''' Exporter getters use "EX", all with the same rule that the last match wins.
    ''' </summary>
    Public ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "CG" Then
                    strPartyName = objParty.PartyName1
                End If
            Next
            HeaderInCarrierAgentName1 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "CG" Then
                    strPartyName = objParty.PartyName2
                End If
            Next
            HeaderInCarrierAgentName2 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "CG" Then
                    strPartyName = objParty.PartyName3
                End If
            Next
            HeaderInCarrierAgentName3 = strPartyName
        End Get
    End Property
    ''' <summary>
    ''' The pattern "#############.00" always gives two decimals and no thousands separator. Because
    ''' the integer digits are all "#", a zero integer part is dropped: 1234.5 gives "1234.50", 0.5
    ''' gives ".50" and 0 gives ".00".
    ''' </summary>
    Public ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            HeaderTotalCIFFOB = Format(mobjInPayment.Summary.TotalCIFFOBAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            HeaderTotalCustomsDutyAmount = Format(mobjInPayment.Summary.TotalCustomsDutyAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            HeaderTotalExciseDutyAmount = Format(mobjInPayment.Summary.TotalExciseDutyAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalGST() As String
        Get
            HeaderTotalGST = Format(mobjInPayment.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            HeaderTotalAmountPaid = Format(mobjInPayment.Summary.TotalAmountPayable, "#############.00").ToString
        End Get
    End Property
    ''' <summary>
    ''' The item count comes from the Summary's NumberOfItems, not from counting
    ''' mobjInPayment.Items, and it is formatted with plain ToString.
    ''' </summary>
    Public ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            HeaderTotalNumberOfItems = mobjInPayment.Summary.NumberOfItems.ToString
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "CA" Then
                    strPartyName = objParty.PartyName1
                End If
            Next
            HeaderOutCarrierAgentName1 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "CA" Then
                    strPartyName = objParty.PartyName2
                End If
            Next
            HeaderOutCarrierAgentName2 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "CA" Then
                    strPartyName = objParty.PartyName3
                End If
            Next
            HeaderOutCarrierAgentName3 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName1() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    strPartyName = objParty.PartyName1
                End If
            Next
            HeaderExporterPartyName1 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName2() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    strPartyName = objParty.PartyName2
                End If
            Next
            HeaderExporterPartyName2 = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName3() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    strPartyName = objParty.PartyName3
                End If
            Next
            HeaderExporterPartyName3 = strPartyName
        End Get
    End Property
    ''' <summary>
    ''' Returns the same value as HeaderVesselFlightNumber: the TransportID of the last IN
    ''' transport.
    ''' </summary>
    Public ReadOnly Property HeaderInVesselFlightNumber() As String
        Get
            Dim strTransportID As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strTransportID = objTransport.TransportID
                End If
            Next
            HeaderInVesselFlightNumber = strTransportID
        End Get
    End Property
    ''' <summary>
    ''' Only the first item is read (Exit For right after the assignment), so later items never
    ''' change the result. With no items it is "".
    ''' </summary>
    Public ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            Dim strCountry As String = ""
            Dim objItem As Item
            For Each objItem In mobjInPayment.Items
                strCountry = objItem.CountryOrigin
                Exit For
            Next
            HeaderInCountryOfOrigin = strCountry
        End Get
    End Property
    Public ReadOnly Property HeaderInPortOfLoading() As String
        Get
            Dim strPolCode As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strPolCode = objTransport.LoadingPort
                End If
            Next
            HeaderInPortOfLoading = strPolCode
        End Get
    End Property
    ''' <summary>
    ''' The value comes first from the last IN transport. If that is blank after trimming, or there
    ''' is no IN transport, it falls back to the first item's InMAWBOUCROBLNumber. For example, an
    ''' IN transport holding "   " gives way to the first item's value.
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOBL() As String
        Get
            Dim strJobNumber As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strJobNumber = objTransport.MAWBOUCROBLNumber
                End If
            Next

            ' Trim makes a value of only spaces count as missing, so the fallback to the items
            ' also runs in that case.
            If Len(Trim(strJobNumber)) = 0 Then
                Dim objItem As Item
                For Each objItem In mobjInPayment.Items
                    strJobNumber = objItem.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            HeaderInMAWBOBL = strJobNumber
        End Get
    End Property
    ''' <summary>
    ''' Reads only the first item's inward house number. There is no transport-level source for this
    ''' value.
    ''' </summary>
    Public ReadOnly Property HeaderInHAWBHBL() As String
        Get
            Dim strJobNumber As String = ""
            Dim objItem As Item
            For Each objItem In mobjInPayment.Items
                strJobNumber = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            HeaderInHAWBHBL = strJobNumber
        End Get
    End Property
    ''' <summary>
    ''' Same as the inward getters above, but matched on Direction "OU". The last OU transport wins.
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get
            Dim strTransportID As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    strTransportID = objTransport.TransportID
                End If
            Next
            HeaderOutVesselFlightNumber = strTransportID
        End Get
    End Property
    Public ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            Dim strToCode As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    strToCode = objTransport.FinalDestinationCountry
                End If
            Next
            HeaderOutCountryOfDestination = strToCode
        End Get
    End Property
    Public ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            Dim strPodCode As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    strPodCode = objTransport.DischargePort
                End If
            Next
            HeaderOutPortOfDischarge = strPodCode
        End Get
    End Property
    ''' <summary>
    ''' Outward form of HeaderInMAWBOBL. It falls back to the first item's OutMAWBOUCROBLNumber when
    ''' the trimmed value from the last OU transport is empty.
    ''' </summary>
    Public ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            Dim strJobNumber As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    strJobNumber = objTransport.MAWBOUCROBLNumber
                End If
            Next
            If Len(Trim(strJobNumber)) = 0 Then
                Dim objItem As Item
                For Each objItem In mobjInPayment.Items
                    strJobNumber = objItem.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            HeaderOutMAWBOBL = strJobNumber
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            Dim strJobNumber As String = ""
            Dim objItem As Item
            For Each objItem In mobjInPayment.Items
                strJobNumber = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            HeaderOutHAWBHBL = strJobNumber
        End Get
    End Property
    ''' <summary>
    ''' Len returns an Integer that VB turns into a Boolean here: any non-zero length after trimming
    ''' counts as True. A name or address that is only spaces therefore gives way to
    ''' ReleaseLocationCode.
    ''' </summary>
    Public ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            If Len(Trim(mobjInPayment.Cargo.ReleaseLocationNameAddress)) Then
                HeaderPlaceOfRelease = mobjInPayment.Cargo.ReleaseLocationNameAddress
            Else
                HeaderPlaceOfRelease = mobjInPayment.Cargo.ReleaseLocationCode
            End If
        End Get
    End Property
    ''' <summary>
    ''' Uses the same rule as HeaderPlaceOfRelease: the receipt name or address is used unless it is
    ''' blank after trimming, and otherwise the receipt location code.
    ''' </summary>
    Public ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            If Len(Trim(mobjInPayment.Cargo.ReceiptLocationNameAddress)) Then
                HeaderPlaceOfReceipt = mobjInPayment.Cargo.ReceiptLocationNameAddress
            Else
                HeaderPlaceOfReceipt = mobjInPayment.Cargo.ReceiptLocationCode
            End If
        End Get
    End Property
    ''' <summary>
    ''' The GST percent is taken from the first item only and formatted with plain ToString, so no
    ''' fixed number of decimals is forced.
    ''' </summary>
    Public ReadOnly Property HeaderGSTRate() As String
        Get
            Dim strGSTPercent As String = ""
            Dim objItem As Item
            For Each objItem In mobjInPayment.Items
                strGSTPercent = objItem.GoodsServicesTaxPercent.ToString
                Exit For
            Next
            HeaderGSTRate = strGSTPercent
        End Get
    End Property
    ''' <summary>
    ''' Reads straight from mobjPermit with no Nothing check.
    ''' </summary>
    Public ReadOnly Property HeaderCertificateNumber() As String
        Get
            HeaderCertificateNumber = mobjPermit.CertificateNumber
        End Get
    End Property
    ''' <summary>
    ''' Joins the three name lines of the last "IM" party with no separator, so "AB", "CD" and ""
    ''' give "ABCD". HeaderExporterName does the same for "EX".
    ''' </summary>
    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "IM" Then
                    strPartyName = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                End If
            Next
            HeaderImporterName = strPartyName
        End Get
    End Property
    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim strPartyName As String = ""
            Dim objParty As Party
            For Each objParty In mobjInPayment.Parties
                If objParty.Type = "EX" Then
                    strPartyName = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                End If
            Next
            HeaderExporterName = strPartyName
        End Get
    End Property
    ''' <summary>
    ''' Builds "VesselName/TransportID" from the last IN transport. When the vessel name is empty
    ''' the slash is dropped, so only the TransportID is returned. For example, "V" and "T" give
    ''' "V/T", while "" and "T" give "T".
    ''' </summary>
    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim strVesselName As String = ""
            Dim strId As String = ""
            Dim strConnector As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strVesselName = objTransport.VesselName
                    strId = objTransport.TransportID
                    strConnector = "/"
                End If
            Next

            ' The connector depends only on the vessel name. An empty TransportID with a vessel
            ' name "V" still gives "V/".
            If strVesselName.Length = 0 Then
                strConnector = ""
            End If

            HeaderInVesselName = strVesselName + strConnector + strId
        End Get
    End Property
    ''' <summary>
    ''' Outward form of HeaderInVesselName, matched on Direction "OU", with the same rule for the
    ''' connector.
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim strVesselName As String = ""
            Dim strId As String = ""
            Dim strConnector As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    strVesselName = objTransport.VesselName
                    strId = objTransport.TransportID
                    strConnector = "/"
                End If
            Next

            If strVesselName.Length = 0 Then
                strConnector = ""
            End If

            HeaderOutVesselName = strVesselName + strConnector + strId
        End Get
    End Property
    ''' <summary>
    ''' Unlike HeaderOBLMAWB and HeaderInMAWBOBL, this stops at the first IN transport, so with
    ''' several IN transports it can return a different value. There is no fallback to the items.
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim strJobNumber As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "IN" Then
                    strJobNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            HeaderInMAWBOUCROBLNumber = strJobNumber
        End Get
    End Property
    ''' <summary>
    ''' Stops at the first OU transport, so it can differ from HeaderOutMAWBOBL when several OU
    ''' transports exist.
    ''' </summary>
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim strJobNumber As String = ""
            Dim objTransport As Transport
            For Each objTransport In mobjInPayment.Transports
                If objTransport.Direction = "OU" Then
                    strJobNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            HeaderOutMAWBOUCROBLNumber = strJobNumber
        End Get
    End Property
    ''' <summary>
    ''' Returns the same value as HeaderInHAWBHBL: the first item's inward house number.
    ''' HeaderOutHAWBHUCRHBLNumber below matches HeaderOutHAWBHBL in the same way.
    ''' </summary>
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim strJobNumber As String = ""
            Dim objItem As Item
            For Each objItem In mobjInPayment.Items
                strJobNumber = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            HeaderInHAWBHUCRHBLNumber = strJobNumber
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim strJobNumber As String = ""
            Dim objItem As Item
            For Each objItem In mobjInPayment.Items
                strJobNumber = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            HeaderOutHAWBHUCRHBLNumber = strJobNumber
        End Get
    End Property
    ''' <summary>
    ''' Every invoice overwrites strName, so the result is the joined names of the last invoice
    ''' only, or "" when there are none. The three getters after it return the single lines of that
    ''' same invoice.
    ''' </summary>
    Public ReadOnly Property HeaderSupplierManufacturerName() As String
        Get
            Dim strName As String = ""
            Dim objInvoice As Invoice
            For Each objInvoice In mobjInPayment.Invoices
                strName = objInvoice.SupplierManufacturerName1 + objInvoice.SupplierManufacturerName2 + objInvoice.SupplierManufacturerName3
            Next
            HeaderSupplierManufacturerName = strName
        End Get
    End Property
    Public ReadOnly Property HeaderSupplierManufacturerName1() As String
        Get
            Dim strName As String = ""
            Dim objInvoice As Invoice
            For Each objInvoice In mobjInPayment.Invoices
                strName = objInvoice.SupplierManufacturerName1
            Next
            HeaderSupplierManufacturerName1 = strName
        End Get
    End Property
    Public ReadOnly Property HeaderSupplierManufacturerName2() As String
        Get
            Dim strName As String = ""
            Dim objInvoice As Invoice
            For Each objInvoice In mobjInPayment.Invoices
                strName = objInvoice.SupplierManufacturerName2
            Next
            HeaderSupplierManufacturerName2 = strName
        End Get
    End Property
    Public ReadOnly Property HeaderSupplierManufacturerName3() As String
        Get
            Dim strName As String = ""
            Dim objInvoice As Invoice
            For Each objInvoice In mobjInPayment.Invoices
                strName = objInvoice.SupplierManufacturerName3
            Next
            HeaderSupplierManufacturerName3 = strName
        End Get
    End Property
    ''' <summary>
    ''' Guarded form of UpdateUpdateIndicator: it gives "" when mobjUpdate is Nothing instead of
    ''' reading through it.
    ''' </summary>
    Public ReadOnly Property HeaderUpdateIndicatorCode() As String
        Get
            Dim strUpdateIndicatorCode As String = ""
            If Not mobjUpdate Is Nothing Then
                strUpdateIndicatorCode = mobjUpdate.UpdateIndicatorCode
            End If
            HeaderUpdateIndicatorCode = strUpdateIndicatorCode
        End Get
    End Property

    ''' <summary>
    ''' Creates the four children with their parameterless constructors. No keys are set, so
    ''' LoadRecord or the setters must supply them before Save or Update.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjInPayment = New InPayment
        mobjUpdate = New Update
        mobjRefund = New Refund
        mobjPermit = New Permit
    End Sub
    ''' <summary>
    ''' Each child part is keyed by job number, CR number and user ID. The JobNumber rule starts
    ''' marked broken.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        mobjRules = New TradEConnectUC.BrokenRules
        mobjInPayment = New InPayment(strJobNumber, strCRNumber, strUserID)
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund = New Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjRules.BrokenRule("JobNumber", True)
    End Sub
    ''' <summary>
    ''' Same as the three-key constructor, except that the message type is passed only to the
    ''' InPayment. Update, Refund and Permit are still keyed by the three values alone.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        mobjRules = New TradEConnectUC.BrokenRules
        mobjInPayment = New InPayment(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund = New Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' The four TradeNetMessage fields are joined with no separator, for example job "J1", CR "C2",
    ''' user "U3" and type "T" give "J1C2U3T". Different key sets could therefore produce the same
    ''' string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.InPayment.TradeNetMessage.JobNumber & Me.InPayment.TradeNetMessage.CRNumber & _
               Me.InPayment.TradeNetMessage.UserID & Me.InPayment.TradeNetMessage.MessageType
    End Function
    ''' <summary>
    ''' The InPayment is loaded with the keys passed as arguments. The other three children take no
    ''' arguments to LoadRecord, so their keys must be set first, or they would load with whatever
    ''' keys they already held.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        mobjInPayment.LoadRecord(strJobNumber, strCRNumber, strUserID)

        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

        mobjRefund.JobNumber = strJobNumber
        mobjRefund.CRNumber = strCRNumber
        mobjRefund.UserID = strUserID
        mobjRefund.LoadRecord()

        mobjPermit.JobNumber = strJobNumber
        mobjPermit.CRNumber = strCRNumber
        mobjPermit.UserID = strUserID
        mobjPermit.LoadRecord()

    End Sub
    ''' <summary>
    ''' Differs from the three-key overload only in passing the message type to the InPayment load.
    ''' The Update, Refund and Permit loads are the same.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        mobjInPayment.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)

        mobjUpdate.JobNumber = strJobNumber
        mobjUpdate.CRNumber = strCRNumber
        mobjUpdate.UserID = strUserID
        mobjUpdate.LoadRecord()

        mobjRefund.JobNumber = strJobNumber
        mobjRefund.CRNumber = strCRNumber
        mobjRefund.UserID = strUserID
        mobjRefund.LoadRecord()

        mobjPermit.JobNumber = strJobNumber
        mobjPermit.CRNumber = strCRNumber
        mobjPermit.UserID = strUserID
        mobjPermit.LoadRecord()

    End Sub
    ''' <summary>
    ''' Re-keys the held declaration under a new job number, sets its message type to "IPTUPD" and
    ''' returns it. This local shadows the field of the same name, and it is pointed at the same
    ''' object that Me.InPayment returns, so every change below alters this object's own InPayment.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String) As InPayment

        ' When Me.InPayment is Nothing, this fresh, un-keyed InPayment is returned unchanged.
        Dim mobjInPayment As New InPayment
        If Not Me.InPayment Is Nothing Then
            mobjInPayment = Me.InPayment

            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim k As Integer = 0
            Dim l As Integer = 0

            If Not mobjInPayment.TradeNetMessage Is Nothing Then
                mobjInPayment.TradeNetMessage.JobNumber = strJobNumber
                mobjInPayment.TradeNetMessage.MessageType = "IPTUPD"
            End If

            If Not mobjInPayment.Header Is Nothing Then
                mobjInPayment.Header.JobNumber = strJobNumber
                mobjInPayment.Header.MessageType = "IPTUPD"
                ' UCRDate takes the first 8 characters of the new job number and UCRSequence the
                ' last 4. For a 15-character job number these are characters 1 to 8 and 12 to 15.
                ' A job number shorter than 8 or 4 characters is used whole.
                mobjInPayment.Header.UCRDate = Left(strJobNumber, 8)
                mobjInPayment.Header.UCRSequence = Right(strJobNumber, 4)
                mobjInPayment.Header.MessageReference = strJobNumber
            End If

            If Not mobjInPayment.HeaderRemarks Is Nothing Then
                ' Every child collection in the tree is walked, so that no row keeps the old job
                ' number. Header remarks and procedure codes are null-checked, but the nested
                ' processing-code collections are read directly.
                For i = 0 To mobjInPayment.HeaderRemarks.Count - 1
                    mobjInPayment.HeaderRemarks(i).JobNumber = strJobNumber
                Next
            End If

            If Not mobjInPayment.HeaderCustomsProcedureCodes Is Nothing Then
                For i = 0 To mobjInPayment.HeaderCustomsProcedureCodes.Count - 1
                    mobjInPayment.HeaderCustomsProcedureCodes(i).JobNumber = strJobNumber
                    For j = 0 To mobjInPayment.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes.Count - 1
                        mobjInPayment.HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).JobNumber = strJobNumber
                    Next
                Next
            End If

            If Not mobjInPayment.Cargo Is Nothing Then
                mobjInPayment.Cargo.JobNumber = strJobNumber

                ' Packing types "1", "2" and "4" become "5", and "3" becomes "9". Any other value,
                ' including blank, is left as it is.
                Select Case mobjInPayment.Cargo.CargoPackingType
                    Case "1", "2", "4"
                        mobjInPayment.Cargo.CargoPackingType = "5"
                    Case "3"
                        mobjInPayment.Cargo.CargoPackingType = "9"
                End Select
            End If

            If Not mobjInPayment.CargoTransportEquipments Is Nothing Then
                For i = 0 To mobjInPayment.CargoTransportEquipments.Count - 1
                    mobjInPayment.CargoTransportEquipments(i).JobNumber = strJobNumber
                Next
            End If

            If Not mobjInPayment.Transports Is Nothing Then
                For i = 0 To mobjInPayment.Transports.Count - 1
                    mobjInPayment.Transports(i).JobNumber = strJobNumber
                Next
            End If

            If Not mobjInPayment.Parties Is Nothing Then
                For i = 0 To mobjInPayment.Parties.Count - 1
                    mobjInPayment.Parties(i).JobNumber = strJobNumber
                Next
            End If

            If Not mobjInPayment.Licences Is Nothing Then
                For i = 0 To mobjInPayment.Licences.Count - 1
                    mobjInPayment.Licences(i).JobNumber = strJobNumber
                Next
            End If

            If Not mobjInPayment.SupportingDocRefs Is Nothing Then
                For i = 0 To mobjInPayment.SupportingDocRefs.Count - 1
                    mobjInPayment.SupportingDocRefs(i).JobNumber = strJobNumber
                Next
            End If

            If Not mobjInPayment.Invoices Is Nothing Then
                For i = 0 To mobjInPayment.Invoices.Count - 1
                    mobjInPayment.Invoices(i).JobNumber = strJobNumber
                Next
            End If

            ' Items carry three nested collections (descriptions, marks and numbers, and CASC
            ' products), and each CASC product carries its own additionals. All of them are
            ' re-keyed, using separate counters so that the inner loops do not disturb i.
            If Not mobjInPayment.Items Is Nothing Then
                For i = 0 To mobjInPayment.Items.Count - 1
                    mobjInPayment.Items(i).JobNumber = strJobNumber

                    For j = 0 To mobjInPayment.Items(i).ItemDescriptions.Count - 1
                        mobjInPayment.Items(i).ItemDescriptions(j).JobNumber = strJobNumber
                    Next

                    For k = 0 To mobjInPayment.Items(i).ItemMarksAndNumbers.Count - 1
                        mobjInPayment.Items(i).ItemMarksAndNumbers(k).JobNumber = strJobNumber
                    Next

                    For j = 0 To mobjInPayment.Items(i).ItemCASCProducts.Count - 1
                        mobjInPayment.Items(i).ItemCASCProducts(j).JobNumber = strJobNumber

                        For l = 0 To mobjInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals.Count - 1
                            mobjInPayment.Items(i).ItemCASCProducts(j).ItemCASCProductAdditionals(l).JobNumber = strJobNumber
                        Next
                    Next
                Next
            End If

            If Not mobjInPayment.Summary Is Nothing Then
                mobjInPayment.Summary.JobNumber = strJobNumber
            End If

        End If

        DuplicateRecord = mobjInPayment
    End Function
    ''' <summary>
    ''' The row is identified by the TradeNetMessage's job number, CR number, user ID and message
    ''' type, and those four values are handed to the data component's Delete. Any exception is
    ''' thrown on to the caller.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim objInPaymentUpdatePermit As IInPaymentUpdatePermit = New InPaymentUpdatePermitDC()
            Call objInPaymentUpdatePermit.Delete(Me.InPayment.TradeNetMessage.JobNumber, Me.InPayment.TradeNetMessage.CRNumber, Me.InPayment.TradeNetMessage.UserID, Me.InPayment.TradeNetMessage.MessageType)
            objInPaymentUpdatePermit = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The children are saved in a fixed order: InPayment, Update, Refund, Permit. With no
    ''' exception handling here, a failure in one leaves the later ones unsaved.
    ''' </summary>
    Public Sub Save()
        mobjInPayment.Save()
        mobjUpdate.Save()
        mobjRefund.Save()
        mobjPermit.Save()
    End Sub

    ''' <summary>
    ''' A fresh InPayment is read from storage under the current header keys, and its header message
    ''' type is set to "IPTUPT". On success it is that stored copy, not the in-memory declaration,
    ''' that receives Update. Refund is never updated in this method.
    ''' </summary>
    Public Sub Update()
        Dim objInPayment As New InPayment
        Dim blnLoaded As Boolean = False
        Try
            objInPayment.LoadRecord(mobjInPayment.HeaderJobNumber, _
                                    mobjInPayment.HeaderCRNumber, _
                                    mobjInPayment.HeaderUserID, _
                                    mobjInPayment.HeaderMessageType)
            objInPayment.Header.MessageType = "IPTUPT"
            ' The flag is set only after both the load and the header change succeed, so a
            ' half-loaded copy is never updated.
            blnLoaded = True
        Catch ex As Exception
            ' If loading throws, the in-memory declaration is saved instead, with header message
            ' type IPTUPT. Permit and Update are updated afterwards in both cases. Refund is not
            ' touched here.
            mobjInPayment.Header.MessageType = "IPTUPT"
            mobjInPayment.Save()
        End Try
        ' Permit and Update are updated whether the load succeeded or not, and always after the
        ' InPayment has been updated or saved.
        If blnLoaded Then objInPayment.Update()
        mobjPermit.Update()
        mobjUpdate.Update()
    End Sub

    ''' <summary>
    ''' Loads the stored record with the three-key overload, so no message type is needed to find
    ''' it. It then copies the current header message type into both the TradeNetMessage and the
    ''' Header of the loaded copy and calls that copy's Update_MessageType.
    ''' </summary>
    Public Sub Update_MessageType()
        Dim objInPayment As New InPayment
        Dim blnLoaded As Boolean = False
        Try
            objInPayment.LoadRecord(mobjInPayment.HeaderJobNumber, _
                                    mobjInPayment.HeaderCRNumber, _
                                    mobjInPayment.HeaderUserID)
            objInPayment.TradeNetMessage.MessageType = mobjInPayment.HeaderMessageType
            objInPayment.Header.MessageType = mobjInPayment.HeaderMessageType
            blnLoaded = True
        Catch ex As Exception
            ' If the load or the copying fails, the in-memory declaration is saved instead,
            ' without changing its message type, and the Permit and Update children are still
            ' updated after that.
            mobjInPayment.Save()
        End Try
        If blnLoaded Then objInPayment.Update_MessageType()
        mobjPermit.Update()
        mobjUpdate.Update()
    End Sub


End Class
