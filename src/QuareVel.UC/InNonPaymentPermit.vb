Option Strict Off
Option Explicit On
Imports Business.Rules.Base

''' <summary>
''' Combines an inbound non-payment declaration with its permit and amendment. The Header properties
''' flatten that tree into display strings, and most return "" when the matching party, transport or
''' item is absent.
''' </summary>
Public Class InNonPaymentPermit
    Inherits TradEConnectUC.BusinessBase

#Region " Field Declaration "

    Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    Private msInNonPaymentPermit As [Shared].Structures.structInNonPaymentPermit
    Private mobjInNonPayment As InNonPayment
    Private mobjPermit As Permit
    Private mobjAmendment As Amendment

#End Region

#Region " Class Constructor "

    ''' <summary>
    ''' Leaves declaration, permit and amendment as Nothing. The Header getters that test for
    ''' Nothing return "". The transport, party, item, summary and permit getters dereference
    ''' directly and need LoadRecord first.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Builds the three parts keyed by the same values and flags the JobNumber rule in a fresh
    ''' BrokenRules.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        mobjRules = New TradEConnectUC.BrokenRules()
        mobjInNonPayment = New InNonPayment(strJobNumber, strCRNumber, strUserID)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)

        mobjRules.BrokenRule("JobNumber", True)

    End Sub

    ''' <summary>
    ''' Only the declaration receives the message type. Permit and amendment are built exactly as in
    ''' the three-argument constructor.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                   ByVal strUserID As String, ByVal strMessageType As String)

        mobjRules = New TradEConnectUC.BrokenRules()
        mobjInNonPayment = New InNonPayment(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, True)

        mobjRules.BrokenRule("JobNumber", True)

    End Sub

#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The keys are joined with no separator, so "J1", "C2", "U3", "T4" give "J1C2U3T4". Different
    ''' key sets can therefore produce the same string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.InNonPayment.TradeNetMessage.JobNumber + _
        Me.InNonPayment.TradeNetMessage.CRNumber + _
            Me.InNonPayment.TradeNetMessage.UserID + _
            Me.InNonPayment.TradeNetMessage.MessageType
    End Function
    ''' <summary>
    ''' Setters mark the object dirty only while Loading is False, so assigning parts during a load
    ''' does not flag unsaved changes.
    ''' </summary>
    Public Property InNonPayment() As InNonPayment
        Get
            Return mobjInNonPayment
        End Get
        Set(ByVal Value As InNonPayment)
            mobjInNonPayment = Value
            If Loading = False Then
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
            If Loading = False Then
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
            If Loading = False Then
                mblnDirty = True
            End If
        End Set
    End Property
