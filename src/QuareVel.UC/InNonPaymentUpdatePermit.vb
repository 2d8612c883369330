' Wraps one non-payment declaration record together with its update, refund and permit records,
' and exposes flattened, display-ready values read from them. The four child objects are created
' by every constructor and can be replaced through the properties, which mark the object dirty
' when it is not loading. LoadRecord hands the same job number, CR number and user ID to all four
' children; Save and Update then pass through them in a fixed order. Most read-only Header
' properties pull a single value from the declaration's header, transports, parties, items,
' invoices or summary, with "" as the fallback. DuplicateRecord restamps a declaration tree with a
' new job number and the "INPUPD" message type.
Option Strict Off
Option Explicit On

Imports TradEConnectUC.Utility
Imports Business.Rules.Base.Errors
Imports TradEConnectUC.Rule

Imports QuareVel.Shared.Exceptions

''' <summary>
''' Aggregate business object built on TradEConnectUC.BusinessBase. It has no persistence logic of
''' its own: it hands each operation to the InNonPayment, Update, Refund and Permit objects it
''' holds, apart from Delete, which goes straight to the data component.
''' </summary>
Public Class InNonPaymentUpdatePermit
    Inherits TradEConnectUC.BusinessBase

#Region "Data"
    Private msInNonPaymentUpdatePermit As QuareVel.Shared.Structures.structInNonPaymentUpdatePermit

    ''' <summary>
    ''' The four child records. Each constructor assigns all four, so the getters below that read
    ''' them without a Nothing check depend on that unless a caller sets one to Nothing through its
    ''' property.
    ''' </summary>
    Private mobjInNonPayment As InNonPayment
    Private mobjUpdate As Update
    Private mobjRefund As Refund
    Private mobjPermit As Permit

#End Region

