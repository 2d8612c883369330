''' <summary>
''' Wraps one certificate of origin, its permit and its permit approval conditions as a single
''' business object, keyed by job number, CR number and user ID. The keyed constructors or
''' LoadRecord fill the child references, and the many read-only Header properties then flatten the
''' certificate's header, parties, transports, items and summary, plus some permit fields, into
''' display strings. Save, Delete and Update call into the children in a fixed order: certificate
''' first, then permit, then the first approval condition where one is involved. DuplicateRecord
''' re-keys the attached certificate graph in place to a new job number. Assigning a child through
''' its setter marks the object dirty unless a load is in progress.
''' </summary>
Public Class CertificateOfOriginApproval
    Inherits TradEConnectUC.BusinessBase


#Region "Declaration"

    ''' <summary>
    ''' Declared Shadows, so it hides the base class's Errs event; handlers attached through a
    ''' reference typed as this class bind to this event rather than to the inherited one.
    ''' </summary>
    Public Shadows Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    Private msCertificateOfOriginApproval As QuareVel.Shared.Structures.structCertificateOfOriginApproval

    ''' <summary>
    ''' These child objects are shared by every getter and method below. The keyed constructors
    ''' create all three with the same job number, CR number and user ID. The parameterless
    ''' constructor leaves all three Nothing, and LoadRecord creates only the certificate and permit
    ''' if they are missing.
    ''' </summary>
    Private mobjCertificateOfOrigin As QuareVel.UC.CertificateOfOrigin
    Private mobjPermit As QuareVel.UC.Permit
    Private mobjPermitApprovalCondition As QuareVel.UC.PermitApprovalConditions

#End Region