#Region " Header Properties "

    ''' <summary>
    ''' These plain header getters return "" while no declaration is held.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.TradeNetMessage.MessageStatus
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.JobNumber
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CRNumber
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.UserID
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            If Not mobjInNonPayment Is Nothing AndAlso Not mobjPermit Is Nothing Then
                Return mobjPermit.PermitNumber
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderUCRID() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.UCRID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.UCRDate
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.UCRSequence
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.DeclarantID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.IssuingAuthorityID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.MessageType
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.DeclarationType
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.ApplicationType
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.DeclarationIndicator
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.PreviousPermitNumber
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation1
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation2
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation3
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation4
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation5
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.AdditionalRecipientID1
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.AdditionalRecipientID2
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.AdditionalRecipientID3
            End If
            Return ""
        End Get
    End Property


    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.BankerGuaranteeCode
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CancellationReasonCode
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.StrategicGoodsIndicator
            End If
            Return ""
        End Get
    End Property



    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.CompleteIndicator
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.TaskID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If Not mobjInNonPayment Is Nothing Then
                Return mobjInNonPayment.Header.TimeStamp
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Loops without Exit For keep the last matching entry. HeaderInMAWBOUCROBLNumber,
    ''' HeaderImporterName, HeaderExporterName and the vessel-name getters stop at the first. With
    ''' two "IN" transports, or two parties of one type, the two styles return different entries.
    ''' </summary>
    Public ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    instruction = objTransport.TransportID
                End If
            Next
            Return instruction
        End Get
    End Property

    Public ReadOnly Property HeaderArrivalDate() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    ' A date equal to MinDate renders as "". Other dates render as day/month/year
                    ' with no zero padding, so day 7 of month 4 shows as "7/4/" followed by the
                    ' year.
                    If objTransport.ArrivalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                        instruction = ""
                    Else
                        instruction = objTransport.ArrivalDate.Day.ToString() & "/" & objTransport.ArrivalDate.Month.ToString() & "/" & objTransport.ArrivalDate.Year.ToString()
                    End If
                End If
            Next
            Return instruction
        End Get
    End Property
    ''' <summary>
    ''' Reads the last party of type "IM", or returns "" when there is none. The next two getters
    ''' read the other name lines of that same party.
    ''' </summary>
    Public ReadOnly Property HeaderImporterPartyName1() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    instruction = objParty.PartyName1
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName2() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    instruction = objParty.PartyName2
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName3() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    instruction = objParty.PartyName3
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderOBLMAWB() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    instruction = objTransport.MAWBOUCROBLNumber
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderLoadingPort() As String
        Get
            Dim strLoadingPort As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strLoadingPort = objTransport.LoadingPort
                End If
            Next
            Return strLoadingPort
        End Get
    End Property
    Public ReadOnly Property HeaderApprovalDate() As String
        Get
            ' Needs a loaded permit. The MinDate and padding rules are the same as for
            ' HeaderArrivalDate.
            If mobjPermit.PermitApprovalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                Return ""
            End If
            Return mobjPermit.PermitApprovalDate.Day.ToString() & "/" & mobjPermit.PermitApprovalDate.Month.ToString() & "/" & mobjPermit.PermitApprovalDate.Year.ToString()
        End Get
    End Property
    ''' <summary>
    ''' The In carrier agent getters read party type "CG", and the Out ones below read "CA". Each
    ''' returns the last match.
    ''' </summary>
    Public ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            Dim strInCarrierAgentName1 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CG" Then
                    strInCarrierAgentName1 = objParty.PartyName1
                End If
            Next
            Return strInCarrierAgentName1
        End Get
    End Property

    Public ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            Dim strInCarrierAgentName2 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CG" Then
                    strInCarrierAgentName2 = objParty.PartyName2
                End If
            Next
            Return strInCarrierAgentName2
        End Get
    End Property

    Public ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            Dim strInCarrierAgentName3 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CG" Then
                    strInCarrierAgentName3 = objParty.PartyName3
                End If
            Next
            Return strInCarrierAgentName3
        End Get
    End Property

    Public ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            ' "#" suppresses leading zeros, so 1234.5 gives "1234.50" and zero gives ".00". The
            ' decimal separator follows the current culture. The same format applies to every
            ' total below.
            Return Format(mobjInNonPayment.Summary.TotalCIFFOBAmount, "#############.00").ToString()
        End Get
    End Property
    Public ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalCustomsDutyAmount, "#############.00").ToString()
        End Get
    End Property
    Public ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalExciseDutyAmount, "#############.00").ToString()
        End Get
    End Property
    Public ReadOnly Property HeaderTotalGST() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString()
        End Get
    End Property
    Public ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalAmountPayable, "#############.00").ToString()
        End Get
    End Property
    Public ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            ' The item count is rendered with no format.
            Return mobjInNonPayment.Summary.NumberOfItems.ToString()
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get
            Dim strCarrierAgentName1 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CA" Then
                    strCarrierAgentName1 = objParty.PartyName1
                End If
            Next
            Return strCarrierAgentName1
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get
            Dim strCarrierAgentName2 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CA" Then
                    strCarrierAgentName2 = objParty.PartyName2
                End If
            Next

            Return strCarrierAgentName2
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            Dim strCarrierAgentName3 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CA" Then
                    strCarrierAgentName3 = objParty.PartyName3
                End If
            Next

            Return strCarrierAgentName3
        End Get
    End Property

    ''' <summary>
    ''' Reads party type "EX" and keeps the last match.
    ''' </summary>
    Public ReadOnly Property HeaderExporterPartyName1() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    instruction = objParty.PartyName1
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName2() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    instruction = objParty.PartyName2
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName3() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    instruction = objParty.PartyName3
                End If
            Next
            Return instruction
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselFlightNumber() As String
        Get

            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    instruction = objTransport.TransportID
                End If
            Next
            Return instruction
        End Get
    End Property

    ''' <summary>
    ''' Uses the first item's country only, and returns "" when there are no items.
    ''' </summary>
    Public ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            Dim instruction As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                instruction = objItem.CountryOrigin
                Exit For
            Next
            Return instruction
        End Get
    End Property

    Public ReadOnly Property HeaderInPortOfLoading() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    instruction = objTransport.LoadingPort
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderInMAWBOBL() As String
        Get
            Dim strValue As String = ""


            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strValue = objTransport.MAWBOUCROBLNumber
                End If
            Next

            ' A blank or whitespace-only transport value falls back to the first item's inbound
            ' number. With no items, the blank value is returned unchanged.
            If Len(Trim(strValue)) = 0 Then
                For Each objItem As Item In mobjInNonPayment.Items
                    strValue = objItem.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return strValue
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHBL() As String
        Get
            Dim instruction As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                instruction = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return instruction
        End Get
    End Property

    ''' <summary>
    ''' HeaderOut getters match transport direction "OU", and HeaderIn getters match "IN".
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get

            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    instruction = objTransport.TransportID
                End If
            Next
            Return instruction
        End Get
    End Property

    Public ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    instruction = objTransport.FinalDestinationCountry
                End If
            Next
            Return instruction
        End Get
    End Property

    Public ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    instruction = objTransport.DischargePort
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            Dim strValue As String = ""


            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strValue = objTransport.MAWBOUCROBLNumber
                End If
            Next

            ' Mirrors HeaderInMAWBOBL, falling back to the first item's outbound number.
            If Len(Trim(strValue)) = 0 Then
                For Each objItem As Item In mobjInNonPayment.Items
                    strValue = objItem.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If

            Return strValue
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            Dim instruction As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                instruction = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return instruction
        End Get
    End Property

    Public ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            ' The name and address wins when it has any non-space character, and it is returned
            ' untrimmed. Otherwise the code is returned, even if blank.
            If Len(Trim(mobjInNonPayment.Cargo.ReleaseLocationNameAddress)) <> 0 Then
                Return mobjInNonPayment.Cargo.ReleaseLocationNameAddress
            Else
                Return mobjInNonPayment.Cargo.ReleaseLocationCode
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            If Len(Trim(mobjInNonPayment.Cargo.ReceiptLocationNameAddress)) <> 0 Then
                Return mobjInNonPayment.Cargo.ReceiptLocationNameAddress
            Else
                Return mobjInNonPayment.Cargo.ReceiptLocationCode
            End If
        End Get
    End Property
    ''' <summary>
    ''' Takes the rate from the first item only. ToString uses the current culture.
    ''' </summary>
    Public ReadOnly Property HeaderGSTRate() As String
        Get
            Dim instruction As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                instruction = objItem.GoodsServicesTaxPercent.ToString()
                Exit For
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateNumber() As String
        Get
            Return mobjPermit.CertificateNumber
        End Get
    End Property

    ''' <summary>
    ''' Unlike HeaderOBLMAWB and HeaderInMAWBOBL, this stops at the first "IN" transport and has no
    ''' item fallback.
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    instruction = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim instruction As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    instruction = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return instruction
        End Get
    End Property
    ''' <summary>
    ''' Returns the same value as HeaderInHAWBHBL: the first item only.
    ''' </summary>
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim instruction As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                instruction = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return instruction
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim instruction As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                instruction = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return instruction
        End Get
    End Property

    ''' <summary>
    ''' Joins the three name lines of the first "IM" party with no separator, so "A", "B", "C" give
    ''' "ABC". HeaderImporterPartyName1 to 3 pick the last such party instead.
    ''' </summary>
    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    instruction = objParty.PartyName1 & _
                                           objParty.PartyName2 & _
                                           objParty.PartyName3
                    Exit For
                End If
            Next
            Return instruction
        End Get
    End Property

    ''' <summary>
    ''' Returns vessel name, slash, transport ID, so "SHIP1" and "V01" give "SHIP1/V01". An empty
    ''' vessel name drops the slash and leaves only the transport ID. No "IN" transport gives "".
    ''' </summary>
    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim strVesselName As String = ""
            Dim strTransportID As String = ""
            Dim strSlash As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strVesselName = objTransport.VesselName
                    strTransportID = objTransport.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next

            If strVesselName.Length = 0 Then
                strSlash = ""
            End If

            Return strVesselName & strSlash & strTransportID
        End Get
    End Property

    ''' <summary>
    ''' Same joining rule as HeaderImporterName, for the first "EX" party.
    ''' </summary>
    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim instruction As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    instruction = objParty.PartyName1 & _
                                           objParty.PartyName2 & _
                                           objParty.PartyName3
                    Exit For
                End If
            Next
            Return instruction
        End Get
    End Property

    ''' <summary>
    ''' Same rule as HeaderInVesselName, for the first "OU" transport.
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim strVesselName As String = ""
            Dim strTransportID As String = ""
            Dim strSlash As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strVesselName = objTransport.VesselName
                    strTransportID = objTransport.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next

            If strVesselName.Length = 0 Then
                strSlash = ""
            End If

            Return strVesselName & strSlash & strTransportID
        End Get
    End Property

    ''' <summary>
    ''' The message reference comes from the amendment's job number, not the declaration header.
    ''' </summary>
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            Return mobjAmendment.JobNumber
        End Get
    End Property

    ''' <summary>
    ''' Uses the first invoice only, with its three name lines joined without a separator. Returns
    ''' "" when there are no invoices.
    ''' </summary>
    Public ReadOnly Property HeaderSupplierManufacturerName() As String
        Get
            Dim instruction As String = ""
            For Each objInvoice As Invoice In mobjInNonPayment.Invoices
                instruction = objInvoice.SupplierManufacturerName1 & _
                                            objInvoice.SupplierManufacturerName2 & _
                                            objInvoice.SupplierManufacturerName3
                Exit For
            Next
            Return instruction
        End Get
    End Property

