' Wraps one Outward record, one Permit and one Amendment that share the job number, CR number and
' user ID, and treats them as one business object. The read-only Header properties flatten values
' for display and printing. Some read the Outward header directly; others scan its transports,
' parties or items by a code and keep either the first or the last match. LoadRecord fills all
' three parts from the shared keys, while Save, Update and Delete act on the Outward first and the
' Permit second. DuplicateRecord rewrites the job number on every child collection of the Outward.
Imports CalnoRix.Utilities

Public Class OutwardPermit
    Inherits TradEConnectUC.BusinessBase

#Region " Member Variables "

    Private msOutwardPermit As QuareVel.Shared.Structures.structOutwardPermit
    ''' <summary>
    ''' Nothing after the parameterless constructor until LoadRecord creates it or the Outward
    ''' property is set; the printing properties further down read it without a null check.
    ''' </summary>
    Private mobjOutward As Outward
    ''' <summary>
    ''' Like mobjOutward, this is Nothing after the parameterless constructor and is created on
    ''' demand by LoadRecord.
    ''' </summary>
    Private mobjPermit As Permit
    ''' <summary>
    ''' Unlike the other two parts, this is created at declaration, so LoadRecord and
    ''' HeaderMessageReference can use it without a null check. Both keyed constructors replace it
    ''' with a keyed instance.
    ''' </summary>
    Private mobjAmendment As New Amendment

#End Region

#Region " Properties "

    Public Property Outward() As Outward
        Get
            Return mobjOutward
        End Get
        Set(ByVal Value As Outward)
            mobjOutward = Value
            ' The object is marked dirty only when Loading is False, so assignments made while a
            ' record is being loaded do not count as user changes. The Permit and Amendment
            ' setters below follow the same rule.
            If Me.Loading = False Then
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
            If Me.Loading = False Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Amendment() As Amendment
        Get
            Return mobjAmendment
        End Get
        Set(ByVal Value As Amendment)
            mobjAmendment = Value
            If Me.Loading = False Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads through the Outward's TradeNetMessage rather than its Header, and returns "" when no
    ''' Outward is attached.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.TradeNetMessage.MessageStatus
        End Get
    End Property

    ''' <summary>
    ''' This property and the other simple Header properties down to HeaderTimeStamp return ""
    ''' instead of throwing when no Outward is attached, for example straight after the
    ''' parameterless constructor.
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.JobNumber
        End Get
    End Property
    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CRNumber
        End Get
    End Property
    Public ReadOnly Property HeaderUserID() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.UserID
        End Get
    End Property
    ''' <summary>
    ''' Guards on the Permit, not the Outward, because the permit number comes only from the Permit
    ''' part.
    ''' </summary>
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            If Me.mobjPermit Is Nothing Then Return ""
            Return Me.mobjPermit.PermitNumber
        End Get
    End Property
    Public ReadOnly Property HeaderUCRID() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.UCRID
        End Get
    End Property
    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.UCRDate
        End Get
    End Property
    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.UCRSequence
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.DeclarantID
        End Get
    End Property
    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.IssuingAuthorityID
        End Get
    End Property
    Public ReadOnly Property HeaderMessageType() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.MessageType
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.DeclarationType
        End Get
    End Property
    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.ApplicationType
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.DeclarationIndicator
        End Get
    End Property
    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.PreviousPermitNumber
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CertificateAdditionalInformation1
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CertificateAdditionalInformation2
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CertificateAdditionalInformation3
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CertificateAdditionalInformation4
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CertificateAdditionalInformation5
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.AdditionalRecipientID1
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.AdditionalRecipientID2
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.AdditionalRecipientID3
        End Get
    End Property
    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.BankerGuaranteeCode
        End Get
    End Property
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CancellationReasonCode
        End Get
    End Property
    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.StrategicGoodsIndicator
        End Get
    End Property
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.CompleteIndicator
        End Get
    End Property
    Public ReadOnly Property HeaderTaskID() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.TaskID
        End Get
    End Property
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If Me.mobjOutward Is Nothing Then Return ""
            Return Me.mobjOutward.Header.TimeStamp
        End Get
    End Property