#Region "Property"

    ''' <summary>
    ''' Setting this replaces the object that every Header getter, ToString, DuplicateRecord and
    ''' both update methods read from.
    ''' </summary>
    Public Property CertificateOfOrigin() As QuareVel.UC.CertificateOfOrigin
        Get
            Return mobjCertificateOfOrigin
        End Get
        Set(ByVal Value As QuareVel.UC.CertificateOfOrigin)
            mobjCertificateOfOrigin = Value
            ' Loading and mblnDirty come from the base class. Replacing the child while a load is
            ' running does not count as a change, so only assignments made outside a load set the
            ' dirty flag.
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    Public Property Header() As QuareVel.UC.Permit
        Get
            Return mobjPermit
        End Get
        Set(ByVal Value As QuareVel.UC.Permit)
            mobjPermit = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Save and Delete work only on the element at index 0 of this collection.
    ''' </summary>
    Public Property PermitApprovalCondition() As QuareVel.UC.PermitApprovalConditions
        Get
            Return mobjPermitApprovalCondition
        End Get
        Set(ByVal Value As QuareVel.UC.PermitApprovalConditions)
            mobjPermitApprovalCondition = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            ' Each getter of this guarded form returns an empty string instead of failing when no
            ' certificate is attached, for example after the parameterless constructor. The
            ' getters further down that walk Transports, Parties, Items or Summary have no such
            ' guard and need the certificate set.
            If Not mobjCertificateOfOrigin Is Nothing Then
                ' The status comes from the certificate's TradeNetMessage, not from its Header as
                ' in the neighbouring getters.
                Return mobjCertificateOfOrigin.TradeNetMessage.MessageStatus
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                ' Reads from the certificate's Header, not from the permit, even though both are
                ' keyed by the same job number.
                Return mobjCertificateOfOrigin.Header.JobNumber
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CRNumber
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.UserID
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            ' Both objects are needed here. The number comes from the permit, yet an absent
            ' certificate also yields an empty string even when a permit is present.
            If Not mobjCertificateOfOrigin Is Nothing AndAlso Not mobjPermit Is Nothing Then
                Return mobjPermit.PermitNumber
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderMessageReference() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.MessageReference
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.UCRID
            Else
                Return ""
            End If

        End Get
    End Property


    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                ' After DuplicateRecord this holds the first eight characters of the new job
                ' number, and HeaderUCRSequence holds its last four.
                Return mobjCertificateOfOrigin.Header.UCRDate
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.UCRSequence
            Else
                Return ""
            End If

        End Get
    End Property


    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.DeclarantID
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.IssuingAuthorityID
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.MessageType
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.DeclarationType
            Else
                Return ""
            End If

        End Get
    End Property


    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.ApplicationType
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.DeclarationIndicator
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.PreviousPermitNumber
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CertificateAdditionalInformation1
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CertificateAdditionalInformation2
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CertificateAdditionalInformation3
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CertificateAdditionalInformation4
            Else
                Return ""
            End If

        End Get
    End Property


    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CertificateAdditionalInformation5
            Else
                Return ""
            End If

        End Get
    End Property


    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.AdditionalRecipientID1
            Else
                Return ""
            End If

        End Get
    End Property


    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.AdditionalRecipientID2
            Else
                Return ""
            End If

        End Get
    End Property


    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.AdditionalRecipientID3
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.BankerGuaranteeCode
            Else
                Return ""
            End If

        End Get
    End Property
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CancellationReasonCode
            Else
                Return ""
            End If

        End Get
    End Property
    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.StrategicGoodsIndicator
            Else
                Return ""
            End If

        End Get
    End Property
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.CompleteIndicator
            Else
                Return ""
            End If

        End Get
    End Property
    Public ReadOnly Property HeaderTaskID() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.TaskID
            Else
                Return ""
            End If

        End Get
    End Property
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If Not mobjCertificateOfOrigin Is Nothing Then
                Return mobjCertificateOfOrigin.Header.TimeStamp
            Else
                Return ""
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderVesselFlightNumber() As String
        Get
            ' Scans every transport without stopping, so with several "IN" transports the last one
            ' wins, and no "IN" transport gives an empty string. HeaderInVesselFlightNumber
            ' computes the same value.
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "IN" Then lstrID = x.TransportID
            Next
            Return lstrID
        End Get
    End Property


    Public ReadOnly Property HeaderArrivalDate() As String
        Get
            Dim x As Transport
            Dim lstrDate As String = ""

            ' As in the other scans, the last "IN" transport decides. A later "IN" transport
            ' holding the marker date blanks a value set by an earlier one.
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "IN" Then
                    ' MinDate serves as the no-date marker and is shown as an empty string.
                    If x.ArrivalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                        lstrDate = ""
                    Else
                        ' Builds day/month/year with no zero padding, so day 5 of month 3 renders
                        ' as "5/3/" followed by the year, not "05/03/".
                        lstrDate = x.ArrivalDate.Day.ToString + "/" + x.ArrivalDate.Month.ToString + "/" + x.ArrivalDate.Year.ToString
                    End If
                End If
            Next
            Return lstrDate
        End Get
    End Property

    Public ReadOnly Property HeaderImporterPartyName1() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            ' Takes the last party of type "IM". HeaderImporterName below takes the first such
            ' party, so the two disagree only when several "IM" parties exist.
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "IM" Then lstrName1 = y.PartyName1
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderImporterPartyName2() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "IM" Then lstrName1 = y.PartyName2
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderImporterPartyName3() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "IM" Then lstrName1 = y.PartyName3
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderOBLMAWB() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                ' The last "IN" transport wins here, whereas HeaderInMAWBOUCROBLNumber stops at
                ' the first. With "IN" transports A then B, this returns B's number and that
                ' property returns A's.
                If x.Direction = "IN" Then lstrID = x.MAWBOUCROBLNumber
            Next
            Return lstrID
        End Get
    End Property


    Public ReadOnly Property HeaderLoadingPort() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                ' Returns the same value as HeaderInPortOfLoading.
                If x.Direction = "IN" Then lstrID = x.LoadingPort
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderApprovalDate() As String
        Get

            ' Reads the permit directly, so a permit must be attached. The same MinDate marker
            ' used in HeaderArrivalDate maps to an empty string, and other dates use the unpadded
            ' day/month/year form.
            If mobjPermit.PermitApprovalDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                Return ""
            Else
                Return mobjPermit.PermitApprovalDate.Day.ToString + "/" + mobjPermit.PermitApprovalDate.Month.ToString + "/" + mobjPermit.PermitApprovalDate.Year.ToString
            End If

        End Get
    End Property

    Public ReadOnly Property HeaderInCarrierAgentName1() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                ' Party type "CG" feeds the In carrier agent names and "CA" feeds the Out ones.
                ' Each of the three name lines comes from the last party of that type.
                If y.Type = "CG" Then lstrName1 = y.PartyName1
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderInCarrierAgentName2() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "CG" Then lstrName1 = y.PartyName2
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderInCarrierAgentName3() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "CG" Then lstrName1 = y.PartyName3
            Next
            Return lstrName1
        End Get
    End Property

    '----------------------------------------------------------------------
    ' Header Total Cif Free On Board Invoice
    '----------------------------------------------------------------------
    Public ReadOnly Property HeaderTotalCIFFOB() As String
        Get
            ' The pattern keeps exactly two decimals and suppresses a leading zero, so 1234.5
            ' becomes "1234.50" and 0.5 becomes ".50". The certificate's Summary must exist; the
            ' other total getters follow the same rule.
            Return Format(mobjCertificateOfOrigin.Summary.TotalCIFFOBAmount, "#############.00").ToString
        End Get
    End Property

    Public ReadOnly Property HeaderTotalCustomsDutyAmount() As String
        Get
            Return Format(mobjCertificateOfOrigin.Summary.TotalCustomsDutyAmount, "#############.00").ToString
        End Get
    End Property

    Public ReadOnly Property HeaderTotalExciseDutyAmount() As String
        Get
            Return Format(mobjCertificateOfOrigin.Summary.TotalExciseDutyAmount, "#############.00").ToString
        End Get
    End Property

    Public ReadOnly Property HeaderTotalGST() As String
        Get
            Return Format(mobjCertificateOfOrigin.Summary.TotalGoodsServicesTaxAmount, "#############.00").ToString
        End Get
    End Property

    Public ReadOnly Property HeaderTotalAmountPaid() As String
        Get
            Return Format(mobjCertificateOfOrigin.Summary.TotalAmountPayable, "#############.00").ToString
        End Get
    End Property

    Public ReadOnly Property HeaderTotalNumberOfItems() As String
        Get
            ' Uses plain ToString on the count, with none of the two-decimal formatting applied to
            ' the amount getters above.
            Return mobjCertificateOfOrigin.Summary.NumberOfItems.ToString
        End Get
    End Property


    Public ReadOnly Property HeaderOutCarrierAgentName1() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "CA" Then lstrName1 = y.PartyName1
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName2() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "CA" Then lstrName1 = y.PartyName2
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderOutCarrierAgentName3() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "CA" Then lstrName1 = y.PartyName3
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderExporterPartyName1() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                ' Exporter lines come from party type "EX", and the last match wins, as for the
                ' importer lines.
                If y.Type = "EX" Then lstrName1 = y.PartyName1
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderExporterPartyName2() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "EX" Then lstrName1 = y.PartyName2
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderExporterPartyName3() As String
        Get
            Dim lstrName1 As String = ""
            Dim y As Party
            For Each y In mobjCertificateOfOrigin.Parties
                If y.Type = "EX" Then lstrName1 = y.PartyName3
            Next
            Return lstrName1
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselFlightNumber() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                ' Uses the same scan as HeaderVesselFlightNumber, so the two always return the
                ' same value.
                If x.Direction = "IN" Then lstrID = x.TransportID
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderInCountryOfOrigin() As String
        Get
            Dim lstrID As String = ""
            Dim y As Item
            ' Only the first item is read, because of the Exit For. Other items' origins are
            ' ignored, and an empty item list yields an empty string.
            For Each y In mobjCertificateOfOrigin.Items
                lstrID = y.CountryOrigin
                Exit For
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderInPortOfLoading() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "IN" Then lstrID = x.LoadingPort
            Next
            Return lstrID
        End Get
    End Property


    Public ReadOnly Property HeaderInMAWBOBL() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "IN" Then lstrID = x.MAWBOUCROBLNumber
            Next

            ' Falls back to the first item's inbound number when no "IN" transport exists or its
            ' number is blank or only spaces. The fallback is taken even if that item's value is
            ' itself empty.
            If Len(Trim(lstrID)) = 0 Then
                Dim y As Item
                For Each y In mobjCertificateOfOrigin.Items
                    lstrID = y.InMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHBL() As String
        Get
            Dim lstrID As String = ""
            Dim y As Item
            For Each y In mobjCertificateOfOrigin.Items
                ' Reads the first item only; transports are not consulted for this number.
                lstrID = y.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderOutVesselFlightNumber() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                ' Outbound getters match Direction "OU" with the same last-match-wins scan used by
                ' the inbound ones.
                If x.Direction = "OU" Then lstrID = x.TransportID
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderOutCountryOfDestination() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "OU" Then lstrID = x.FinalDestinationCountry
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderOutPortOfDischarge() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "OU" Then lstrID = x.DischargePort
            Next
            Return lstrID
        End Get
    End Property
    Public ReadOnly Property HeaderOutMAWBOBL() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "OU" Then lstrID = x.MAWBOUCROBLNumber
            Next

            ' Mirrors HeaderInMAWBOBL for the outbound side, falling back to the first item's
            ' OutMAWBOUCROBLNumber.
            If Len(Trim(lstrID)) = 0 Then
                Dim y As Item
                For Each y In mobjCertificateOfOrigin.Items
                    lstrID = y.OutMAWBOUCROBLNumber
                    Exit For
                Next
            End If
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHBL() As String
        Get
            Dim lstrID As String = ""
            Dim y As Item
            For Each y In mobjCertificateOfOrigin.Items
                lstrID = y.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderPlaceOfRelease() As String
        Get
            ' Always returns an empty string; nothing is read from the certificate or the permit.
            ' HeaderPlaceOfReceipt below behaves the same way.
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderPlaceOfReceipt() As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderGSTRate() As String
        Get
            Dim lstrID As String = ""
            Dim y As Item
            For Each y In mobjCertificateOfOrigin.Items
                ' Returns the first item's tax percent in its default ToString form, without the
                ' two-decimal pattern used by the totals.
                lstrID = y.GoodsServicesTaxPercent.ToString
                Exit For
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateNumber() As String
        Get
            ' Reads from the permit, not the certificate, so a permit must be attached.
            Return mobjPermit.CertificateNumber
        End Get
    End Property

    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport

            ' Stops at the first "IN" transport and does not fall back to items, unlike
            ' HeaderInMAWBOBL.
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "IN" Then
                    lstrID = x.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim lstrID As String = ""
            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "OU" Then
                    lstrID = x.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim lstrID As String = ""
            Dim y As Item
            ' Returns the same value as HeaderInHAWBHBL; the outbound pair below relates to
            ' HeaderOutHAWBHBL in the same way.
            For Each y In mobjCertificateOfOrigin.Items
                lstrID = y.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim lstrID As String = ""
            Dim x As Item
            For Each x In mobjCertificateOfOrigin.Items
                lstrID = x.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return lstrID
        End Get
    End Property


    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim lstrID As String = ""
            Dim x As Party
            For Each x In mobjCertificateOfOrigin.Parties
                If x.Type = "IM" Then
                    ' Joins the three name lines of the first "IM" party with no separator, so
                    ' lines "ABC", "LTD" and "" give "ABCLTD".
                    lstrID = x.PartyName1 + x.PartyName2 + x.PartyName3
                    Exit For
                End If
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim lstrID As String = ""
            Dim lstrslash As String = ""
            Dim lstrtinid As String = ""

            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                ' Takes the first "IN" transport only; the slash is set as soon as one is found.
                If x.Direction = "IN" Then
                    lstrID = x.VesselName
                    lstrtinid = x.TransportID
                    lstrslash = "/"
                    Exit For
                End If
            Next

            ' Drops the slash when the vessel name is empty. Name "" with ID "T1" gives "T1", name
            ' "V" with ID "T1" gives "V/T1", and name "V" with an empty ID gives "V/".
            If lstrID.Length = 0 Then lstrslash = ""

            Return lstrID + lstrslash + lstrtinid
        End Get
    End Property

    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim lstrID As String = ""
            Dim x As Party
            For Each x In mobjCertificateOfOrigin.Parties
                ' Joins the name lines the same way as HeaderImporterName, but for the first "EX"
                ' party.
                If x.Type = "EX" Then
                    lstrID = x.PartyName1 + x.PartyName2 + x.PartyName3
                    Exit For
                End If
            Next
            Return lstrID
        End Get
    End Property

    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim lstrID As String = ""
            Dim lstrslash As String = ""
            Dim lstrtinid As String = ""

            Dim x As Transport
            For Each x In mobjCertificateOfOrigin.Transports
                If x.Direction = "OU" Then
                    lstrID = x.VesselName
                    lstrtinid = x.TransportID
                    lstrslash = "/"
                    Exit For
                End If
            Next

            ' Applies the same slash rule as HeaderInVesselName to the first "OU" transport.
            If lstrID.Length = 0 Then lstrslash = ""

            Return lstrID + lstrslash + lstrtinid
        End Get
    End Property


#End Region

    '----------------------------------------------------------------------
    '   Class Constructor
    '----------------------------------------------------------------------
    Public Sub New()
        ' Leaves the rule set and all three children unset. Callers must assign them through the
        ' properties or call LoadRecord before using the unguarded getters, Save or Update.
        MyBase.New()
    End Sub


    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String)
        MyBase.New()
        ' default mRules class to the local objBrokenRules
        mobjRules = New TradEConnectUC.BrokenRules
        ' All three children share the key passed in. The approval conditions also receive the
        ' condition type and the constant False.
        mobjCertificateOfOrigin = New QuareVel.UC.CertificateOfOrigin(strJobNumber, strCRNumber, strUserID)
        mobjPermit = New QuareVel.UC.Permit(strJobNumber, strCRNumber, strUserID)
        mobjPermitApprovalCondition = New QuareVel.UC.PermitApprovalConditions(strJobNumber, strCRNumber, strUserID, strConditionType, False)

        ' This must follow the creation of mobjRules above, since the call goes to that new rule
        ' set.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String, ByVal strMessageType As String)
        MyBase.New()
        ' default mRules class to the local objBrokenRules
        mobjRules = New TradEConnectUC.BrokenRules
        ' Differs from the four-argument constructor only in passing the message type, and only to
        ' the certificate; the permit and conditions are keyed without it.
        mobjCertificateOfOrigin = New QuareVel.UC.CertificateOfOrigin(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjPermit = New QuareVel.UC.Permit(strJobNumber, strCRNumber, strUserID)
        mobjPermitApprovalCondition = New QuareVel.UC.PermitApprovalConditions(strJobNumber, strCRNumber, strUserID, strConditionType, False)

        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    Public Overrides Function ToString() As String
        ' Concatenates job number, CR number, user ID and message type from the certificate's
        ' TradeNetMessage with no separators, so "J1", "C1", "U1" and "M1" give "J1C1U1M1". A
        ' certificate must be attached.
        Return Me.CertificateOfOrigin.TradeNetMessage.JobNumber + Me.CertificateOfOrigin.TradeNetMessage.CRNumber + Me.CertificateOfOrigin.TradeNetMessage.UserID + Me.CertificateOfOrigin.TradeNetMessage.MessageType
    End Function

#Region " Methods "
    ''' <summary>
    ''' This method will retrieve the record from the database.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Creates missing children on demand, so this works on an object built by the
        ' parameterless constructor, while existing children are reused and reloaded. Approval
        ' conditions are neither created nor loaded here. Any exception is rethrown to the caller,
        ' and if only the permit load fails, the certificate stays loaded.
        Try
            If mobjCertificateOfOrigin Is Nothing Then
                mobjCertificateOfOrigin = New QuareVel.UC.CertificateOfOrigin(strJobNumber, strCRNumber, strUserID)
            End If
            mobjCertificateOfOrigin.LoadRecord(strJobNumber, strCRNumber, strUserID)

            If mobjPermit Is Nothing Then
                mobjPermit = New QuareVel.UC.Permit(strJobNumber, strCRNumber, strUserID)
            End If

            ' The key is written onto the permit before its LoadRecord, because that call takes no
            ' arguments and a reused permit may still hold the key it was created with.
            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID

            mobjPermit.LoadRecord()
        Catch lobjException As Exception
            Throw lobjException
        End Try
    End Sub

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            If mobjCertificateOfOrigin Is Nothing Then
                ' A missing certificate is built with the three-part key only; the message type is
                ' passed only to the load that follows.
                mobjCertificateOfOrigin = New QuareVel.UC.CertificateOfOrigin(strJobNumber, strCRNumber, strUserID)
            End If
            mobjCertificateOfOrigin.LoadRecord(strJobNumber, strCRNumber, strUserID, strMessageType)

            If mobjPermit Is Nothing Then
                mobjPermit = New QuareVel.UC.Permit(strJobNumber, strCRNumber, strUserID)
            End If

            mobjPermit.JobNumber = strJobNumber
            mobjPermit.CRNumber = strCRNumber
            mobjPermit.UserID = strUserID

            mobjPermit.LoadRecord()
        Catch lobjException As Exception
            Throw lobjException
        End Try
    End Sub

    ''' <summary>
    ''' Re-keys the current certificate graph to a new job number, CR number and user ID, and sets
    ''' message type "COODEC" on its message and header. The certificate is not copied: the result
    ''' is the same object as the CertificateOfOrigin property, so this object's own certificate
    ''' changes too. The fresh empty certificate created first is returned only when none is
    ''' attached. The CR number and user ID default to empty strings when omitted.
    ''' </summary>
    Public Function DuplicateRecord(ByVal strJobNumber As String, Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "") As QuareVel.UC.CertificateOfOrigin
        Dim lobjCertificateOfOrigin As New QuareVel.UC.CertificateOfOrigin
        ' lintCtr is reused by every top-level loop, while the nested item loops use their own
        ' counters so the outer item index is not disturbed.
        Dim lintCtr As Integer = 0
        Dim lintCtr1 As Integer = 0
        Dim lintCtr2 As Integer = 0
        Dim lintCtr3 As Integer = 0
        Dim lintCtr4 As Integer = 0
        Dim lintCtr5 As Integer = 0
        If Not Me.CertificateOfOrigin Is Nothing Then
            lobjCertificateOfOrigin = Me.CertificateOfOrigin
            With lobjCertificateOfOrigin
                If Not lobjCertificateOfOrigin.TradeNetMessage Is Nothing Then
                    .TradeNetMessage.CRNumber = strCRNumber
                    .TradeNetMessage.UserID = strUserID
                    .TradeNetMessage.JobNumber = strJobNumber
                    .TradeNetMessage.MessageType = "COODEC"
                End If

                If Not lobjCertificateOfOrigin.Header Is Nothing Then
                    .Header.CRNumber = strCRNumber
                    .Header.UserID = strUserID
                    .Header.JobNumber = strJobNumber
                    .Header.MessageType = "COODEC"
                    ' Both values are cut from the new job number. A twelve-character job number
                    ' "AAAAAAAA0001" gives UCRDate "AAAAAAAA" and UCRSequence "0001". A job number
                    ' shorter than eight characters is used whole for UCRDate, and one shorter
                    ' than four is used whole for the sequence.
                    .Header.UCRDate = Left(strJobNumber, 8)
                    .Header.UCRSequence = Right(strJobNumber, 4)

                    ' MessageReference will be new Job Number
                    .Header.MessageReference = strJobNumber
                End If

                If Not .HeaderRemarks Is Nothing Then
                    ' Remarks, transports, parties and supporting document references are re-keyed
                    ' only when their collection exists. An empty collection does nothing, since
                    ' the loop runs from 0 to -1.
                    For lintCtr = 0 To .HeaderRemarks.Count - 1
                        .HeaderRemarks(lintCtr).CRNumber = strCRNumber
                        .HeaderRemarks(lintCtr).UserID = strUserID
                        .HeaderRemarks(lintCtr).JobNumber = strJobNumber
                    Next
                End If

                If Not .Certificate Is Nothing Then
                    ' The certificate section is re-keyed only when its existing job number, CR
                    ' number and user ID are all non-empty. And evaluates every Len, and Len of
                    ' Nothing is 0, so a certificate with any blank key keeps its old keys and its
                    ' details are left untouched.
                    If Not Len(.Certificate.JobNumber) = 0 And _
                        Not Len(.Certificate.CRNumber) = 0 And _
                       Not Len(.Certificate.UserID) = 0 Then
                        .Certificate.CRNumber = strCRNumber
                        .Certificate.UserID = strUserID
                        .Certificate.JobNumber = strJobNumber

                        If Not .Certificate.CertificateDetails Is Nothing Then
                            For lintCtr = 0 To .Certificate.CertificateDetails.Count - 1
                                .Certificate.CertificateDetails(lintCtr).CRNumber = strCRNumber
                                .Certificate.CertificateDetails(lintCtr).UserID = strUserID
                                .Certificate.CertificateDetails(lintCtr).JobNumber = strJobNumber
                            Next
                        End If

                        If Not .Certificate.CertificateDetailsOthers Is Nothing Then
                            For lintCtr = 0 To .Certificate.CertificateDetailsOthers.Count - 1
                                .Certificate.CertificateDetailsOthers(lintCtr).CRNumber = strCRNumber
                                .Certificate.CertificateDetailsOthers(lintCtr).UserID = strUserID
                                .Certificate.CertificateDetailsOthers(lintCtr).JobNumber = strJobNumber
                            Next
                        End If
                    End If
                End If

                If Not .Transports Is Nothing Then
                    For lintCtr = 0 To .Transports.Count - 1
                        .Transports(lintCtr).CRNumber = strCRNumber
                        .Transports(lintCtr).UserID = strUserID
                        .Transports(lintCtr).JobNumber = strJobNumber
                    Next
                End If

                If Not .Parties Is Nothing Then
                    For lintCtr = 0 To .Parties.Count - 1
                        .Parties(lintCtr).CRNumber = strCRNumber
                        .Parties(lintCtr).UserID = strUserID
                        .Parties(lintCtr).JobNumber = strJobNumber
                    Next
                End If

                If Not .SupportingDocRefs Is Nothing Then
                    For lintCtr = 0 To .SupportingDocRefs.Count - 1
                        .SupportingDocRefs(lintCtr).CRNumber = strCRNumber
                        .SupportingDocRefs(lintCtr).UserID = strUserID
                        .SupportingDocRefs(lintCtr).JobNumber = strJobNumber
                    Next
                End If

                ' Each item's descriptions, marks and numbers, CASC products with their
                ' additionals, and item certificate descriptions are looped without a Nothing
                ' check, so every item must have these collections. ItemCertificate itself may be
                ' Nothing.
                If Not .Items Is Nothing Then
                    For lintCtr = 0 To .Items.Count - 1
                        .Items(lintCtr).CRNumber = strCRNumber
                        .Items(lintCtr).UserID = strUserID
                        .Items(lintCtr).JobNumber = strJobNumber

                        'Item description
                        For lintCtr1 = 0 To .Items(lintCtr).ItemDescriptions.Count - 1
                            .Items(lintCtr).ItemDescriptions(lintCtr1).CRNumber = strCRNumber
                            .Items(lintCtr).ItemDescriptions(lintCtr1).UserID = strUserID
                            .Items(lintCtr).ItemDescriptions(lintCtr1).JobNumber = strJobNumber
                        Next

                        'Item Marks and Numbers
                        For lintCtr2 = 0 To .Items(lintCtr).ItemMarksAndNumbers.Count - 1
                            .Items(lintCtr).ItemMarksAndNumbers(lintCtr2).CRNumber = strCRNumber
                            .Items(lintCtr).ItemMarksAndNumbers(lintCtr2).UserID = strUserID
                            .Items(lintCtr).ItemMarksAndNumbers(lintCtr2).JobNumber = strJobNumber
                        Next

                        'CASC Product
                        For lintCtr3 = 0 To .Items(lintCtr).ItemCASCProducts.Count - 1
                            .Items(lintCtr).ItemCASCProducts(lintCtr3).CRNumber = strCRNumber
                            .Items(lintCtr).ItemCASCProducts(lintCtr3).UserID = strUserID
                            .Items(lintCtr).ItemCASCProducts(lintCtr3).JobNumber = strJobNumber

                            'CASC Product Additional
                            For lintCtr4 = 0 To .Items(lintCtr).ItemCASCProducts(lintCtr3).ItemCASCProductAdditionals.Count - 1
                                .Items(lintCtr).ItemCASCProducts(lintCtr3).ItemCASCProductAdditionals(lintCtr4).CRNumber = strCRNumber
                                .Items(lintCtr).ItemCASCProducts(lintCtr3).ItemCASCProductAdditionals(lintCtr4).UserID = strUserID
                                .Items(lintCtr).ItemCASCProducts(lintCtr3).ItemCASCProductAdditionals(lintCtr4).JobNumber = strJobNumber
                            Next
                        Next

                        'Item Certificate
                        If Not .Items(lintCtr).ItemCertificate Is Nothing Then
                            .Items(lintCtr).ItemCertificate.CRNumber = strCRNumber
                            .Items(lintCtr).ItemCertificate.UserID = strUserID
                            .Items(lintCtr).ItemCertificate.JobNumber = strJobNumber

                            For lintCtr5 = 0 To .Items(lintCtr).ItemCertificate.ItemDescriptions.Count - 1
                                .Items(lintCtr).ItemCertificate.ItemDescriptions(lintCtr5).CRNumber = strCRNumber
                                .Items(lintCtr).ItemCertificate.ItemDescriptions(lintCtr5).UserID = strUserID
                                .Items(lintCtr).ItemCertificate.ItemDescriptions(lintCtr5).JobNumber = strJobNumber
                            Next
                        End If

                    Next
                End If

                ' The summary's key is updated, but its totals are left as they are.
                If Not .Summary Is Nothing Then
                    .Summary.CRNumber = strCRNumber
                    .Summary.UserID = strUserID
                    .Summary.JobNumber = strJobNumber
                End If
            End With
        End If
        Return lobjCertificateOfOrigin
    End Function

    Public Sub Delete()
        ' The certificate is deleted first and must be present. The permit and conditions are
        ' skipped when absent, and only the condition at index 0 is deleted.
        mobjCertificateOfOrigin.Delete()
        If Not mobjPermit Is Nothing Then
            mobjPermit.Delete()
        End If

        If Not mobjPermitApprovalCondition Is Nothing Then
            mobjPermitApprovalCondition(0).Delete()
        End If
    End Sub

    Public Sub Save()
        ' Saves in a fixed order (certificate, permit, then the condition at index 0) with no
        ' Nothing checks, so all three must be attached. An exception stops the remaining saves.
        mobjCertificateOfOrigin.Save()
        mobjPermit.Save()
        mobjPermitApprovalCondition(0).Save()
    End Sub

    ''' <summary>
    ''' Writes the message type through a freshly loaded copy of the certificate, found by this
    ''' certificate's job number, CR number, user ID and message type. A failed load is caught and
    ''' replaced by a full Save of the in-memory certificate; a failed update reaches the caller.
    ''' The permit's Update runs afterwards in either case and sits outside the Try, so its
    ''' exceptions reach the caller.
    ''' </summary>
    Public Sub Update()

        Dim lobjCtrl As New CertificateOfOrigin
        Dim blnLoaded As Boolean = False
        Try

            ' The key values come from the in-memory certificate's Header. The same message type
            ' is then copied onto both the TradeNetMessage and the Header of the reloaded copy, so
            ' the two agree.
            lobjCtrl.LoadRecord(mobjCertificateOfOrigin.HeaderJobNumber, mobjCertificateOfOrigin.HeaderCRNumber, mobjCertificateOfOrigin.HeaderUserID, mobjCertificateOfOrigin.HeaderMessageType)
            lobjCtrl.TradeNetMessage.MessageType = mobjCertificateOfOrigin.HeaderMessageType
            lobjCtrl.Header.MessageType = mobjCertificateOfOrigin.HeaderMessageType
            blnLoaded = True
        Catch
            ' Exceptions thrown by this fallback Save propagate to the caller, so the permit
            ' update below is then skipped.
            mobjCertificateOfOrigin.Save()
        End Try
        ' blnLoaded becomes True only after both assignments succeed, so a failure in those
        ' assignments also takes the Save branch and skips the copy's Update_MessageType.
        If blnLoaded Then lobjCtrl.Update_MessageType()
        mobjPermit.Update()
    End Sub

    ''' <summary>
    ''' Follows the same flow as Update, but the copy is loaded with the three-part key only,
    ''' without the message type that Update passes. The call on the loaded copy goes to the
    ''' certificate's own Update_MessageType, not back to this method.
    ''' </summary>
    Public Sub Update_MessageType()

        Dim lobjCtrl As New CertificateOfOrigin
        Dim blnLoaded As Boolean = False
        Try

            lobjCtrl.LoadRecord(mobjCertificateOfOrigin.HeaderJobNumber, mobjCertificateOfOrigin.HeaderCRNumber, mobjCertificateOfOrigin.HeaderUserID)
            lobjCtrl.TradeNetMessage.MessageType = mobjCertificateOfOrigin.HeaderMessageType
            lobjCtrl.Header.MessageType = mobjCertificateOfOrigin.HeaderMessageType
            blnLoaded = True
        Catch
            ' As in Update, a failed load or assignment falls back to saving the whole in-memory
            ' certificate, and an exception from that Save skips the permit update.
            mobjCertificateOfOrigin.Save()
        End Try
        If blnLoaded Then lobjCtrl.Update_MessageType()
        ' Runs after either the update branch or the save branch succeeds, and the permit must be
        ' attached.
        mobjPermit.Update()
    End Sub
#End Region


End Class