#End Region


#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Creates any missing part, then loads declaration, permit and amendment in that order under
    ''' the same three keys. A failure part-way leaves the earlier parts loaded and the later ones
    ''' untouched, and the exception is rethrown.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Try

            If mobjInNonPayment Is Nothing Then
                mobjInNonPayment = New InNonPayment()
            End If
            mobjInNonPayment.LoadRecord(strJobNumber, strCRNumber, strUserID)

            If mobjPermit Is Nothing Then
                mobjPermit = New Permit()
            End If
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            If mobjAmendment Is Nothing Then
                mobjAmendment = New Amendment()
            End If
            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()

        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Works like the three-key overload, but the message type also selects the declaration. Permit
    ''' and amendment are still loaded by job, CR number and user only.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                          ByVal strUserID As String, ByVal strMessageType As String)

        Try

            If mobjInNonPayment Is Nothing Then
                mobjInNonPayment = New InNonPayment()
            End If
            mobjInNonPayment.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)

            If mobjPermit Is Nothing Then
                mobjPermit = New Permit()
            End If
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID
            mobjPermit.LoadRecord()

            If mobjAmendment Is Nothing Then
                mobjAmendment = New Amendment()
            End If
            mobjAmendment.JobNumber = strJobNumber
            mobjAmendment.CRNumber = strCRNumber
            mobjAmendment.UserID = strUserID
            mobjAmendment.LoadRecord()

        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rekeys the whole declaration tree to strJobNumber and sets message type "INPUPD" on both
    ''' TradeNetMessage and Header. Permit and Amendment are not touched, so they keep the old job
    ''' number.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String) As InNonPayment

        Dim objInNonPayment As InNonPayment = New InNonPayment()
        Dim intPermitCtr, intCertificateCtr As Integer
        Dim intTransportCtr, intPartiesCtr As Integer
        Dim intLicenceCtr, intSupportingDocCtr As Integer
        Dim intInvoiceCtr, intItemCtr As Integer
        Dim intCASAdditionalInvoiceInfoCtr As Integer
        Dim intItemDescriptionCtr As Integer
        Dim intItemMarksAndNumbersCtr As Integer
        Dim intItemCASCCtr As Integer

        If Not Me.InNonPayment Is Nothing Then

            ' The returned object is this wrapper's own InNonPayment, not a copy. Every assignment
            ' below rewrites the loaded record in place. The InNonPayment created above is
            ' returned only when no record is held.
            objInNonPayment = Me.InNonPayment

            'Duplicate TradeNetMessage
            If objInNonPayment.TradeNetMessage IsNot Nothing Then
                objInNonPayment.TradeNetMessage.JobNumber = strJobNumber
                objInNonPayment.TradeNetMessage.MessageType = "INPUPD"
            End If

            'Duplicate Header
            If objInNonPayment.Header IsNot Nothing Then
                objInNonPayment.Header.JobNumber = strJobNumber
                objInNonPayment.Header.MessageType = "INPUPD"

                ' The job number is split by position with no length check. For a 12-character
                ' "ABCDEFGH0001", UCRDate gets "ABCDEFGH" and UCRSequence gets "0001". For a
                ' 10-character job number the two parts overlap by two characters.
                objInNonPayment.Header.UCRDate = Left(strJobNumber, 8)
                objInNonPayment.Header.UCRSequence = Right(strJobNumber, 4)
                objInNonPayment.Header.MessageReference = strJobNumber

            End If


            'Duplicate HeaderRemarks
            If objInNonPayment.HeaderRemarks IsNot Nothing Then
                For intPermitCtr = 0 To objInNonPayment.HeaderRemarks.Count - 1
                    objInNonPayment.HeaderRemarks(intPermitCtr).JobNumber = strJobNumber
                Next
            End If

            'Duplicate HeaderCustomsProcedureCodes
            If objInNonPayment.HeaderCustomsProcedureCodes IsNot Nothing Then
                ' Nested children carry their own JobNumber, so each level is rekeyed separately.
                ' The counters are reused from the loops above.
                For intPermitCtr = 0 To objInNonPayment.HeaderCustomsProcedureCodes.Count - 1
                    objInNonPayment.HeaderCustomsProcedureCodes(intPermitCtr).JobNumber = strJobNumber

                    'Duplicate HeaderCustomsProcessingCodes
                    For intCertificateCtr = 0 To objInNonPayment.HeaderCustomsProcedureCodes(intPermitCtr).HeaderCustomsProcessingCodes.Count - 1
                        objInNonPayment.HeaderCustomsProcedureCodes(intPermitCtr).HeaderCustomsProcessingCodes(intCertificateCtr).JobNumber = strJobNumber
                    Next
                Next
            End If

            'Duplicate Cargo 
            If objInNonPayment.Cargo IsNot Nothing Then
                objInNonPayment.Cargo.JobNumber = strJobNumber
                ' Packing type codes are remapped on duplication: "1", "2" and "4" become "5", and
                ' "3" becomes "9". Any other value, including blank, is kept as is.
                Select Case objInNonPayment.Cargo.CargoPackingType
                    Case "1", "2", "4"
                        objInNonPayment.Cargo.CargoPackingType = "5"
                    Case "3"
                        objInNonPayment.Cargo.CargoPackingType = "9"
                End Select
            End If

            'Duplicate CargoTransportEquipments
            If objInNonPayment.CargoTransportEquipments IsNot Nothing Then
                For intCertificateCtr = 0 To objInNonPayment.CargoTransportEquipments.Count - 1
                    objInNonPayment.CargoTransportEquipments(intCertificateCtr).JobNumber = strJobNumber
                Next
            End If

            'Duplicate Transports
            If objInNonPayment.Transports IsNot Nothing Then
                For intTransportCtr = 0 To objInNonPayment.Transports.Count - 1
                    objInNonPayment.Transports(intTransportCtr).JobNumber = strJobNumber
                Next
            End If

            'Duplicate Parties
            If objInNonPayment.Parties IsNot Nothing Then
                For intPartiesCtr = 0 To objInNonPayment.Parties.Count - 1
                    objInNonPayment.Parties(intPartiesCtr).JobNumber = strJobNumber
                Next
            End If

            'Duplicate Licences
            If objInNonPayment.Licences IsNot Nothing Then
                For intLicenceCtr = 0 To objInNonPayment.Licences.Count - 1
                    objInNonPayment.Licences(intLicenceCtr).JobNumber = strJobNumber
                Next
            End If

            'Duplicate SupportingDocuments
            If objInNonPayment.SupportingDocRefs IsNot Nothing Then
                For intSupportingDocCtr = 0 To objInNonPayment.SupportingDocRefs.Count - 1
                    objInNonPayment.SupportingDocRefs(intSupportingDocCtr).JobNumber = strJobNumber
                Next
            End If

            'Duplicate Invoice
            If objInNonPayment.Invoices IsNot Nothing Then
                For intInvoiceCtr = 0 To objInNonPayment.Invoices.Count - 1
                    objInNonPayment.Invoices(intInvoiceCtr).JobNumber = strJobNumber
                Next
            End If

            'Duplicate Items
            If objInNonPayment.Items IsNot Nothing Then
                ' Items hold three nested collections, each with its own JobNumber. CASC product
                ' additionals sit one level deeper, under each CASC product.
                For intItemCtr = 0 To objInNonPayment.Items.Count - 1
                    objInNonPayment.Items(intItemCtr).JobNumber = strJobNumber

                    'Duplicate ItemDescription
                    If objInNonPayment.Items(intItemCtr).ItemDescriptions IsNot Nothing Then
                        For intItemDescriptionCtr = 0 To objInNonPayment.Items(intItemCtr).ItemDescriptions.Count - 1
                            objInNonPayment.Items(intItemCtr).ItemDescriptions(intItemDescriptionCtr).JobNumber = strJobNumber

                        Next
                    End If


                    'Duplicate ItemMarksAndNumbers
                    If objInNonPayment.Items(intItemCtr).ItemMarksAndNumbers IsNot Nothing Then
                        For intItemMarksAndNumbersCtr = 0 To objInNonPayment.Items(intItemCtr).ItemMarksAndNumbers.Count - 1
                            objInNonPayment.Items(intItemCtr).ItemMarksAndNumbers(intItemMarksAndNumbersCtr).JobNumber = strJobNumber
                        Next
                    End If

                    'Duplicate ItemCASC
                    If objInNonPayment.Items(intItemCtr).ItemCASCProducts IsNot Nothing Then
                        For intItemCASCCtr = 0 To objInNonPayment.Items(intItemCtr).ItemCASCProducts.Count - 1
                            objInNonPayment.Items(intItemCtr).ItemCASCProducts(intItemCASCCtr).JobNumber = strJobNumber

                            'Duplicate ItemCASCProductAdditionals
                            If objInNonPayment.Items(intItemCtr).ItemCASCProducts(intItemCASCCtr).ItemCASCProductAdditionals IsNot Nothing Then
                                For intCASAdditionalInvoiceInfoCtr = 0 To objInNonPayment.Items(intItemCtr).ItemCASCProducts(intItemCASCCtr).ItemCASCProductAdditionals.Count - 1
                                    objInNonPayment.Items(intItemCtr).ItemCASCProducts(intItemCASCCtr).ItemCASCProductAdditionals(intCASAdditionalInvoiceInfoCtr).JobNumber = strJobNumber
                                Next
                            End If
                        Next
                    End If


                Next
            End If

            'Duplicate Summary
            If Not objInNonPayment.Summary Is Nothing Then
                objInNonPayment.Summary.JobNumber = strJobNumber
            End If
        End If
        Return objInNonPayment

    End Function

    ''' <summary>
    ''' Deletes the declaration first, then the permit; the amendment is left alone. If the
    ''' declaration delete throws, the permit is not deleted.
    ''' </summary>
    Public Sub Delete()
        mobjInNonPayment.Delete()
        mobjPermit.Delete()
    End Sub

    ''' <summary>
    ''' Same order and scope as Delete: declaration, then permit. The amendment is never saved here.
    ''' </summary>
    Public Sub Save()
        mobjInNonPayment.Save()
        mobjPermit.Save()
    End Sub

    ''' <summary>
    ''' Reloads a fresh copy of the stored record under the current job, CR number, user and message
    ''' type. It switches that copy's header message type to "INPPMT" and updates the copy. The
    ''' in-memory record's fields are not written on this path. An error of that update reaches the
    ''' caller.
    ''' </summary>
    Public Sub Update()
        Dim ObjInNonPayment As InNonPayment = New InNonPayment
        Dim blnLoaded As Boolean = False
        Try
            ObjInNonPayment.LoadRecord(mobjInNonPayment.HeaderJobNumber, _
                                  mobjInNonPayment.HeaderCRNumber, _
                                  mobjInNonPayment.HeaderUserID, _
                                  mobjInNonPayment.HeaderMessageType)
            ObjInNonPayment.Header.MessageType = "INPPMT"
            blnLoaded = True

        Catch ex As Exception
            ' If loading the copy throws, the in-memory record is saved instead, with its header
            ' message type set to "INPPMT". The permit update below runs in both cases.
            mobjInNonPayment.Header.MessageType = "INPPMT"
            mobjInNonPayment.Save()
        End Try
        If blnLoaded Then ObjInNonPayment.Update()
        mobjPermit.Update()
    End Sub
    ''' <summary>
    ''' Loads the stored record with the three-argument overload, without a message type. It then
    ''' stamps the in-memory header message type onto both TradeNetMessage and Header before
    ''' updating that copy.
    ''' </summary>
    Public Sub Update_MessageType()
        Dim ObjInNonPayment As InNonPayment = New InNonPayment
        Dim blnLoaded As Boolean = False
        Try
            ObjInNonPayment.LoadRecord(mobjInNonPayment.HeaderJobNumber, _
                                  mobjInNonPayment.HeaderCRNumber, _
                                  mobjInNonPayment.HeaderUserID)
            ObjInNonPayment.TradeNetMessage.MessageType = mobjInNonPayment.HeaderMessageType
            ObjInNonPayment.Header.MessageType = mobjInNonPayment.HeaderMessageType
            blnLoaded = True

        Catch ex As Exception
            ' Same fallback as Update: a failed load saves the in-memory record.
            mobjInNonPayment.Save()
        End Try
        If blnLoaded Then ObjInNonPayment.Update_MessageType()

        ' The permit is rekeyed from the in-memory header before updating, so it targets whatever
        ' job, CR number and user that header holds now. Update sends the permit with the keys it
        ' already has.
        mobjPermit.JobNumber = mobjInNonPayment.HeaderJobNumber
        mobjPermit.CRNumber = mobjInNonPayment.HeaderCRNumber
        mobjPermit.UserID = mobjInNonPayment.HeaderUserID
        mobjPermit.Update()

    End Sub
#End Region

End Class
