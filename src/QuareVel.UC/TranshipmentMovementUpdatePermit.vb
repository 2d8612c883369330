' Bundles one transhipment movement with its update, refund and permit records, all keyed by the
' same job number, CR number and user ID, and exposes them as flat string properties. The
' constructors and LoadRecord build or reload the four parts from those keys. Save, Update and
' Update_MessageType then work through the parts in a fixed order, movement first and permit last,
' so an exception from one part stops the parts after it. Most read-only Header properties take a
' value from the movement's header, from its transports filtered by a Direction of "IN" or "OU",
' from its parties filtered by a Type code, from its first item or from its summary.
' DuplicateRecord rewrites the job number throughout the held movement and returns it, and Delete
' removes the stored record through a data component using the TradeNetMessage keys.
Option Strict Off
Option Explicit On

Imports TradEConnectUC
Imports QuareVel.Shared
Imports CalnoRix.Utilities

''' <summary>
''' The four child objects below hold all of the state; Loading, mblnDirty and mobjRules are used
''' here but are not declared in this class.
''' </summary>
Public Class TranshipmentMovementUpdatePermit
    Inherits TradEConnectUC.BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    Private msTranshipmentMovementUpdatePermit As QuareVel.Shared.Structures.structTranshipmentMovementUpdatePermit

    ''' <summary>
    ''' Every constructor fills all four fields, so none of them is Nothing after construction. The
    ''' keyed LoadRecord overloads reload the movement in place but replace the update, refund and
    ''' permit fields with new instances.
    ''' </summary>
    Private mobjTranshipmentMovement As UC.TranshipmentMovement
    Private mobjUpdate As UC.Update
    Private mobjRefund As UC.Refund
    Private mobjPermit As UC.Permit

#Region " Public Properties "

    Public Property TranshipmentMovement() As UC.TranshipmentMovement
        Get
            Return Me.mobjTranshipmentMovement
        End Get
        Set(ByVal Value As UC.TranshipmentMovement)
            mobjTranshipmentMovement = Value
            ' The dirty flag is raised only outside a load, so sub-objects assigned while Loading
            ' is set do not mark the object as changed; setting them from caller code does.
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property UpdateTranshipmentMovement() As UC.Update
        Get
            Return Me.mobjUpdate
        End Get
        Set(ByVal Value As UC.Update)
            mobjUpdate = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Refund() As UC.Refund
        Get
            Return Me.mobjRefund
        End Get
        Set(ByVal Value As UC.Refund)
            mobjRefund = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Permit() As UC.Permit
        Get
            Return Me.mobjPermit
        End Get
        Set(ByVal Value As UC.Permit)
            mobjPermit = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' When no movement is held, returns an empty string rather than throwing, the same as the
    ''' header pass-through properties that follow.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.TradeNetMessage.MessageStatus
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' From here to HeaderTimeStamp, each property passes one movement header field through
    ''' unchanged, or returns an empty string when the movement field is Nothing.
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.JobNumber
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CRNumber
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.UserID
            End If
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' The guard tests the movement, but the value comes from the permit object, not from the
    ''' movement header.
    ''' </summary>
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjPermit.PermitNumber
            End If
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.MessageReference
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.UCRID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.UCRDate
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.UCRSequence
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.DeclarantID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.IssuingAuthorityID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.MessageType
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.DeclarationType
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.ApplicationType
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.DeclarationIndicator
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.PreviousPermitNumber
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation1
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation2
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation3
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation4
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CertificateAdditionalInformation5
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.AdditionalRecipientID1
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.AdditionalRecipientID2
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.AdditionalRecipientID3
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.BankerGuaranteeCode
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CancellationReasonCode
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.StrategicGoodsIndicator
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.CompleteIndicator
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.TaskID
            End If
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If mobjTranshipmentMovement IsNot Nothing Then
                Return mobjTranshipmentMovement.Header.TimeStamp
            End If
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The loop does not stop at a match, so if more than one transport has Direction "IN", the
    ''' last one's TransportID is returned. With no match the result is an empty string.
    ''' </summary>
    Public ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    strReturnValue = objTransport.TransportID
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Uses the same last-match rule as HeaderVesselFlightNumber, applied to ArrivalDate of the
    ''' "IN" transports.
    ''' </summary>
    Public ReadOnly Property HeaderArrivalDate() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    ' CalnoRixConstant.MinDate() serves as the unset value here, and it is shown
                    ' as an empty string rather than as a formatted date.
                    If objTransport.ArrivalDate = CalnoRixConstant.MinDate() Then
                        strReturnValue = ""
                    Else
                        ' Parts are joined without zero padding: day 5 of month 3 gives "5/3/"
                        ' followed by the year, not "05/03/".
                        strReturnValue = objTransport.ArrivalDate.Day.ToString & "/" & objTransport.ArrivalDate.Month.ToString & "/" & objTransport.ArrivalDate.Year.ToString
                    End If
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Takes PartyName1 from the last party whose Type is "IM". Name2 and Name3 below use the same
    ''' rule, so all three come from the same party.
    ''' </summary>
    Public ReadOnly Property HeaderImporterPartyName1() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "IM" Then
                    strReturnValue = objParty.PartyName1
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName2() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "IM" Then
                    strReturnValue = objParty.PartyName2
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderImporterPartyName3() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "IM" Then
                    strReturnValue = objParty.PartyName3
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Returns MAWBOUCROBLNumber of the last "IN" transport with no item fallback, unlike
    ''' HeaderInMAWBOBL further down.
    ''' </summary>
    Public ReadOnly Property HeaderOBLMAWB() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    strReturnValue = objTransport.MAWBOUCROBLNumber
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Gives the same value as HeaderInPortOfLoading: LoadingPort of the last "IN" transport.
    ''' </summary>
    Public ReadOnly Property HeaderLoadingPort() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    strReturnValue = objTransport.LoadingPort
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Reads the permit directly, with no movement check. An approval date equal to MinDate() gives
    ''' an empty string, and any other date is formatted day/month/year without padding.
    ''' </summary>
    Public ReadOnly Property HeaderApprovalDate() As String
        Get
            If mobjPermit.PermitApprovalDate = CalnoRixConstant.MinDate() Then
                Return ""
            Else
                Return mobjPermit.PermitApprovalDate.Day.ToString & "/" & mobjPermit.PermitApprovalDate.Month.ToString & "/" & mobjPermit.PermitApprovalDate.Year.ToString
            End If
        End Get
    End Property
    ''' <summary>
    ''' These three read the name parts of the last party with Type "CG".
    ''' </summary>
    Public ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "CG" Then
                    strReturnValue = objParty.PartyName1
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "CG" Then
                    strReturnValue = objParty.PartyName2
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "CG" Then
                    strReturnValue = objParty.PartyName3
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' The digit placeholders force exactly two decimals and no leading zero. For example, 1234.5
    ''' becomes "1234.50", and 0 becomes ".00".
    ''' </summary>
    Public ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            Return Format(mobjTranshipmentMovement.Summary.TotalCIFFOBAmount, "#############.00").ToString()
        End Get
    End Property

    Public ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            Return Format(mobjTranshipmentMovement.Summary.TotalCustomsDutyAmount, "#############.00").ToString()
        End Get
    End Property

    Public ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            Return Format(mobjTranshipmentMovement.Summary.TotalExciseDutyAmount, "#############.00").ToString()
        End Get
    End Property
    Public ReadOnly Property HeaderTotalGST() As String
        Get
            Return Format(mobjTranshipmentMovement.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString()
        End Get
    End Property
    Public ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            Return Format(mobjTranshipmentMovement.Summary.TotalAmountPayable, "#############.00").ToString()
        End Get
    End Property
    ''' <summary>
    ''' The item count is converted as a plain integer, without the two-decimal format used by the
    ''' totals above.
    ''' </summary>
    Public ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            Return mobjTranshipmentMovement.Summary.NumberOfItems.ToString
        End Get
    End Property

    ''' <summary>
    ''' These three read the name parts of the last party with Type "CA".
    ''' </summary>
    Public ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "CA" Then
                    strReturnValue = objParty.PartyName1
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "CA" Then
                    strReturnValue = objParty.PartyName2
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "CA" Then
                    strReturnValue = objParty.PartyName3
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' These three read the name parts of the last party with Type "EX".
    ''' </summary>
    Public ReadOnly Property HeaderExporterPartyName1() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "EX" Then
                    strReturnValue = objParty.PartyName1
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName2() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "EX" Then
                    strReturnValue = objParty.PartyName2
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderExporterPartyName3() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "EX" Then
                    strReturnValue = objParty.PartyName3
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Gives the same result as HeaderVesselFlightNumber: TransportID of the last "IN" transport.
    ''' </summary>
    Public ReadOnly Property HeaderInVesselFlightNumber() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    strReturnValue = objTransport.TransportID
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            Dim strReturnValue As String = ""
            ' Exit For after the first pass makes this loop a first-element lookup. An empty item
            ' list leaves the result as an empty string.
            For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                strReturnValue = objItem.CountryOrigin
                Exit For
            Next
            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderInPortOfLoading() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    strReturnValue = objTransport.LoadingPort
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' First takes the last "IN" transport's master number, then falls back to the first item's
    ''' inbound number when the transport value is missing.
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOBL() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    strReturnValue = objTransport.MAWBOUCROBLNumber
                End If
            Next

            ' Len(Trim(...)) treats Nothing, "" and whitespace-only values alike. For example, a
            ' transport value of "   " is replaced by the first item's InMAWBOUCROBLNumber.
            If Len(Trim(strReturnValue)) = 0 Then
                For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                    strReturnValue = objItem.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Returns InHAWBHUCRHBLNumber of the first item only, or an empty string when there are no
    ''' items.
    ''' </summary>
    Public ReadOnly Property HeaderInHAWBHBL() As String
        Get
            Dim strReturnValue As String = ""

            For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                strReturnValue = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Outbound counterpart of HeaderInVesselFlightNumber: it matches transports with Direction
    ''' "OU", and the last match wins.
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "OU" Then
                    strReturnValue = objTransport.TransportID
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' FinalDestinationCountry of the last "OU" transport.
    ''' </summary>
    Public ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "OU" Then
                    strReturnValue = objTransport.FinalDestinationCountry
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' DischargePort of the last "OU" transport.
    ''' </summary>
    Public ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "OU" Then
                    strReturnValue = objTransport.DischargePort
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    Public ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "OU" Then
                    strReturnValue = objTransport.MAWBOUCROBLNumber
                End If
            Next

            ' Applies the same blank test and first-item fallback as HeaderInMAWBOBL, using
            ' OutMAWBOUCROBLNumber.
            If Len(Trim(strReturnValue)) = 0 Then
                For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                    strReturnValue = objItem.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If

            Return strReturnValue

        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            Dim strReturnValue As String = ""

            For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                strReturnValue = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' The name/address text is preferred. The location code is returned only when that text is
    ''' blank or whitespace, so a code is never combined with an address.
    ''' </summary>
    Public ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            If Len(Trim(mobjTranshipmentMovement.Cargo.ReleaseLocationNameAddress)) <> 0 Then
                Return mobjTranshipmentMovement.Cargo.ReleaseLocationNameAddress
            Else
                Return mobjTranshipmentMovement.Cargo.ReleaseLocationCode
            End If

        End Get
    End Property
    ''' <summary>
    ''' Same preference as HeaderPlaceOfRelease, applied to the receipt location fields.
    ''' </summary>
    Public ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            If Len(Trim(mobjTranshipmentMovement.Cargo.ReceiptLocationNameAddress)) <> 0 Then
                Return mobjTranshipmentMovement.Cargo.ReceiptLocationNameAddress
            Else
                Return mobjTranshipmentMovement.Cargo.ReceiptLocationCode
            End If

        End Get
    End Property
    ''' <summary>
    ''' Only the first item's tax percent is reported, converted with default ToString formatting
    ''' rather than the two-decimal pattern used for the totals.
    ''' </summary>
    Public ReadOnly Property HeaderGSTRate() As String
        Get
            Dim strReturnValue As String = ""

            For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                strReturnValue = objItem.GoodsServicesTaxPercent.ToString()
                Exit For
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Passed straight through from the permit.
    ''' </summary>
    Public ReadOnly Property HeaderCertificateNumber() As String
        Get
            Return mobjPermit.CertificateNumber
        End Get
    End Property

    ''' <summary>
    ''' Unlike HeaderInMAWBOBL, this stops at the first "IN" transport and has no fallback to the
    ''' items.
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "IN" Then
                    strReturnValue = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Stops at the first "OU" transport and has no item fallback.
    ''' </summary>
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim strReturnValue As String = ""

            For Each objTransport As UC.Transport In mobjTranshipmentMovement.Transports
                If objTransport.Direction = "OU" Then
                    strReturnValue = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next

            Return strReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Returns the same value as HeaderInHAWBHBL, from the first item.
    ''' </summary>
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim strReturnValue As String = ""

            For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                strReturnValue = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next

            Return strReturnValue
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim strReturnValue As String = ""

            For Each objItem As UC.Item In mobjTranshipmentMovement.Items
                strReturnValue = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Uses the first "IM" party rather than the last, and joins the three name parts with no
    ''' separator. For example, "ALPHA " + "TRADING" + "" gives "ALPHA TRADING".
    ''' </summary>
    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "IM" Then
                    strReturnValue = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                    Exit For
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Uses the first "IN" transport and returns vessel name, a slash, then TransportID. For
    ''' example, "ALPHA" and "V12" give "ALPHA/V12". With no "IN" transport the result is an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim strCellText As String = ""
            Dim strVoyageText As String = ""
            Dim strBackSlash As String = ""

            For Each objItem As UC.Transport In mobjTranshipmentMovement.Transports
                If objItem.Direction = "IN" Then
                    strCellText = objItem.VesselName
                    strVoyageText = objItem.TransportID
                    strBackSlash = "/"
                    Exit For
                End If
            Next
            ' Without a vessel name the slash is dropped, so the result is just the TransportID,
            ' such as "V12".
            If strCellText.Length = 0 Then
                strBackSlash = ""
            End If
            Return strCellText & strBackSlash & strVoyageText
        End Get
    End Property
    ''' <summary>
    ''' Uses the first party with Type "EX" and joins its three name parts with no separator, the
    ''' same way as HeaderImporterName.
    ''' </summary>
    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim strReturnValue As String = ""

            For Each objParty As UC.Party In mobjTranshipmentMovement.Parties
                If objParty.Type = "EX" Then
                    strReturnValue = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                    Exit For
                End If
            Next

            Return strReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Outbound counterpart of HeaderInVesselName. It uses the first "OU" transport, and the slash
    ''' is omitted when the vessel name is empty.
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim strCellText As String = ""
            Dim strVoyageText As String = ""
            Dim strBackSlash As String = ""

            For Each objItem As UC.Transport In mobjTranshipmentMovement.Transports
                If objItem.Direction = "OU" Then
                    strCellText = objItem.VesselName
                    strVoyageText = objItem.TransportID
                    strBackSlash = "/"
                    Exit For
                End If
            Next
            If strCellText.Length = 0 Then
                strBackSlash = ""
            End If
            Return strCellText & strBackSlash & strVoyageText

        End Get
    End Property
    ''' <summary>
    ''' Returns an empty string when no update object is held; otherwise it passes
    ''' UpdateIndicatorCode through.
    ''' </summary>
    Public ReadOnly Property HeaderUpdateIndicatorCode() As String
        Get
            Dim strReturnValue As String = ""

            If mobjUpdate IsNot Nothing Then
                strReturnValue = mobjUpdate.UpdateIndicatorCode
            End If

            Return strReturnValue
        End Get
    End Property
#End Region

#Region "Constructors and Finialise"

    ''' <summary>
    ''' Creates four empty parts with no keys. Unlike the keyed constructors, it does not create
    ''' mobjRules or flag any rule.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjTranshipmentMovement = New UC.TranshipmentMovement()
        mobjUpdate = New UC.Update()
        mobjRefund = New UC.Refund()
        mobjPermit = New UC.Permit()
    End Sub

    ''' <summary>
    ''' All four parts are built from the same three keys. Update and Refund also receive True as a
    ''' fourth argument, and the permit does not.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.New()

        mobjRules = New BrokenRules()
        mobjTranshipmentMovement = New UC.TranshipmentMovement(strJobNumber, strCRNumber, strUserID)
        mobjUpdate = New UC.Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund = New UC.Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjPermit = New UC.Permit(strJobNumber, strCRNumber, strUserID)

        With mobjRules
            ' JobNumber is passed to BrokenRule with True as soon as a keyed object is
            ' constructed.
            .BrokenRule("JobNumber", True)
        End With

    End Sub

    ''' <summary>
    ''' The message type reaches only the movement. Update, refund and permit are still keyed by
    ''' job, CR and user alone, the same as in the three-key constructor.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.New()

        mobjRules = New BrokenRules()
        mobjTranshipmentMovement = New UC.TranshipmentMovement(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate = New UC.Update(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund = New UC.Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjPermit = New UC.Permit(strJobNumber, strCRNumber, strUserID)

        With mobjRules
            .BrokenRule("JobNumber", True)
        End With

    End Sub

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Joins the four TradeNetMessage keys with no separator. For example, "J1", "C1", "U1" and
    ''' "M1" give "J1C1U1M1", so different key splits can produce the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.TranshipmentMovement.TradeNetMessage.JobNumber + Me.TranshipmentMovement.TradeNetMessage.CRNumber + Me.TranshipmentMovement.TradeNetMessage.UserID + Me.TranshipmentMovement.TradeNetMessage.MessageType
    End Function

    ''' <summary>
    ''' Loads the movement into the existing instance. The other three parts are rebuilt from the
    ''' keys and then loaded, so references to the old update, refund or permit objects held by
    ''' callers are not refreshed.
    ''' </summary>
    Public Overloads Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        mobjTranshipmentMovement.LoadRecord(strJobNumber, strCRNumber, strUserID)
        mobjUpdate = New UC.Update(strJobNumber, strCRNumber, strUserID, True)
        mobjUpdate.LoadRecord()
        mobjRefund = New UC.Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund.LoadRecord()
        mobjPermit = New UC.Permit(strJobNumber, strCRNumber, strUserID)
        mobjPermit.LoadRecord()
    End Sub
    ''' <summary>
    ''' Same as the three-key overload, except that the message type is passed to the movement load
    ''' only.
    ''' </summary>
    Public Overloads Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        mobjTranshipmentMovement.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjUpdate = New UC.Update(strJobNumber, strCRNumber, strUserID, True)
        mobjUpdate.LoadRecord()
        mobjRefund = New UC.Refund(strJobNumber, strCRNumber, strUserID, True)
        mobjRefund.LoadRecord()
        mobjPermit = New UC.Permit(strJobNumber, strCRNumber, strUserID)
        mobjPermit.LoadRecord()
    End Sub
    Public Function DuplicateRecord(ByVal strJobNumber As String) As UC.TranshipmentMovement
        ' This empty movement is returned unchanged only when no movement is held.
        Dim objReturn As UC.TranshipmentMovement = New UC.TranshipmentMovement

        If Not Me.TranshipmentMovement Is Nothing Then
            ' The assignment copies a reference, not the data, so every rewrite below also changes
            ' the movement this object holds. After the call, TranshipmentMovement reports the new
            ' job number.
            objReturn = Me.TranshipmentMovement

            Dim intA As Integer = 0
            Dim intB As Integer = 0
            Dim intC As Integer = 0
            Dim intD As Integer = 0
            Dim intE As Integer = 0

            If objReturn.TradeNetMessage IsNot Nothing Then
                objReturn.TradeNetMessage.JobNumber = strJobNumber
                ' The message type is set to the fixed code "TNPUPD" on both TradeNetMessage and
                ' Header, whatever it was before.
                objReturn.TradeNetMessage.MessageType = "TNPUPD"
            End If

            If objReturn.Header IsNot Nothing Then
                objReturn.Header.JobNumber = strJobNumber
                objReturn.Header.MessageType = "TNPUPD"
                ' The job number is split by position. For a 12-character job number such as
                ' "ABCDEFGH1234", UCRDate becomes "ABCDEFGH" and UCRSequence becomes "1234". If
                ' the number is shorter, Left and Right return the whole string.
                objReturn.Header.UCRDate = Left(strJobNumber, 8)
                objReturn.Header.UCRSequence = Right(strJobNumber, 4)
                objReturn.Header.MessageReference = strJobNumber

            End If

            ' Each child collection carries its own JobNumber, so every row is rewritten to match
            ' the new header key. A collection that is Nothing is skipped.
            If objReturn.HeaderRemarks IsNot Nothing Then
                For intA = 0 To objReturn.HeaderRemarks.Count - 1
                    objReturn.HeaderRemarks.Item(intA).JobNumber = strJobNumber
                Next
            End If

            If objReturn.HeaderCustomsProcedureCodes IsNot Nothing Then
                For intA = 0 To objReturn.HeaderCustomsProcedureCodes.Count - 1
                    objReturn.HeaderCustomsProcedureCodes.Item(intA).JobNumber = strJobNumber
                    ' The processing codes nested under each procedure code get the new job number
                    ' too.
                    For intB = 0 To objReturn.HeaderCustomsProcedureCodes.Item(intA).HeaderCustomsProcessingCodes.Count - 1
                        objReturn.HeaderCustomsProcedureCodes.Item(intA).HeaderCustomsProcessingCodes.Item(intB).JobNumber = strJobNumber
                    Next
                Next
            End If

            If objReturn.Cargo IsNot Nothing Then
                objReturn.Cargo.JobNumber = strJobNumber
                ' Packing types "1", "2" and "4" become "5", and "3" becomes "9". Any other value,
                ' including "5" and "9", is left unchanged, so running this again does not change
                ' the result.
                Select Case objReturn.Cargo.CargoPackingType
                    Case "1", "2", "4"
                        objReturn.Cargo.CargoPackingType = "5"
                    Case "3"
                        objReturn.Cargo.CargoPackingType = "9"
                End Select
            End If

            If objReturn.CargoTransportEquipments IsNot Nothing Then
                For intA = 0 To objReturn.CargoTransportEquipments.Count - 1
                    objReturn.CargoTransportEquipments(intA).JobNumber = strJobNumber
                Next
            End If

            If objReturn.Transports IsNot Nothing Then
                For intA = 0 To objReturn.Transports.Count - 1
                    objReturn.Transports.Item(intA).JobNumber = strJobNumber
                Next
            End If

            If objReturn.Parties IsNot Nothing Then
                For intA = 0 To objReturn.Parties.Count - 1
                    objReturn.Parties.Item(intA).JobNumber = strJobNumber
                Next
            End If

            If objReturn.Licences IsNot Nothing Then
                For intA = 0 To objReturn.Licences.Count - 1
                    objReturn.Licences.Item(intA).JobNumber = strJobNumber
                Next
            End If

            If objReturn.SupportingDocRefs IsNot Nothing Then
                For intA = 0 To objReturn.SupportingDocRefs.Count - 1
                    objReturn.SupportingDocRefs.Item(intA).JobNumber = strJobNumber
                Next
            End If

            ' Items go three levels deep: descriptions, marks and numbers, and CASC products, with
            ' each product's additionals updated inside the product loop.
            If objReturn.Items IsNot Nothing Then
                For intA = 0 To objReturn.Items.Count - 1
                    objReturn.Items.Item(intA).JobNumber = strJobNumber
                    For intB = 0 To objReturn.Items.Item(intA).ItemDescriptions.Count - 1
                        objReturn.Items.Item(intA).ItemDescriptions.Item(intB).JobNumber = strJobNumber
                    Next

                    For intC = 0 To objReturn.Items.Item(intA).ItemMarksAndNumbers.Count - 1
                        objReturn.Items.Item(intA).ItemMarksAndNumbers.Item(intC).JobNumber = strJobNumber
                    Next

                    For intD = 0 To objReturn.Items.Item(intA).ItemCASCProducts.Count - 1
                        objReturn.Items.Item(intA).ItemCASCProducts.Item(intD).JobNumber = strJobNumber
                        For intE = 0 To objReturn.Items.Item(intA).ItemCASCProducts.Item(intD).ItemCASCProductAdditionals.Count - 1
                            objReturn.Items.Item(intA).ItemCASCProducts.Item(intD).ItemCASCProductAdditionals.Item(intE).JobNumber = strJobNumber
                        Next
                    Next

                Next
            End If

            If objReturn.Summary IsNot Nothing Then
                objReturn.Summary.JobNumber = strJobNumber
            End If

        End If

        ' The returned object is the held movement itself when one exists, not a separate copy.
        Return objReturn
    End Function
    ''' <summary>
    ''' Deletes the stored record identified by the TradeNetMessage job, CR, user and message type.
    ''' The in-memory parts are left as they are, and any exception reaches the caller.
    ''' </summary>
    Public Sub Delete()
        Try
            ' The data component is created here and used through the shared interface.
            Dim objTranshipmentMovementUpdatePermit As QuareVel.Shared.Interfaces.ITranshipmentMovementUpdatePermit = New QuareVel.DC.TranshipmentMovementUpdatePermitDC
            objTranshipmentMovementUpdatePermit.Delete(Me.TranshipmentMovement.TradeNetMessage.JobNumber, Me.TranshipmentMovement.TradeNetMessage.CRNumber, Me.TranshipmentMovement.TradeNetMessage.UserID, Me.TranshipmentMovement.TradeNetMessage.MessageType)
            objTranshipmentMovementUpdatePermit = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Saves in a fixed order. If one Save throws, the parts after it are not saved, and the ones
    ''' already saved are not rolled back.
    ''' </summary>
    Public Sub Save()
        mobjTranshipmentMovement.Save()
        mobjUpdate.Save()
        mobjRefund.Save()
        mobjPermit.Save()
    End Sub
    ''' <summary>
    ''' Loads a fresh copy by the header's job, CR, user and message type, copies the message type
    ''' onto its header and updates it. If the load throws, the in-memory movement is saved instead
    ''' and that exception is not passed on; a failed update reaches the caller. Update, refund and
    ''' permit are updated in both cases, unless the fallback Save throws.
    ''' </summary>
    Public Sub Update()
        ' The fresh copy is loaded from the store using the in-memory header keys. Apart from the
        ' message type, edits made to mobjTranshipmentMovement are not carried into this copy.
        Dim objTranshipmentMovement As UC.TranshipmentMovement = New UC.TranshipmentMovement
        Dim blnLoaded As Boolean = False
        Try
            objTranshipmentMovement.LoadRecord(mobjTranshipmentMovement.HeaderJobNumber, mobjTranshipmentMovement.HeaderCRNumber, mobjTranshipmentMovement.HeaderUserID, mobjTranshipmentMovement.HeaderMessageType)
            ' Copying the message type back onto the loaded header makes it match the in-memory
            ' header before the copy is updated.
            objTranshipmentMovement.Header.MessageType = mobjTranshipmentMovement.HeaderMessageType
            blnLoaded = True
        Catch ex As Exception
            ' Used when the load throws, and stands in for updating the copy. blnLoaded stays
            ' False, so the Update of the copy is skipped.
            mobjTranshipmentMovement.Save()
        End Try
        ' The update goes through the loaded copy, not through mobjTranshipmentMovement. An
        ' exception here stops the three updates below.
        If blnLoaded Then objTranshipmentMovement.Update()


        ' Update, refund and permit are updated in this order whichever branch ran above.
        mobjUpdate.Update()
        mobjRefund.Update()
        mobjPermit.Update()
    End Sub
    ''' <summary>
    ''' Works like Update, but the fresh copy is loaded by job, CR and user only. The header's
    ''' message type is then written to both TradeNetMessage and Header before Update_MessageType
    ''' runs. If the load throws, the in-memory movement is saved instead.
    ''' </summary>
    Public Sub Update_MessageType()
        Dim objTradeNetMovement As UC.TranshipmentMovement = New UC.TranshipmentMovement
        Dim blnLoaded As Boolean = False
        Try
            ' Loading without a message type finds the copy by job, CR and user only, so a stored
            ' record under a different message type can still be matched.
            objTradeNetMovement.LoadRecord(mobjTranshipmentMovement.HeaderJobNumber, mobjTranshipmentMovement.HeaderCRNumber, mobjTranshipmentMovement.HeaderUserID)
            objTradeNetMovement.TradeNetMessage.MessageType = mobjTranshipmentMovement.HeaderMessageType
            objTradeNetMovement.Header.MessageType = mobjTranshipmentMovement.HeaderMessageType
            blnLoaded = True
        Catch ex As Exception
            mobjTranshipmentMovement.Save()
        End Try
        ' Runs only after a successful load. If the fallback Save ran instead, only the three
        ' updates below follow.
        If blnLoaded Then objTradeNetMovement.Update_MessageType()
        mobjUpdate.Update()
        mobjRefund.Update()
        mobjPermit.Update()
    End Sub
#End Region


End Class
