Imports TradEConnectUC
Imports QuareVel.Shared
Imports QuareVel.Shared.Vessel
Imports QuareVel.Shared.CASC


Partial Public Class Outward
    Inherits BusinessBase

    Public Event Errs(ByVal strErr As String)

    ''' <summary>
    ''' Holds the structure from the most recent LoadRecord call. It is replaced on each load.
    ''' </summary>
    Private msOutward As QuareVel.Shared.Structures.structOutward

    Private mobjTradeNetMessage As TradeNetMessage
    Private mobjHeader As Header
    Private mobjHeaderRemarks As New HeaderRemarksS

    Private mobjHeaderCustomsProcedureCodes As New HeaderCustomsProcedureCodes
    Private mobjCertificate As New Certificate
    Private mobjCargo As Cargo
    Private mobjCargoTransportEquipments As New CargoTransportEquipments
    Private mobjTransports As New Transports
    Private mobjParties As New Parties
    Private mobjLicences As New Licences
    Private mobjSupportingDocRefs As New SupportingDocRefs
    Private mobjItems As New Items
    Private mobjSummary As Summary
    Private mstrKey As String = ""


    Private mobjCASCProducts As New ItemCASCProducts
    Private mobjCASCProductAddtnl As New ItemCASCProductAdditionals

    Public Property TradeNetMessage() As TradeNetMessage
        Get
            TradeNetMessage = mobjTradeNetMessage
        End Get
        Set(ByVal Value As TradeNetMessage)
            mobjTradeNetMessage = Value
            ' Every collection and child setter follows this pattern: replacing a whole part marks
            ' the declaration unsaved, except while Loading is set, so filling the object from
            ' storage does not count as an edit.
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Header() As Header
        Get
            Header = mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property HeaderRemarks() As HeaderRemarksS
        Get
            HeaderRemarks = mobjHeaderRemarks
        End Get
        Set(ByVal Value As HeaderRemarksS)
            mobjHeaderRemarks = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property HeaderCustomsProcedureCodes() As HeaderCustomsProcedureCodes
        Get
            HeaderCustomsProcedureCodes = mobjHeaderCustomsProcedureCodes
        End Get
        Set(ByVal Value As HeaderCustomsProcedureCodes)
            mobjHeaderCustomsProcedureCodes = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Certificate() As Certificate
        Get
            Certificate = mobjCertificate
        End Get
        Set(ByVal Value As Certificate)
            mobjCertificate = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Cargo() As Cargo
        Get
            Cargo = mobjCargo
        End Get
        Set(ByVal Value As Cargo)
            mobjCargo = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property CargoTransportEquipments() As CargoTransportEquipments
        Get
            CargoTransportEquipments = mobjCargoTransportEquipments
        End Get
        Set(ByVal Value As CargoTransportEquipments)
            mobjCargoTransportEquipments = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Transports() As Transports
        Get
            Transports = mobjTransports
        End Get
        Set(ByVal Value As Transports)
            mobjTransports = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Parties() As Parties
        Get
            Parties = mobjParties
        End Get
        Set(ByVal Value As Parties)
            mobjParties = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Licences() As Licences
        Get
            Licences = mobjLicences
        End Get
        Set(ByVal Value As Licences)
            mobjLicences = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property SupportingDocRefs() As SupportingDocRefs
        Get
            SupportingDocRefs = mobjSupportingDocRefs
        End Get
        Set(ByVal Value As SupportingDocRefs)
            mobjSupportingDocRefs = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Items() As Items
        Get
            Items = mobjItems
        End Get
        Set(ByVal Value As Items)
            mobjItems = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property Summary() As Summary
        Get
            Summary = mobjSummary
        End Get
        Set(ByVal Value As Summary)
            mobjSummary = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, changing Key never marks the object dirty.
    ''' </summary>
    Public Property Key() As String
        Get
            Key = mstrKey
        End Get
        Set(ByVal strValue As String)
            mstrKey = strValue
        End Set
    End Property

    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            ' This and the Header* read-only properties below pass values straight through. They
            ' need TradeNetMessage or Header to be assigned first.
            TradeNetMessageStatus = Me.TradeNetMessage.MessageStatus
        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            HeaderJobNumber = Me.Header.JobNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCRNumber() As String
        Get
            HeaderCRNumber = Me.Header.CRNumber
        End Get
    End Property

    Public ReadOnly Property HeaderUserID() As String
        Get
            HeaderUserID = Me.Header.UserID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageReference() As String
        Get
            HeaderMessageReference = Me.Header.MessageReference
        End Get
    End Property

    Public ReadOnly Property HeaderUCRID() As String
        Get
            HeaderUCRID = Me.Header.UCRID
        End Get
    End Property

    Public ReadOnly Property HeaderUCRDate() As String
        Get
            HeaderUCRDate = Me.Header.UCRDate
        End Get
    End Property

    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            HeaderUCRSequence = Me.Header.UCRSequence
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            HeaderDeclarantID = Me.Header.DeclarantID
        End Get
    End Property

    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            HeaderIssuingAuthorityID = Me.Header.IssuingAuthorityID
        End Get
    End Property

    Public ReadOnly Property HeaderMessageType() As String
        Get
            HeaderMessageType = Me.Header.MessageType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            HeaderDeclarationType = Me.Header.DeclarationType
        End Get
    End Property

    Public ReadOnly Property HeaderApplicationType() As String
        Get
            HeaderApplicationType = Me.Header.ApplicationType
        End Get
    End Property

    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            ' The flag is converted to text, so a Boolean True becomes "True".
            HeaderDeclarationIndicator = CStr(Me.Header.DeclarationIndicator)
        End Get
    End Property

    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            HeaderPreviousPermitNumber = Me.Header.PreviousPermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            HeaderCertificateAdditionalInformation1 = Me.Header.CertificateAdditionalInformation1
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            HeaderCertificateAdditionalInformation2 = Me.Header.CertificateAdditionalInformation2
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            HeaderCertificateAdditionalInformation3 = Me.Header.CertificateAdditionalInformation3
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            HeaderCertificateAdditionalInformation4 = Me.Header.CertificateAdditionalInformation4
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            HeaderCertificateAdditionalInformation5 = Me.Header.CertificateAdditionalInformation5
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            HeaderAdditionalRecipientID1 = Me.Header.AdditionalRecipientID1
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            HeaderAdditionalRecipientID2 = Me.Header.AdditionalRecipientID2
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            HeaderAdditionalRecipientID3 = Me.Header.AdditionalRecipientID3
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            HeaderBankerGuaranteeCode = Me.Header.BankerGuaranteeCode
        End Get
    End Property

    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            HeaderCancellationReasonCode = Me.Header.CancellationReasonCode
        End Get
    End Property

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            HeaderCompleteIndicator = CStr(Me.Header.CompleteIndicator)
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            HeaderTaskID = Me.Header.TaskID
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            ' Converted with CStr, so the text follows the current culture's date format.
            HeaderTimeStamp = CStr(Me.Header.TimeStamp)
        End Get
    End Property

    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim strValue As String = ""
            ' Takes the first transport whose Direction is exactly "IN". Later "IN" transports are
            ' ignored, and "" comes back when there is none.
            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "IN" Then
                    strValue = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            HeaderInMAWBOUCROBLNumber = strValue
        End Get

    End Property

    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim strValue As String = ""
            ' Takes the first transport whose Direction is exactly "OU", and returns "" when there
            ' is none.
            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "OU" Then
                    strValue = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            HeaderOutMAWBOUCROBLNumber = strValue
        End Get
    End Property

    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim strValue As String = ""
            ' Only the first item is read. An empty item list gives "", and other items' numbers
            ' never appear here.
            For Each objItem As Item In mobjItems
                strValue = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            HeaderInHAWBHUCRHBLNumber = strValue
        End Get
    End Property

    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim strValue As String = ""
            ' Only the first item's outward number is used. An empty item list gives "".
            For Each objItem As Item In mobjItems
                strValue = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            HeaderOutHAWBHUCRHBLNumber = strValue
        End Get
    End Property


    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim strValue As String = ""
            ' Finds the first party of type "IM". Its three name lines are joined with no space,
            ' so "ABC", "DEF" and "" give "ABCDEF". No importer gives "".
            For Each objParty As Party In mobjParties
                If objParty.Type = "IM" Then
                    strValue = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                    Exit For
                End If
            Next
            HeaderImporterName = strValue
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim strVessel As String = ""
            Dim strSeparator As String = ""
            Dim strVoyage As String = ""

            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "IN" Then
                    strVessel = objTransport.VesselName
                    strVoyage = objTransport.TransportID
                    strSeparator = "/"
                    Exit For
                End If
            Next

            ' When the matching transport has no vessel name, the slash is dropped but the voyage
            ' is kept. So "SEA STAR" with "V12" gives "SEA STAR/V12", an empty name with "V12"
            ' gives "V12", and no "IN" transport at all gives "".
            If strVessel.Length = 0 Then
                strSeparator = ""
            End If
            Return strVessel & strSeparator & strVoyage
        End Get
    End Property

    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim strValue As String = ""
            ' Finds the first party of type "EX". Its name lines are joined without spaces, and no
            ' exporter gives "".
            For Each objParty As Party In mobjParties
                If objParty.Type = "EX" Then
                    strValue = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                    Exit For
                End If
            Next
            HeaderExporterName = strValue
        End Get
    End Property
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim strVessel As String = ""
            Dim strSeparator As String = ""
            Dim strVoyage As String = ""

            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "OU" Then
                    strVessel = objTransport.VesselName
                    strVoyage = objTransport.TransportID
                    strSeparator = "/"
                    Exit For
                End If
            Next


            ' Same rule as the inward vessel: "SEA STAR" with "V12" gives "SEA STAR/V12", an empty
            ' name gives just the voyage, and no "OU" transport gives "".
            If strVessel.Length = 0 Then
                strSeparator = ""
            End If
            Return strVessel & strSeparator & strVoyage
        End Get
    End Property

    ''' <summary>
    ''' The chemical-product collections are dirty-tracked like the other parts. Neither constructor
    ''' with keys rebuilds them, so they keep their field initialisers.
    ''' </summary>
    Public Property ItemCASCProduct() As ItemCASCProducts
        Get
            ItemCASCProduct = mobjCASCProducts
        End Get
        Set(ByVal Value As ItemCASCProducts)
            mobjCASCProducts = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public Property ItemCASCProductAddtnl() As ItemCASCProductAdditionals
        Get
            ItemCASCProductAddtnl = mobjCASCProductAddtnl
        End Get
        Set(ByVal Value As ItemCASCProductAdditionals)
            mobjCASCProductAddtnl = Value
            If Not Loading Then
                Me.mblnDirty = True
            End If
        End Set
    End Property

    Public ReadOnly Property HeaderCertificateType() As String
        Get
            Dim strValue As String = ""

            ' Returns "" unless a header exists, WithCOIndicator is True and at least one
            ' certificate detail is present. Only the first detail's type is used.
            If Me.mobjHeader IsNot Nothing Then
                If Me.mobjHeader.WithCOIndicator = True Then
                    'If WithCOIndicator is no longer true after data being saved and updated, then don't load CO related tables
                    If Me.mobjCertificate.CertificateDetails IsNot Nothing Then
                        If Me.mobjCertificate.CertificateDetails.Count <> 0 Then
                            strValue = Me.mobjCertificate.CertificateDetails.Item(0).CertificateType
                        End If
                    End If
                End If
            End If
            Return strValue
        End Get
    End Property

    ''' <summary>
    ''' This constructor creates no header, cargo, summary or message object and only initialises
    ''' the collections. Until those are assigned, TradeNetMessageStatus, every Header* pass-through
    ''' property and toString throw NullReferenceException.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Every child is created from the same job number, CR number and user, so all parts share one
    ''' key.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        mobjRules = New BrokenRules

        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderCustomsProcedureCodes = New HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID, False)
        ' The certificate gets the same four arguments as every other child: the three keys and
        ' the flag.
        mobjCertificate = New Certificate(strJobNumber, strCRNumber, strUserID, False)
        mobjCargo = New Cargo(strJobNumber, strCRNumber, strUserID, False)
        mobjCargoTransportEquipments = New CargoTransportEquipments(strJobNumber, strCRNumber, strUserID, False)
        mobjTransports = New Transports(strJobNumber, strCRNumber, strUserID, False)
        mobjParties = New Parties(strJobNumber, strCRNumber, strUserID, False)
        mobjLicences = New Licences(strJobNumber, strCRNumber, strUserID, False)
        mobjSupportingDocRefs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        mobjitems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)


        ' Right after the children are created, the JobNumber rule is registered with True. Each
        ' child above is built with False as its last argument.
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub


    ''' <summary>
    ''' Same as the three-key constructor, except that the message and header also receive the
    ''' message type. Remarks and later parts are still built from the three keys only.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        mobjRules = New BrokenRules

        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderCustomsProcedureCodes = New HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID, False)
        mobjCertificate = New Certificate(strJobNumber, strCRNumber, strUserID, False)
        mobjCargo = New Cargo(strJobNumber, strCRNumber, strUserID, False)
        mobjCargoTransportEquipments = New CargoTransportEquipments(strJobNumber, strCRNumber, strUserID, False)
        mobjTransports = New Transports(strJobNumber, strCRNumber, strUserID, False)
        mobjParties = New Parties(strJobNumber, strCRNumber, strUserID, False)
        mobjLicences = New Licences(strJobNumber, strCRNumber, strUserID, False)
        mobjSupportingDocRefs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)


        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    Public Overrides Function toString() As String
        ' The four key parts are joined with no separator. For example "J1", "C2", "U3" and "OUT"
        ' give "J1C2U3OUT".
        toString = Me.TradeNetMessage.JobNumber + Me.TradeNetMessage.CRNumber + Me.TradeNetMessage.UserID + Me.TradeNetMessage.MessageType
    End Function

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim aoOutward As QuareVel.Shared.Interfaces.IOutward
            aoOutward = New QuareVel.DC.OutwardDC
            ' The data layer returns the whole saved declaration as one structure. It is kept in
            ' msOutward before LoadObject runs, so the child objects are built from this fetch.
            msOutward = aoOutward.Load(strJobNumber, strCRNumber, strUserID)
            aoOutward = Nothing
            ' The same three keys used for the fetch are passed on to LoadObject.
            Call LoadObject(strJobNumber, strCRNumber, strUserID)
        Catch ex As Exception
            ' Any failure from the data layer or from LoadObject reaches the caller; nothing is
            ' swallowed here.
            Throw ex
        End Try
    End Sub

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim aoOutward As QuareVel.Shared.Interfaces.IOutward
            aoOutward = New QuareVel.DC.OutwardDC
            msOutward = aoOutward.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            aoOutward = Nothing
            ' This overload also passes the message type to both the fetch and LoadObject, so the
            ' same job, CR number and user can hold one record per message type.
            Call LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