#Region "Header Fields (For Printing)"

    ''' <summary>
    ''' Prefers the transport with Direction "OU" and falls back to "IN". Neither loop exits early,
    ''' so the last matching transport wins. For example, with two "OU" transports numbered A and B,
    ''' the result is B.
    ''' </summary>
    Public ReadOnly Property HeaderMAWBOUCROBLNumber() As String
        Get
            Dim strMAWBOUCROBLNumber As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "OU" Then
                    strMAWBOUCROBLNumber = myTransport.MAWBOUCROBLNumber
                End If
            Next

            ' The fallback runs when the "OU" value is empty or only spaces, and also when no "OU"
            ' transport exists. Trim and Len treat Nothing as an empty string, so a missing value
            ' also triggers the fallback.
            If Len(Trim(strMAWBOUCROBLNumber)) = 0 Then
                For Each myTransport As Transport In mobjOutward.Transports
                    If myTransport.Direction = "IN" Then
                        strMAWBOUCROBLNumber = myTransport.MAWBOUCROBLNumber
                    End If
                Next
            End If

            Return strMAWBOUCROBLNumber
        End Get
    End Property

    ''' <summary>
    ''' Keeps the TransportID of the last transport with Direction "IN", or "" when there is none.
    ''' HeaderInVesselFlightNumber gives the same result.
    ''' </summary>
    Public ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            Dim strVesselFlightNumber As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strVesselFlightNumber = myTransport.TransportID
                End If
            Next

            Return strVesselFlightNumber
        End Get
    End Property
    Public ReadOnly Property HeaderArrivalDate() As String
        Get
            Dim strArrivalDate As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    ' MinDate marks an unset date, and it prints as blank instead of as the
                    ' minimum date.
                    If myTransport.ArrivalDate = CalnoRixConstant.MinDate Then
                        strArrivalDate = ""
                    Else
                        ' Builds day/month/year with no zero padding and no culture formatting.
                        ' For example, day 5 of month 3 gives "5/3/" followed by the year.
                        strArrivalDate = myTransport.ArrivalDate.Day.ToString & "/" & myTransport.ArrivalDate.Month.ToString & "/" & myTransport.ArrivalDate.Year.ToString
                    End If
                End If
            Next

            Return strArrivalDate
        End Get
    End Property
    ''' <summary>
    ''' Keeps the first name line of the last party whose Type is "IM", or "" when there is none.
    ''' </summary>
    Public ReadOnly Property HeaderImporterPartyName1() As String
        Get
            Dim strImporterPartyName1 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "IM" Then
                    strImporterPartyName1 = myParty.PartyName1
                End If
            Next

            Return strImporterPartyName1
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName2() As String
        Get
            Dim strImporterPartyName2 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "IM" Then
                    strImporterPartyName2 = myParty.PartyName2
                End If
            Next

            Return strImporterPartyName2
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName3() As String
        Get
            Dim strImporterPartyName3 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "IM" Then
                    strImporterPartyName3 = myParty.PartyName3
                End If
            Next

            Return strImporterPartyName3
        End Get
    End Property
    ''' <summary>
    ''' Returns the value from the last "IN" transport with no fallback. HeaderInMAWBOBL adds a
    ''' fallback to the first item, and HeaderInMAWBOUCROBLNumber keeps the first match instead.
    ''' </summary>
    Public ReadOnly Property HeaderOBLMAWB() As String
        Get
            Dim strOBLMAWB As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strOBLMAWB = myTransport.MAWBOUCROBLNumber
                End If
            Next

            Return strOBLMAWB
        End Get
    End Property
    ''' <summary>
    ''' Uses the same last-match rule as HeaderInPortOfLoading, which returns the same value.
    ''' </summary>
    Public ReadOnly Property HeaderLoadingPort() As String
        Get
            Dim strLoadingPort As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strLoadingPort = myTransport.LoadingPort
                End If
            Next

            Return strLoadingPort
        End Get
    End Property
    ''' <summary>
    ''' Unlike HeaderPermitNumber, this reads the Permit directly, so a Permit must be attached.
    ''' MinDate is treated as no approval date.
    ''' </summary>
    Public ReadOnly Property HeaderApprovalDate() As String
        Get
            If mobjPermit.PermitApprovalDate = CalnoRixConstant.MinDate Then
                Return ""
            Else
                Return mobjPermit.PermitApprovalDate.Day.ToString & "/" & mobjPermit.PermitApprovalDate.Month.ToString & "/" & mobjPermit.PermitApprovalDate.Year.ToString
            End If
        End Get
    End Property
    ''' <summary>
    ''' Type "CG" selects these parties, while the OutCarrierAgent properties use "CA". In both
    ''' cases the last matching party supplies the name.
    ''' </summary>
    Public ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            Dim strInCarrierAgentName1 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "CG" Then
                    strInCarrierAgentName1 = myParty.PartyName1
                End If
            Next

            Return strInCarrierAgentName1
        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            Dim strInCarrierAgentName2 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "CG" Then
                    strInCarrierAgentName2 = myParty.PartyName2
                End If
            Next

            Return strInCarrierAgentName2
        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            Dim strInCarrierAgentName3 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "CG" Then
                    strInCarrierAgentName3 = myParty.PartyName3
                End If
            Next

            Return strInCarrierAgentName3
        End Get
    End Property
    Public ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            ' The custom format has optional digits before the point and exactly two after, with
            ' no group separators. For example, 1234.5 becomes "1234.50", and 0.5 becomes ".50"
            ' because a # position does not force a leading zero.
            Return Format(mobjOutward.Summary.TotalCIFFOBAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            Return Format(mobjOutward.Summary.TotalCustomsDutyAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            Return Format(mobjOutward.Summary.TotalExciseDutyAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalGST() As String
        Get
            Return Format(mobjOutward.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            Return Format(mobjOutward.Summary.TotalAmountPayable, "#############.00").ToString
        End Get
    End Property
    Public ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            ' This is the stored count from the Summary, not a count of the Items collection.
            Return mobjOutward.Summary.NumberOfItems.ToString
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get
            Dim strOutCarrierAgentName1 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "CA" Then
                    strOutCarrierAgentName1 = myParty.PartyName1
                End If
            Next

            Return strOutCarrierAgentName1
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get
            Dim strOutCarrierAgentName2 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "CA" Then
                    strOutCarrierAgentName2 = myParty.PartyName2
                End If
            Next

            Return strOutCarrierAgentName2
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            Dim strOutCarrierAgentName3 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "CA" Then
                    strOutCarrierAgentName3 = myParty.PartyName3
                End If
            Next

            Return strOutCarrierAgentName3
        End Get
    End Property
    ''' <summary>
    ''' Reads the last party with Type "EX". HeaderExporterName instead joins all three lines of the
    ''' first such party.
    ''' </summary>
    Public ReadOnly Property HeaderExporterPartyName1() As String
        Get
            Dim strExporterPartyName1 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "EX" Then
                    strExporterPartyName1 = myParty.PartyName1
                End If
            Next
            Return strExporterPartyName1
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName2() As String
        Get
            Dim strExporterPartyName2 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "EX" Then
                    strExporterPartyName2 = myParty.PartyName2
                End If
            Next
            Return strExporterPartyName2
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName3() As String
        Get
            Dim strExporterPartyName3 As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "EX" Then
                    strExporterPartyName3 = myParty.PartyName3
                End If
            Next
            Return strExporterPartyName3
        End Get
    End Property
    Public ReadOnly Property HeaderInVesselFlightNumber() As String
        Get
            Dim strInVesselFlightNumber As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strInVesselFlightNumber = myTransport.TransportID
                End If
            Next

            Return strInVesselFlightNumber
        End Get
    End Property
    Public ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            Dim strInCountryOfOrigin As String = ""

            ' Only the first item is consulted; the loop exits after one pass and leaves "" when
            ' there are no items.
            For Each myItem As Item In mobjOutward.Items
                strInCountryOfOrigin = myItem.CountryOrigin
                Exit For
            Next
            Return strInCountryOfOrigin
        End Get
    End Property
    Public ReadOnly Property HeaderInPortOfLoading() As String
        Get
            Dim strInPortOfLoading As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strInPortOfLoading = myTransport.LoadingPort
                End If
            Next

            Return strInPortOfLoading
        End Get
    End Property
    Public ReadOnly Property HeaderInMAWBOBL() As String
        Get
            Dim strInMAWBOBL As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strInMAWBOBL = myTransport.MAWBOUCROBLNumber
                End If
            Next

            ' When the last "IN" transport has a blank number, or no such transport exists, the
            ' number falls back to the InMAWBOUCROBLNumber of the first item.
            If Len(Trim(strInMAWBOBL)) = 0 Then
                For Each myItem As Item In mobjOutward.Items
                    strInMAWBOBL = myItem.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If

            Return strInMAWBOBL
        End Get
    End Property
    Public ReadOnly Property HeaderInHAWBHBL() As String
        Get
            Dim strInHAWBHBL As String = ""

            ' This takes the first item only and has no transport-level source to fall back on.
            For Each myItem As Item In mobjOutward.Items
                strInHAWBHBL = myItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return strInHAWBHBL
        End Get
    End Property
    Public ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get
            Dim strOutVesselFlightNumber As String = ""

            ' Keeps the TransportID of the last transport with Direction "OU".
            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "OU" Then
                    strOutVesselFlightNumber = myTransport.TransportID
                End If
            Next

            Return strOutVesselFlightNumber
        End Get
    End Property
    Public ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            Dim strOutCountryOfDestination As String = ""

            ' Reads the FinalDestinationCountry of the last "OU" transport.
            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "OU" Then
                    strOutCountryOfDestination = myTransport.FinalDestinationCountry
                End If
            Next

            Return strOutCountryOfDestination
        End Get
    End Property
    Public ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            Dim strOutPortOfDischarge As String = ""
            ' Reads the DischargePort of the last "OU" transport.
            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "OU" Then
                    strOutPortOfDischarge = myTransport.DischargePort
                End If
            Next

            Return strOutPortOfDischarge
        End Get
    End Property
    Public ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            Dim strOutMAWBOBL As String = ""
            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "OU" Then
                    strOutMAWBOBL = myTransport.MAWBOUCROBLNumber
                End If
            Next

            ' This mirrors HeaderInMAWBOBL for the "OU" direction, falling back to the
            ' OutMAWBOUCROBLNumber of the first item.
            If Len(Trim(strOutMAWBOBL)) = 0 Then
                For Each myItem As Item In mobjOutward.Items
                    strOutMAWBOBL = myItem.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If

            Return strOutMAWBOBL
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            Dim strOutHAWBHBL As String = ""

            For Each myItem As Item In mobjOutward.Items
                strOutHAWBHBL = myItem.OutHAWBHUCRHBLNumber
                Exit For
            Next

            Return strOutHAWBHBL
        End Get
    End Property
    Public ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            ' The free-text name and address is preferred, and the location code is used only when
            ' that text is blank or Nothing.
            If Len(Trim(mobjOutward.Cargo.ReleaseLocationNameAddress)) <> 0 Then
                Return mobjOutward.Cargo.ReleaseLocationNameAddress
            Else
                Return mobjOutward.Cargo.ReleaseLocationCode
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            ' Uses the same preference order as HeaderPlaceOfRelease, but applied to the receipt
            ' location.
            If Len(Trim(mobjOutward.Cargo.ReceiptLocationNameAddress)) <> 0 Then
                Return mobjOutward.Cargo.ReceiptLocationNameAddress
            Else
                Return mobjOutward.Cargo.ReceiptLocationCode
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderGSTRate() As String
        Get
            Dim strGSTRate As String = ""

            ' Takes the rate of the first item only and returns "" when there are no items.
            ' ToString uses the current culture's number format.
            For Each myItem As Item In mobjOutward.Items
                strGSTRate = myItem.GoodsServicesTaxPercent.ToString()
                Exit For
            Next

            Return strGSTRate
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateNumber() As String
        Get
            ' Reads the Permit directly, so a Permit must be attached.
            Return mobjPermit.CertificateNumber
        End Get
    End Property
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim strInMAWBOUCROBLNumber As String = ""
            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strInMAWBOUCROBLNumber = myTransport.MAWBOUCROBLNumber
                    ' Exits on the first "IN" transport, unlike HeaderOBLMAWB, which keeps the
                    ' last. The two agree only when at most one "IN" transport exists.
                    Exit For
                End If
            Next
            Return strInMAWBOUCROBLNumber
        End Get
    End Property
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim strOutMAWBOUCROBLNumber As String = ""
            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "OU" Then
                    strOutMAWBOUCROBLNumber = myTransport.MAWBOUCROBLNumber
                    ' Exits on the first "OU" transport, whereas HeaderMAWBOUCROBLNumber keeps the
                    ' last "OU" and can fall back to "IN".
                    Exit For
                End If
            Next
            Return strOutMAWBOUCROBLNumber
        End Get
    End Property
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim strInHAWBHUCRHBLNumber As String = ""
            ' Gives the same first-item result as HeaderInHAWBHBL.
            For Each myItem As Item In mobjOutward.Items
                strInHAWBHUCRHBLNumber = myItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return strInHAWBHUCRHBLNumber
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim strOutHAWBHUCRHBLNumber As String = ""
            ' Gives the same first-item result as HeaderOutHAWBHBL.
            For Each myItem As Item In mobjOutward.Items
                strOutHAWBHUCRHBLNumber = myItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return strOutHAWBHUCRHBLNumber
        End Get
    End Property
    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim strImporterName As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "IM" Then
                    ' Joins the three name lines of the first "IM" party with no separator, so
                    ' lines "AB" and "C" with an empty third line give "ABC".
                    strImporterName = myParty.PartyName1 & myParty.PartyName2 & myParty.PartyName3
                    Exit For
                End If
            Next
            Return strImporterName
        End Get
    End Property
    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim strInVesselName As String = ""
            Dim strInTransportReference As String = ""
            Dim strSlash As String = ""

            ' Only the first "IN" transport is used. When none exists, all three parts stay "" and
            ' the result is "".
            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "IN" Then
                    strInVesselName = myTransport.VesselName
                    strInTransportReference = myTransport.TransportID
                    strSlash = "/"
                    Exit For

                End If
            Next
            ' The slash is dropped when the vessel name is empty, so vessel "V" with reference "R"
            ' gives "V/R", and an empty vessel name gives just "R".
            If strInVesselName.Length = 0 Then
                strSlash = ""
            End If
            Return CStr(strInVesselName & strSlash & strInTransportReference)

        End Get
    End Property
    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim strExporterName As String = ""

            For Each myParty As Party In mobjOutward.Parties
                If myParty.Type = "EX" Then
                    ' Joins the three name lines of the first "EX" party with no separator, in the
                    ' same way as HeaderImporterName.
                    strExporterName = myParty.PartyName1 & myParty.PartyName2 & myParty.PartyName3
                    Exit For
                End If
            Next
            Return strExporterName
        End Get
    End Property
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim strOutVesselName As String = ""
            Dim strOutTransportReference As String = ""
            Dim strSlash As String = ""

            For Each myTransport As Transport In mobjOutward.Transports
                If myTransport.Direction = "OU" Then
                    strOutVesselName = myTransport.VesselName
                    strOutTransportReference = myTransport.TransportID
                    strSlash = "/"
                    Exit For

                End If
            Next
            ' Applies the same slash rule as HeaderInVesselName to the first "OU" transport.
            If strOutVesselName.Length = 0 Then
                strSlash = ""
            End If
            Return CStr(strOutVesselName & strSlash & strOutTransportReference)
        End Get
    End Property
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            ' The message reference is taken from the Amendment's job number, not from the Outward
            ' header.
            Return mobjAmendment.JobNumber
        End Get
    End Property

#End Region

#End Region

#Region " Constructor and destructor "

    ''' <summary>
    ''' Leaves Outward and Permit as Nothing and does not create the rules object. Callers are
    ''' expected to use LoadRecord, which creates the missing parts.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Builds fresh parts keyed by the three identifiers. The rules object is created first, so the
    ''' JobNumber flag below has an object to be recorded on.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''Business Rules classes
        mobjRules = New TradEConnectUC.BrokenRules

        ''Job Entry
        mobjOutward = New Outward(strJobNumber, strCRNumber, strUserID)

        ''Other fields in CCD page
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        ' The Amendment gets the same keys plus a True flag, which both keyed constructors pass.
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)

        ' Every new instance starts with the JobNumber rule flagged.
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    ''' <summary>
    ''' This differs from the three-argument constructor only in passing the message type to the
    ''' Outward; the Permit and Amendment receive the same three keys.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        ''Business Rules classes
        mobjRules = New TradEConnectUC.BrokenRules

        ''Job Entry
        mobjOutward = New Outward(strJobNumber, strCRNumber, strUserID, strMessageType)

        ''Other fields in CCD page
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)

        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)

        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    Public Overrides Function ToString() As String
        ' Concatenates the TradeNetMessage keys with no separator. For example, "J1", "C1", "U1"
        ' and "T" give "J1C1U1T". It throws if no Outward is attached.
        Return Me.Outward.TradeNetMessage.JobNumber & _
               Me.Outward.TradeNetMessage.CRNumber & _
               Me.Outward.TradeNetMessage.UserID & _
               Me.Outward.TradeNetMessage.MessageType
    End Function