#Region "Property"

    ''' <summary>
    ''' Replaces the declaration record. Loading comes from the base class; when it is False the
    ''' assignment sets mblnDirty, so swaps made while a record is being loaded do not count as
    ''' edits.
    ''' </summary>
    Public Property InNonPayment() As InNonPayment
        Get
            Return mobjInNonPayment
        End Get
        Set(ByVal Value As InNonPayment)
            mobjInNonPayment = Value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposed as UpdateInNonPayment rather than Update because the class also has a Sub named
    ''' Update. The dirty-flag rule is the same as for InNonPayment.
    ''' </summary>
    Public Property UpdateInNonPayment() As Update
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

    ''' <summary>
    ''' Same dirty-flag rule as the other child properties: any assignment outside loading marks the
    ''' aggregate dirty.
    ''' </summary>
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

    ''' <summary>
    ''' Setting the permit marks the aggregate dirty unless loading. HeaderApprovalDate,
    ''' HeaderCertificateNumber and HeaderPermitNumber read this object.
    ''' </summary>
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
    ''' Like the header getters that follow, returns "" when the declaration object is Nothing.
    ''' Otherwise the value is passed through unchanged, which means a Nothing TradeNetMessage or
    ''' Header would throw rather than fall back.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.TradeNetMessage.MessageStatus
            Else : Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' The Header-prefixed getters from here through HeaderTimeStamp follow one pattern: they guard
    ''' on mobjInNonPayment and then read the field of the same name from its Header.
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.JobNumber
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CRNumber
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.UserID
            Else : Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' The guard tests the declaration object, but the returned value comes from mobjPermit, so the
    ''' result depends on the permit record and not on the declaration header.
    ''' </summary>
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjPermit.PermitNumber
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderMessageReference() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.MessageReference
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.UCRID
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                ' Option Strict is Off, so whatever type Header.UCRDate has is converted to String
                ' implicitly on return.
                Return mobjInNonPayment.Header.UCRDate
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.UCRSequence
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.DeclarantID
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.IssuingAuthorityID
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.MessageType
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.DeclarationType
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.ApplicationType
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.DeclarationIndicator
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.PreviousPermitNumber
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation1
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation2
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation3
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation4
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CertificateAdditionalInformation5
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.AdditionalRecipientID1
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.AdditionalRecipientID2
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.AdditionalRecipientID3
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.BankerGuaranteeCode
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CancellationReasonCode
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.StrategicGoodsIndicator
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.CompleteIndicator
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.TaskID
            Else : Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If mobjInNonPayment IsNot Nothing Then
                Return mobjInNonPayment.Header.TimeStamp
            Else : Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Scans every transport and keeps the TransportID of the last one whose Direction is "IN". No
    ''' match, or an empty list, returns "". Unlike the getters above it does not check
    ''' mobjInNonPayment for Nothing.
    ''' </summary>
    ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            Dim strVesselFlightNumber As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strVesselFlightNumber = objTransport.TransportID
                End If
            Next
            Return strVesselFlightNumber
        End Get

    End Property

    ''' <summary>
    ''' Formats the arrival date of the last "IN" transport as day/month/year joined by slashes,
    ''' with no zero padding, so single-digit days and months appear as one digit.
    ''' </summary>
    ReadOnly Property HeaderArrivalDate() As String
        Get
            Dim strArrivalDate As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    ' CalnoRixConstant.MinDate marks an unset date. It is rendered as "" so that a
                    ' blank date does not print as a real one.
                    If objTransport.ArrivalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                        strArrivalDate = ""
                    Else
                        strArrivalDate = objTransport.ArrivalDate.Day.ToString + "/" + objTransport.ArrivalDate.Month.ToString + "/" + objTransport.ArrivalDate.Year.ToString
                    End If
                End If
            Next
            Return strArrivalDate
        End Get
    End Property

    ''' <summary>
    ''' Returns PartyName1 of the last party whose Type is "IM". The Name2 and Name3 getters below
    ''' apply the same last-match rule to their own columns, so all three read the same party.
    ''' </summary>
    ReadOnly Property HeaderImporterPartyName1() As String
        Get
            Dim strPartyName1 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    strPartyName1 = objParty.PartyName1
                End If
            Next
            Return strPartyName1
        End Get
    End Property

    ReadOnly Property HeaderImporterPartyName2() As String
        Get
            Dim strPartyName2 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    strPartyName2 = objParty.PartyName2
                End If
            Next
            Return strPartyName2
        End Get
    End Property

    ReadOnly Property HeaderImporterPartyName3() As String
        Get
            Dim strPartyName3 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    strPartyName3 = objParty.PartyName3
                End If
            Next
            Return strPartyName3
        End Get
    End Property

    ''' <summary>
    ''' Same value as HeaderInMAWBOBL but with no item fallback: when the last "IN" transport has a
    ''' blank MAWBOUCROBLNumber, this returns it blank.
    ''' </summary>
    ReadOnly Property HeaderOBLMAWB() As String
        Get
            Dim strOBLMAWB As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strOBLMAWB = objTransport.MAWBOUCROBLNumber
                End If
            Next
            Return strOBLMAWB
        End Get
    End Property

    ''' <summary>
    ''' Identical to HeaderInPortOfLoading: LoadingPort of the last "IN" transport, or "".
    ''' </summary>
    ReadOnly Property HeaderLoadingPort() As String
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

    ''' <summary>
    ''' Formats the permit approval date as unpadded day/month/year, with "" for the MinDate
    ''' sentinel. It reads mobjPermit directly, with no Nothing guard.
    ''' </summary>
    Public ReadOnly Property HeaderApprovalDate() As String
        Get
            If mobjPermit.PermitApprovalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                Return ""
            Else
                Return mobjPermit.PermitApprovalDate.Day.ToString + "/" + mobjPermit.PermitApprovalDate.Month.ToString + "/" + mobjPermit.PermitApprovalDate.Year.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Party type "CG" supplies the in-carrier agent name lines. The last matching party wins, and
    ''' "" is returned when none exists.
    ''' </summary>
    ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            Dim strName1 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CG" Then
                    strName1 = objParty.PartyName1
                End If
            Next
            Return strName1
        End Get
    End Property

    ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            Dim strName2 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CG" Then
                    strName2 = objParty.PartyName2
                End If
            Next
            Return strName2
        End Get
    End Property

    ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            Dim strName3 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CG" Then
                    strName3 = objParty.PartyName3
                End If
            Next
            Return strName3
        End Get
    End Property

    ''' <summary>
    ''' The format string "#############.00" forces two decimals and drops leading zeros. For
    ''' example, 1234.5 becomes "1234.50" and 0.5 becomes ".50". The same format is used for the
    ''' other summary totals below.
    ''' </summary>
    ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalCIFFOBAmount, "#############.00").ToString
        End Get
    End Property

    ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalCustomsDutyAmount, "#############.00").ToString
        End Get
    End Property

    ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalExciseDutyAmount, "#############.00").ToString
        End Get
    End Property

    ReadOnly Property HeaderTotalGST() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString
        End Get
    End Property

    ''' <summary>
    ''' Named as an amount paid, but the value comes from Summary.TotalAmountPayable.
    ''' </summary>
    ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            Return Format(mobjInNonPayment.Summary.TotalAmountPayable, "#############.00").ToString
        End Get
    End Property

    ''' <summary>
    ''' Plain ToString of the item count, with no formatting.
    ''' </summary>
    ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            Return mobjInNonPayment.Summary.NumberOfItems.ToString
        End Get
    End Property

    ''' <summary>
    ''' Party type "CA" supplies the out-carrier agent name lines, again taking the last matching
    ''' party.
    ''' </summary>
    ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get
            Dim strName1 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CA" Then
                    strName1 = objParty.PartyName1
                End If
            Next
            Return strName1
        End Get
    End Property

    ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get
            Dim strName2 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CA" Then
                    strName2 = objParty.PartyName2
                End If
            Next
            Return strName2
        End Get
    End Property

    ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            Dim strName3 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "CA" Then
                    strName3 = objParty.PartyName3
                End If
            Next
            Return strName3
        End Get
    End Property

    ''' <summary>
    ''' Party type "EX" supplies the exporter name lines, taking the last matching party.
    ''' HeaderExporterName instead joins the lines of the first such party.
    ''' </summary>
    ReadOnly Property HeaderExporterPartyName1() As String
        Get
            Dim strPartyName1 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    strPartyName1 = objParty.PartyName1
                End If
            Next
            Return strPartyName1
        End Get
    End Property

    ReadOnly Property HeaderExporterPartyName2() As String
        Get
            Dim strPartyName2 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    strPartyName2 = objParty.PartyName2
                End If
            Next
            Return strPartyName2
        End Get
    End Property

    ReadOnly Property HeaderExporterPartyName3() As String
        Get
            Dim strPartyName3 As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    strPartyName3 = objParty.PartyName3
                End If
            Next
            Return strPartyName3
        End Get
    End Property

    ''' <summary>
    ''' Duplicate of HeaderVesselFlightNumber: TransportID of the last "IN" transport.
    ''' </summary>
    ReadOnly Property HeaderInVesselFlightNumber() As String
        Get
            Dim strVesselFlightNumber As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strVesselFlightNumber = objTransport.TransportID
                End If
            Next
            Return strVesselFlightNumber
        End Get
    End Property

    ''' <summary>
    ''' Takes the first item only, through For Each plus Exit For, and does not look at later items.
    ''' An empty item list returns "".
    ''' </summary>
    ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            Dim strCountryOfOrigin As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                strCountryOfOrigin = objItem.CountryOrigin
                Exit For
            Next
            Return strCountryOfOrigin
        End Get
    End Property

    ReadOnly Property HeaderInPortOfLoading() As String
        Get
            Dim strPortOfLoading As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strPortOfLoading = objTransport.LoadingPort
                End If
            Next
            Return strPortOfLoading
        End Get
    End Property

    ''' <summary>
    ''' Two-stage lookup. It first takes the MAWBOUCROBLNumber of the last "IN" transport. If that
    ''' is missing or only spaces, it falls back to the first item's InMAWBOUCROBLNumber.
    ''' </summary>
    ReadOnly Property HeaderInMAWBOBL() As String
        Get
            Dim strInMAWBOBL As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strInMAWBOBL = objTransport.MAWBOUCROBLNumber
                End If
            Next
            ' Trim before Len, so a value made only of spaces also triggers the item fallback. The
            ' fallback value is returned untrimmed and may itself be blank.
            If Len(Trim(strInMAWBOBL)) = 0 Then
                For Each objItem As Item In mobjInNonPayment.Items
                    strInMAWBOBL = objItem.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return strInMAWBOBL
        End Get
    End Property

    ''' <summary>
    ''' First item's InHAWBHUCRHBLNumber, or "" when there are no items. HeaderInHAWBHUCRHBLNumber
    ''' returns the same value.
    ''' </summary>
    ReadOnly Property HeaderInHAWBHBL() As String
        Get
            Dim strInHAWBHBL As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                strInHAWBHBL = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return strInHAWBHBL
        End Get
    End Property


    ''' <summary>
    ''' Outbound counterparts use Direction "OU", again keeping the last match.
    ''' </summary>
    ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get
            Dim strVesselFlightNumber As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strVesselFlightNumber = objTransport.TransportID
                End If
            Next
            Return strVesselFlightNumber
        End Get
    End Property

    ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            Dim strCountryOfDestination As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strCountryOfDestination = objTransport.FinalDestinationCountry
                End If
            Next
            Return strCountryOfDestination
        End Get
    End Property

    ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            Dim strPortOfDischarge As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strPortOfDischarge = objTransport.DischargePort
                End If
            Next
            Return strPortOfDischarge
        End Get
    End Property

    ''' <summary>
    ''' Outbound version of the two-stage lookup: the last "OU" transport first, then the first
    ''' item's OutMAWBOUCROBLNumber if the transport value is blank after trimming.
    ''' </summary>
    ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            Dim strMAWBOBL As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strMAWBOBL = objTransport.MAWBOUCROBLNumber
                End If
            Next
            If Len(Trim(strMAWBOBL)) = 0 Then
                For Each objItem As Item In mobjInNonPayment.Items
                    strMAWBOBL = objItem.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return strMAWBOBL
        End Get
    End Property

    ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            Dim strHAWBHBL As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                strHAWBHBL = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return strHAWBHBL
        End Get
    End Property

    ''' <summary>
    ''' Prefers the release location's name and address when it holds any non-space character,
    ''' otherwise returns the release location code. Cargo is read without a Nothing check.
    ''' </summary>
    ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            If Len(Trim(mobjInNonPayment.Cargo.ReleaseLocationNameAddress)) <> 0 Then
                Return mobjInNonPayment.Cargo.ReleaseLocationNameAddress
            Else
                Return mobjInNonPayment.Cargo.ReleaseLocationCode
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same preference rule for the receipt location: name and address first, then the code.
    ''' </summary>
    ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            If Len(Trim(mobjInNonPayment.Cargo.ReceiptLocationNameAddress)) <> 0 Then
                Return mobjInNonPayment.Cargo.ReceiptLocationNameAddress
            Else
                Return mobjInNonPayment.Cargo.ReceiptLocationCode
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses only the first item's GoodsServicesTaxPercent, converted with its default ToString, so
    ''' different rates on later items are not reflected.
    ''' </summary>
    ReadOnly Property HeaderGSTRate() As String
        Get
            Dim strGSTRate As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                strGSTRate = objItem.GoodsServicesTaxPercent.ToString
                Exit For
            Next
            Return strGSTRate
        End Get
    End Property

    ''' <summary>
    ''' Read straight from the permit record, with no Nothing guard.
    ''' </summary>
    ReadOnly Property HeaderCertificateNumber() As String
        Get
            Return mobjPermit.CertificateNumber
        End Get
    End Property

    ''' <summary>
    ''' Unlike HeaderInMAWBOBL and HeaderOBLMAWB, this stops at the first "IN" transport. With two
    ''' inbound transports the results can therefore differ, and there is no item fallback.
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim strInCarrierDocumentNumber As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strInCarrierDocumentNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return strInCarrierDocumentNumber
        End Get
    End Property

    ''' <summary>
    ''' First "OU" transport's MAWBOUCROBLNumber, with no fallback to item values.
    ''' </summary>
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim strOutCarrierDocumentNumber As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strOutCarrierDocumentNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return strOutCarrierDocumentNumber
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim strInHAWBHBL As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                strInHAWBHBL = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return strInHAWBHBL
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim strOutHAWBHBL As String = ""
            For Each objItem As Item In mobjInNonPayment.Items
                strOutHAWBHBL = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return strOutHAWBHBL
        End Get
    End Property

    ''' <summary>
    ''' Joins the three name lines of the first "IM" party with no separator. For example, lines
    ''' "AB", "CD" and "" give "ABCD".
    ''' </summary>
    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim strImporterName As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "IM" Then
                    strImporterName = (objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3)
                    Exit For
                End If
            Next
            Return strImporterName
        End Get
    End Property

    ''' <summary>
    ''' Builds "VesselName/TransportID" from the first "IN" transport. The slash is kept only when
    ''' the vessel name is non-empty.
    ''' </summary>
    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim strInVesselName As String = ""
            Dim strFlightVoyageNo As String = ""
            Dim strFileVoyageNo As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "IN" Then
                    strInVesselName = objTransport.VesselName
                    strFlightVoyageNo = objTransport.TransportID
                    strFileVoyageNo = "/"
                    Exit For
                End If
            Next
            ' An empty vessel name removes the slash, so a transport with no vessel name and
            ' TransportID "X1" returns "X1" rather than "/X1". With no inbound transport the
            ' result is "".
            If strInVesselName.Length = 0 Then
                strFileVoyageNo = ""
            End If
            Return strInVesselName + strFileVoyageNo + strFlightVoyageNo
        End Get
    End Property

    ''' <summary>
    ''' Joins all three name lines of the first "EX" party with no separator, or returns "" when
    ''' there is none.
    ''' </summary>
    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim strExporterName As String = ""
            For Each objParty As Party In mobjInNonPayment.Parties
                If objParty.Type = "EX" Then
                    strExporterName = (objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3)
                    Exit For
                End If
            Next
            Return strExporterName
        End Get
    End Property

    ''' <summary>
    ''' Outbound version of HeaderInVesselName, using the first "OU" transport and the same rule for
    ''' dropping the slash.
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim strOutVesselName As String = ""
            Dim strFlightVoyageNo As String = ""
            Dim strFileVoyageNo As String = ""
            For Each objTransport As Transport In mobjInNonPayment.Transports
                If objTransport.Direction = "OU" Then
                    strOutVesselName = objTransport.VesselName
                    strFlightVoyageNo = objTransport.TransportID
                    strFileVoyageNo = "/"
                    Exit For
                End If
            Next
            If strOutVesselName.Length = 0 Then
                strFileVoyageNo = ""
            End If
            Return strOutVesselName + strFileVoyageNo + strFlightVoyageNo
        End Get
    End Property

    ''' <summary>
    ''' Each pass overwrites the result, so only the last invoice's three supplier or manufacturer
    ''' lines are returned, joined with no separator. No invoices gives "".
    ''' </summary>
    Public ReadOnly Property HeaderSupplierManufacturerName() As String
        Get
            Dim strManufacturerName As String = ""
            For Each objInvoice As Invoice In mobjInNonPayment.Invoices
                strManufacturerName = objInvoice.SupplierManufacturerName1 + _
                                    objInvoice.SupplierManufacturerName2 + _
                                    objInvoice.SupplierManufacturerName3
            Next
            Return strManufacturerName
        End Get
    End Property
    ''' <summary>
    ''' The separate Name1, Name2 and Name3 getters also take their value from the last invoice.
    ''' </summary>
    Public ReadOnly Property HeaderSupplierManufacturerName1() As String
        Get
            Dim strManufacturerName As String = ""
            For Each objInvoice As Invoice In mobjInNonPayment.Invoices
                strManufacturerName = objInvoice.SupplierManufacturerName1
            Next
            Return strManufacturerName
        End Get
    End Property

    Public ReadOnly Property HeaderSupplierManufacturerName2() As String
        Get
            Dim strManufacturerName As String = ""
            For Each objInvoice As Invoice In mobjInNonPayment.Invoices
                strManufacturerName = objInvoice.SupplierManufacturerName2
            Next
            Return strManufacturerName
        End Get
    End Property

    Public ReadOnly Property HeaderSupplierManufacturerName3() As String
        Get
            Dim strManufacturerName As String = ""
            For Each objInvoice As Invoice In mobjInNonPayment.Invoices
                strManufacturerName = objInvoice.SupplierManufacturerName3
            Next
            Return strManufacturerName
        End Get
    End Property

    ''' <summary>
    ''' The only getter based on the update record. It returns "" when mobjUpdate is Nothing.
    ''' </summary>
    ReadOnly Property HeaderUpdateIndicatorCode() As String
        Get
            Dim strUpdateIndicatorCode As String = ""
            If Not mobjUpdate Is Nothing Then
                strUpdateIndicatorCode = mobjUpdate.UpdateIndicatorCode
            End If
            Return strUpdateIndicatorCode
        End Get
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Declared for subscribers to receive a BusinessErrors collection. No method in this class
    ''' raises it.
    ''' </summary>
    Public Event Errs(ByVal obj As BusinessErrors)

#End Region

#Region " Methods "

    ''' <summary>
    ''' Creates empty child objects with no keys. Unlike the keyed constructors, it does not create
    ''' mobjRules or register any broken rule.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        mobjInNonPayment = New InNonPayment

        mobjUpdate = New Update
        mobjRefund = New Refund
        mobjPermit = New Permit
    End Sub

    ''' <summary>
    ''' Keyed constructor. All four children get the same job number, CR number and user ID. Update
    ''' and Refund also receive True as a fourth argument, which Permit does not.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        MyBase.New()

        'InHeader
        mobjRules = New TradEConnectUC.BrokenRules
        mobjInNonPayment = New InNonPayment(strJobNumber, strCRNumber, strUserID)

        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund = New Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)

        ' Registers "JobNumber" as broken straight away, so a new keyed object starts out failing
        ' that rule until the base class's rule handling clears it.
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    ''' <summary>
    ''' Same as the three-key constructor, except that the message type is passed only to the
    ''' declaration. The update, refund and permit records are still keyed by three values.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        MyBase.New()

        'InHeader
        mobjRules = New TradEConnectUC.BrokenRules
        mobjInNonPayment = New InNonPayment(strJobNumber, strCRNumber, strUserID, strMessageType)

        mobjUpdate = New Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund = New Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)

        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    ''' <summary>
    ''' Joins the four TradeNetMessage keys with no delimiter. For example, "J1", "C1", "U1" and
    ''' "INPUPD" give "J1C1U1INPUPD", so distinct key sets can produce the same string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return InNonPayment.TradeNetMessage.JobNumber & _
               InNonPayment.TradeNetMessage.CRNumber & _
               InNonPayment.TradeNetMessage.UserID & _
               InNonPayment.TradeNetMessage.MessageType
    End Function

    ''' <summary>
    ''' Loads the declaration first and then each child in turn. Every child must have its
    ''' JobNumber, CRNumber and UserID set before its parameterless LoadRecord runs, because that
    ''' call takes its keys from those properties.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' Keys are passed as arguments here, while the other three children receive them through
        ' properties.
        mobjInNonPayment.LoadRecord(strJobNumber, strCRNumber, strUserID)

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
    ''' Loads a specific message type of the declaration. The update, refund and permit records are
    ''' still looked up by the three common keys only.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        mobjInNonPayment.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)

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
    ''' Restamps the declaration tree with strJobNumber and returns it. When InNonPayment is
    ''' Nothing, a new empty InNonPayment is returned with nothing renumbered.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String) As InNonPayment

        Dim objDuplicatedRecord As New InNonPayment

        ' The assignment that follows copies the reference, not the object, so every change below
        ' is also made to this aggregate's own InNonPayment, and the returned object is that same
        ' instance.
        If Not Me.InNonPayment Is Nothing Then

            'duplicate a current record
            objDuplicatedRecord = Me.InNonPayment

            'declare sub records
            Dim i As Integer = 0
            Dim j As Integer = 0
            Dim y As Integer = 0
            Dim z As Integer = 0

            'declare sub sub records
            Dim x As Integer = 0

            With objDuplicatedRecord
                If Not .TradeNetMessage Is Nothing Then
                    .TradeNetMessage.JobNumber = strJobNumber
                    ' The duplicate is marked as message type "INPUPD" on both the TradeNetMessage
                    ' and the Header.
                    .TradeNetMessage.MessageType = "INPUPD"
                End If
                If Not .Header Is Nothing Then
                    .Header.JobNumber = strJobNumber
                    .Header.MessageType = "INPUPD"
                    ' UCRDate comes from the first eight characters of the new job number and
                    ' UCRSequence from the last four. For example, "ABCDEFGH1234" gives "ABCDEFGH"
                    ' and "1234". Left and Right return the whole string when it is shorter, so
                    ' for short job numbers the two values overlap.
                    .Header.UCRDate = Left(strJobNumber, 8)
                    .Header.UCRSequence = Right(strJobNumber, 4)
                    ' MessageReference is set to the full new job number.
                    .Header.MessageReference = strJobNumber
                End If
                If Not .HeaderRemarks Is Nothing Then
                    ' Each child collection is checked for Nothing before it is renumbered. An
                    ' empty collection gives a loop from 0 to -1, which does nothing.
                    For i = 0 To .HeaderRemarks.Count - 1
                        .HeaderRemarks(i).JobNumber = strJobNumber
                    Next
                End If
                If Not .HeaderCustomsProcedureCodes Is Nothing Then
                    For i = 0 To .HeaderCustomsProcedureCodes.Count - 1
                        .HeaderCustomsProcedureCodes(i).JobNumber = strJobNumber
                        ' Nested processing codes under each procedure code are renumbered too.
                        ' This inner collection is not checked for Nothing the way the outer one
                        ' is.
                        For j = 0 To .HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes.Count - 1
                            .HeaderCustomsProcedureCodes(i).HeaderCustomsProcessingCodes(j).JobNumber = strJobNumber
                        Next
                    Next
                End If
                If Not .Cargo Is Nothing Then
                    .Cargo.JobNumber = strJobNumber
                    ' Packing types "1", "2" and "4" are remapped to "5", and "3" is remapped to
                    ' "9". Any other value, including "5" and "9" themselves, is left as it is.
                    Select Case .Cargo.CargoPackingType
                        Case "1", "2", "4"
                            .Cargo.CargoPackingType = "5"
                        Case "3"
                            .Cargo.CargoPackingType = "9"
                    End Select
                End If
                If Not .CargoTransportEquipments Is Nothing Then
                    For i = 0 To .CargoTransportEquipments.Count - 1
                        .CargoTransportEquipments(i).JobNumber = strJobNumber
                    Next
                End If
                If Not .Transports Is Nothing Then
                    For i = 0 To .Transports.Count - 1
                        .Transports(i).JobNumber = strJobNumber
                    Next
                End If
                If Not .Parties Is Nothing Then
                    For i = 0 To .Parties.Count - 1
                        .Parties(i).JobNumber = strJobNumber
                    Next
                End If
                If Not .Licences Is Nothing Then
                    For i = 0 To .Licences.Count - 1
                        .Licences(i).JobNumber = strJobNumber
                    Next
                End If
                If Not .SupportingDocRefs Is Nothing Then
                    For i = 0 To .SupportingDocRefs.Count - 1
                        .SupportingDocRefs(i).JobNumber = strJobNumber
                    Next
                End If
                If Not .Invoices Is Nothing Then
                    For i = 0 To .Invoices.Count - 1
                        .Invoices(i).JobNumber = strJobNumber
                    Next
                End If
                ' Items are renumbered down three levels. Each item's descriptions, marks and
                ' numbers, and CASC products are updated, and then each CASC product's additional
                ' records, with a Nothing check at every level.
                If Not .Items Is Nothing Then
                    For i = 0 To .Items.Count - 1
                        .Items(i).JobNumber = strJobNumber
                        If Not .Items(i).ItemDescriptions Is Nothing Then
                            For j = 0 To .Items(i).ItemDescriptions.Count - 1
                                .Items(i).ItemDescriptions(j).JobNumber = strJobNumber
                            Next
                        End If
                        If Not .Items(i).ItemMarksAndNumbers Is Nothing Then
                            For z = 0 To .Items(i).ItemMarksAndNumbers.Count - 1
                                .Items(i).ItemMarksAndNumbers(z).JobNumber = strJobNumber
                            Next
                        End If
                        If Not .Items(i).ItemCASCProducts Is Nothing Then
                            For y = 0 To .Items(i).ItemCASCProducts.Count - 1
                                .Items(i).ItemCASCProducts(y).JobNumber = strJobNumber
                                If Not .Items(i).ItemCASCProducts(y).ItemCASCProductAdditionals Is Nothing Then
                                    ' The loop variables are named by nesting level: i for the
                                    ' item, y for the product and x for the additional record.
                                    For x = 0 To .Items(i).ItemCASCProducts(y).ItemCASCProductAdditionals.Count - 1
                                        .Items(i).ItemCASCProducts(y).ItemCASCProductAdditionals(x).JobNumber = strJobNumber
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If
                If Not .Summary Is Nothing Then
                    .Summary.JobNumber = strJobNumber
                End If
            End With

        End If

        ' The result is the same object as InNonPayment whenever that was set, and a new empty
        ' declaration otherwise.
        Return objDuplicatedRecord

    End Function

    ''' <summary>
    ''' Deletes through the data component, keyed by the job number, CR number, user ID and message
    ''' type taken from the TradeNetMessage. Any exception from building the keys or from the call
    ''' is rethrown to the caller.
    ''' </summary>
    Public Sub Delete()

        Try
            Dim objDAO As QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit = New QuareVel.DC.InNonPaymentUpdatePermitDC
            objDAO.Delete(Me.InNonPayment.TradeNetMessage.JobNumber, Me.InNonPayment.TradeNetMessage.CRNumber, Me.InNonPayment.TradeNetMessage.UserID, Me.InNonPayment.TradeNetMessage.MessageType)
            objDAO = Nothing
        Catch ex As Exception
            Throw (ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the declaration first and then the update, refund and permit records in that order. An
    ''' exception stops the sequence, so earlier saves stay in place and later ones are skipped.
    ''' </summary>
    Public Sub Save()

        mobjInNonPayment.Save()
        mobjUpdate.Save()
        mobjRefund.Save()
        mobjPermit.Save()

    End Sub
    ''' <summary>
    ''' Loads a fresh copy of the stored record by the four current header keys and resends it with
    ''' message type "INPUPT". If the load throws, the in-memory record is saved instead with that
    ''' message type. The permit and update records are updated afterwards in both cases.
    ''' </summary>
    Public Sub Update()
        ' A separate instance is loaded so that the resend uses stored data and leaves
        ' mobjInNonPayment unchanged when the load succeeds.
        Dim objDataIn As New InNonPayment
        Dim blnLoaded As Boolean = False
        Try
            ' Looks up the stored record using the current header's four key values, including the
            ' current message type, before switching that message type to "INPUPT".
            objDataIn.LoadRecord(mobjInNonPayment.HeaderJobNumber, mobjInNonPayment.HeaderCRNumber, mobjInNonPayment.HeaderUserID, mobjInNonPayment.HeaderMessageType)
            objDataIn.Header.MessageType = "INPUPT"
            blnLoaded = True
        Catch
            ' Fallback path. The in-memory record itself is switched to "INPUPT" and saved in
            ' place of the resend.
            mobjInNonPayment.Header.MessageType = "INPUPT"
            mobjInNonPayment.Save()
        End Try
        ' Kept outside the Try, so an exception thrown by Update is not caught and does not
        ' trigger the fallback save.
        If blnLoaded Then objDataIn.Update()

        ' Runs whether the load worked or the fallback ran. The permit is updated before the
        ' update record.
        mobjPermit.Update()
        mobjUpdate.Update()
    End Sub

    ''' <summary>
    ''' Loads the stored record by job number, CR number and user ID only. It then copies the
    ''' current header message type onto both its TradeNetMessage and its Header before updating. A
    ''' failed load falls back to saving the in-memory record, and the permit and update records
    ''' are still updated.
    ''' </summary>
    Public Sub Update_MessageType()
        ' Same structure as Update, except that the load key leaves out the message type and the
        ' current message type is copied onto the loaded record.
        Dim objDataIn As New InNonPayment
        Dim blnLoaded As Boolean = False
        Try
            ' A three-key lookup, so the record found does not depend on the current message type.
            objDataIn.LoadRecord(mobjInNonPayment.HeaderJobNumber, mobjInNonPayment.HeaderCRNumber, mobjInNonPayment.HeaderUserID)
            objDataIn.TradeNetMessage.MessageType = mobjInNonPayment.HeaderMessageType
            objDataIn.Header.MessageType = mobjInNonPayment.HeaderMessageType
            blnLoaded = True
        Catch
            ' The fallback saves the in-memory record without changing its message type.
            mobjInNonPayment.Save()
        End Try
        ' Called outside the Try for the same reason as in Update: its failures propagate to the
        ' caller instead of triggering the fallback save.
        If blnLoaded Then objDataIn.Update_MessageType()

        ' The permit and update records are refreshed in the same order as in Update, on both
        ' paths.
        mobjPermit.Update()
        mobjUpdate.Update()
    End Sub
#End Region

End Class