#End Region

#Region " Public Methods "

    ''Load respective class
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Loads the Outward, then the Permit, then the Amendment. An exception in an earlier load
        ' stops the later ones and is rethrown to the caller.
        Try
            ''Load job entry
            If mobjOutward Is Nothing Then mobjOutward = New Outward
            ' Any Outward left from an earlier load is reused and reloaded in place rather than
            ' replaced.
            mobjOutward.LoadRecord(strJobNumber, strCRNumber, strUserID)

            ''Load other fields in CCD Page
            If mobjPermit Is Nothing Then mobjPermit = New Permit
            ' The Permit and Amendment are keyed through properties, so these assignments must
            ' come before their parameterless LoadRecord calls.
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            ' No null check is needed here, because the field is initialised at declaration. It
            ' can be Nothing only if the Amendment property was set to Nothing.
            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''Load respective class
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' This follows the same order as the three-argument overload, but the message type reaches
        ' only the Outward load.
        Try
            ''Load job entry
            If mobjOutward Is Nothing Then mobjOutward = New Outward
            mobjOutward.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)

            ''Load other fields in CCD Page
            If mobjPermit Is Nothing Then mobjPermit = New Permit
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Re-keys the current Outward to a new job number and marks its message type as "OUTUPD". When
    ''' no Outward is attached, it returns a new empty Outward instead.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String) As Outward
        Dim myOutward As New Outward

        If Not Me.Outward Is Nothing Then
            ' Outward is a class, so the returned object is the instance held by this object.
            ' Every change below therefore also applies to this object's Outward.
            myOutward = Me.Outward
            Dim intA As Integer = 0
            Dim intB As Integer = 0
            Dim intC As Integer = 0
            Dim intD As Integer = 0
            Dim intE As Integer = 0
            Dim intF As Integer = 0

            ''Reset Job Entry ID (JobNumber, CRNumber, UserID)
            ''===========================================================

            ''TradeNetMessages
            If Not myOutward.TradeNetMessage Is Nothing Then
                ' Only JobNumber is rewritten, here and in every child below; CRNumber and UserID
                ' keep their current values.
                myOutward.TradeNetMessage.JobNumber = strJobNumber
                myOutward.TradeNetMessage.MessageType = "OUTUPD"
            End If

            ''Headers
            If Not myOutward.Header Is Nothing Then
                myOutward.Header.JobNumber = strJobNumber
                myOutward.Header.MessageType = "OUTUPD"
                ' The job number is split by position. For example, a 12-character number
                ' "ABCDEFGH1234" gives UCRDate "ABCDEFGH" and UCRSequence "1234". With shorter
                ' numbers the two parts can overlap, because Left and Right simply return what is
                ' available.
                myOutward.Header.UCRDate = Left(strJobNumber, 8)
                myOutward.Header.UCRSequence = Right(strJobNumber, 4)
                myOutward.Header.MessageReference = strJobNumber

            End If

            ''HeaderRemarks
            If Not myOutward.HeaderRemarks Is Nothing Then
                ' Each collection below is re-keyed only when it is not Nothing; an empty
                ' collection leaves the loop body unrun.
                For intA = 0 To myOutward.HeaderRemarks.Count - 1
                    myOutward.HeaderRemarks(intA).JobNumber = strJobNumber
                Next
            End If

            ''HeaderCustomsProcedureCode
            ''=======================================
            If Not myOutward.HeaderCustomsProcedureCodes Is Nothing Then
                ' Each procedure code is re-keyed along with the processing codes nested inside
                ' it.
                For intA = 0 To myOutward.HeaderCustomsProcedureCodes.Count - 1
                    myOutward.HeaderCustomsProcedureCodes(intA).JobNumber = strJobNumber
                    For intC = 0 To myOutward.HeaderCustomsProcedureCodes(intA).HeaderCustomsProcessingCodes.Count - 1
                        myOutward.HeaderCustomsProcedureCodes(intA).HeaderCustomsProcessingCodes(intC).JobNumber = strJobNumber
                    Next
                Next
            End If

            ''Certificates
            If Not myOutward.Certificate Is Nothing Then
                ' A certificate whose JobNumber, CRNumber and UserID are all empty or Nothing is
                ' left untouched. If any one of them is set, the certificate and both of its
                ' detail collections are re-keyed.
                If Len(myOutward.Certificate.JobNumber) = 0 And _
                   Len(myOutward.Certificate.CRNumber) = 0 And _
                   Len(myOutward.Certificate.UserID) = 0 Then
                    ''DoNothing
                Else
                    myOutward.Certificate.JobNumber = strJobNumber
                    If Not myOutward.Certificate.CertificateDetails Is Nothing Then
                        For intA = 0 To myOutward.Certificate.CertificateDetails.Count - 1
                            myOutward.Certificate.CertificateDetails(intA).JobNumber = strJobNumber
                        Next
                    End If

                    If Not myOutward.Certificate.CertificateDetailsOthers Is Nothing Then
                        For intA = 0 To myOutward.Certificate.CertificateDetailsOthers.Count - 1
                            myOutward.Certificate.CertificateDetailsOthers(intA).JobNumber = strJobNumber
                        Next
                    End If
                End If
            End If

            ''CargoData
            If Not myOutward.Cargo Is Nothing Then
                myOutward.Cargo.JobNumber = strJobNumber
                ' Packing types "1", "2" and "4" become "5", and "3" becomes "9". Any other value,
                ' including an empty one, is kept unchanged.
                Select Case myOutward.Cargo.CargoPackingType
                    Case "1", "2", "4"
                        myOutward.Cargo.CargoPackingType = "5"
                    Case "3"
                        myOutward.Cargo.CargoPackingType = "9"
                End Select
            End If

            ''CargoTransportEquipment
            If Not myOutward.CargoTransportEquipments Is Nothing Then
                For intA = 0 To myOutward.CargoTransportEquipments.Count - 1
                    myOutward.CargoTransportEquipments(intA).JobNumber = strJobNumber
                Next
            End If

            ''Transports
            If Not myOutward.Transports Is Nothing Then
                For intA = 0 To myOutward.Transports.Count - 1
                    myOutward.Transports(intA).JobNumber = strJobNumber
                Next
            End If

            ''Parties
            If Not myOutward.Parties Is Nothing Then
                For intA = 0 To myOutward.Parties.Count - 1
                    myOutward.Parties(intA).JobNumber = strJobNumber
                Next
            End If

            ''Licences
            If Not myOutward.Licences Is Nothing Then
                For intA = 0 To myOutward.Licences.Count - 1
                    myOutward.Licences(intA).JobNumber = strJobNumber
                Next
            End If

            ''SupportingDocRefs
            If Not myOutward.SupportingDocRefs Is Nothing Then
                For intA = 0 To myOutward.SupportingDocRefs.Count - 1
                    myOutward.SupportingDocRefs(intA).JobNumber = strJobNumber
                Next
            End If

            ''Items Fields
            If Not myOutward.Items Is Nothing Then
                ' Each item is re-keyed together with its descriptions, marks, CASC products and
                ' their additionals, and the descriptions of its item certificate.
                For intA = 0 To myOutward.Items.Count - 1
                    myOutward.Items(intA).JobNumber = strJobNumber

                    ''ItemDescriptions
                    If Not myOutward.Items(intA).ItemDescriptions Is Nothing Then
                        For intC = 0 To myOutward.Items(intA).ItemDescriptions.Count - 1
                            myOutward.Items(intA).ItemDescriptions(intC).JobNumber = strJobNumber
                        Next
                    End If

                    ''ItemMarksAndNumbers
                    If Not myOutward.Items(intA).ItemMarksAndNumbers Is Nothing Then
                        For intD = 0 To myOutward.Items(intA).ItemMarksAndNumbers.Count - 1
                            myOutward.Items(intA).ItemMarksAndNumbers(intD).JobNumber = strJobNumber
                        Next
                    End If

                    ''ItemCASCProducts
                    If Not myOutward.Items(intA).ItemCASCProducts Is Nothing Then
                        For intB = 0 To myOutward.Items(intA).ItemCASCProducts.Count - 1
                            myOutward.Items(intA).ItemCASCProducts(intB).JobNumber = strJobNumber

                            ''ItemCASCProductAdditionals
                            If Not myOutward.Items(intA).ItemCASCProducts(intB).ItemCASCProductAdditionals Is Nothing Then
                                For intE = 0 To myOutward.Items(intA).ItemCASCProducts(intB).ItemCASCProductAdditionals.Count - 1
                                    myOutward.Items(intA).ItemCASCProducts(intB).ItemCASCProductAdditionals(intE).JobNumber = strJobNumber
                                Next
                            End If
                        Next
                    End If

                    ''ItemCertificate
                    If Not myOutward.Items(intA).ItemCertificate Is Nothing Then
                        myOutward.Items(intA).ItemCertificate.JobNumber = strJobNumber

                        If Not myOutward.Items(intA).ItemCertificate.ItemDescriptions Is Nothing Then
                            For intF = 0 To myOutward.Items(intA).ItemCertificate.ItemDescriptions.Count - 1
                                myOutward.Items(intA).ItemCertificate.ItemDescriptions(intF).JobNumber = strJobNumber
                            Next
                        End If
                    End If
                Next
            End If

            ' The Summary is re-keyed last. The caller receives the modified object and is
            ' responsible for saving it.
            If Not myOutward.Summary Is Nothing Then
                myOutward.Summary.JobNumber = strJobNumber
            End If

        End If

        Return myOutward
    End Function

    ''' <summary>
    ''' Deletes the Outward before the Permit, with no exception handling. A failure in the Outward
    ''' delete leaves the Permit in place, and both parts must be attached.
    ''' </summary>
    Public Sub Delete()
        ''Delete Outward
        mobjOutward.Delete()

        ''Delete Other Data
        mobjPermit.Delete()
    End Sub

    ''' <summary>
    ''' Saves the Outward first and the Permit second. An exception from the Outward save means the
    ''' Permit is not saved.
    ''' </summary>
    Public Sub Save()
        ''Save job entry
        mobjOutward.Save()

        ''Save other fields in CCD Page
        mobjPermit.Save()
    End Sub

    ''' <summary>
    ''' The stored record is reloaded and only the current message type is copied onto it before
    ''' Update. A failed load falls back to saving the current object. The
    ''' permit is then keyed to the outward header before its own update.
    ''' </summary>
    Public Sub Update()
        ''Save job entry
        Dim objOutwardOld As New Outward
        ' Tracks whether the reload succeeded, so that Update runs only on a fully loaded copy.
        Dim blnLoaded As Boolean = False
        Try
            ' The stored copy is looked up by the current header keys, including the message type,
            ' through the four-argument overload.
            objOutwardOld.LoadRecord(mobjOutward.HeaderJobNumber, mobjOutward.HeaderCRNumber, mobjOutward.HeaderUserID, mobjOutward.HeaderMessageType)
            objOutwardOld.Header.MessageType = mobjOutward.HeaderMessageType
            blnLoaded = True
        Catch ex As Exception
            ' This runs for any exception raised while loading the stored record, not
            ' only when no record exists.
            mobjOutward.Save()
        End Try
        ' The Update call sits outside the Try block, so its own exceptions reach the caller
        ' instead of triggering the fallback Save.
        If blnLoaded Then objOutwardOld.Update()

        ''Save other fields in CCD Page
        mobjPermit.JobNumber = mobjOutward.HeaderJobNumber
        ' The Permit is keyed from the Outward header and updated whichever branch was taken
        ' above.
        mobjPermit.CRNumber = mobjOutward.HeaderCRNumber
        mobjPermit.UserID = mobjOutward.HeaderUserID
        mobjPermit.Update()
    End Sub
    ''' <summary>
    ''' This works like Update, except that the stored record is looked up without a message type.
    ''' The current message type is then copied onto both the TradeNetMessage and the Header before
    ''' Update_MessageType runs.
    ''' </summary>
    Public Sub Update_MessageType()
        ''Save job entry
        Dim objOutwardOld As New Outward
        Dim blnLoaded As Boolean = False
        Try
            ' Uses the three-argument load, so the lookup does not depend on the message type
            ' being changed.
            objOutwardOld.LoadRecord(mobjOutward.HeaderJobNumber, mobjOutward.HeaderCRNumber, mobjOutward.HeaderUserID)
            ' The message type is copied to both places because the stored copy is the object that
            ' gets written back.
            objOutwardOld.TradeNetMessage.MessageType = mobjOutward.HeaderMessageType
            objOutwardOld.Header.MessageType = mobjOutward.HeaderMessageType
            blnLoaded = True
        Catch ex As Exception
            mobjOutward.Save()
        End Try
        ' As in Update, this call is kept out of the Try block, so a failure here is not hidden by
        ' the fallback Save.
        If blnLoaded Then objOutwardOld.Update_MessageType()

        ''Save other fields in CCD Page
        mobjPermit.JobNumber = mobjOutward.HeaderJobNumber
        ' The Permit is re-keyed from the Outward header and updated in both branches, just as in
        ' Update.
        mobjPermit.CRNumber = mobjOutward.HeaderCRNumber
        mobjPermit.UserID = mobjOutward.HeaderUserID
        mobjPermit.Update()
    End Sub
#End Region

#Region " Event Raise "
    ''' <summary>
    ''' Handlers receive a BusinessErrors object describing the reported errors.
    ''' </summary>
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
#End Region

End Class
