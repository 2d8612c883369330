Imports QuareVel.Shared
Imports TradEConnectUC


Partial Public Class CertificateOfOrigin
    Inherits TradEConnectUC.BusinessBase

#Region "Events"

    Public Event Errs(ByVal strCol As String, ByVal strMsg As String)

#End Region

#Region "Private Fields"

    ''' <summary>
    ''' Holds the structure returned by the data layer. It is only assigned in LoadRecord, before
    ''' LoadObject runs.
    ''' </summary>
    Private msCertificateOfOrigin As [Shared].Structures.structCertificateOfOrigin

    ''' <summary>
    ''' With the parameterless constructor, this and the Header and Summary fields stay Nothing
    ''' until assigned, so the read-only header properties throw until then.
    ''' </summary>
    Private mobjTradeNetMessage As TradeNetMessage
    Private mobjHeader As Header
    Private mobjHeaderRemarks As New HeaderRemarksS()
    Private mobjCertificate As Certificate = New Certificate()
    Private mobjTransports As Transports = New Transports()
    Private mobjParties As Parties = New Parties()
    Private mobjSupportingDocRefs As SupportingDocRefs = New SupportingDocRefs()
    Private mobjItems As Items = New Items()
    Private mobjSummary As Summary
    ''' <summary>
    ''' No constructor creates the permit. It stays Nothing unless linked through the Permit
    ''' property, and HeaderPermitNumber allows for that.
    ''' </summary>
    Private mobjPermit As Permit

    ''' <summary>
    ''' Changing the key never marks the object dirty, unlike the other setters.
    ''' </summary>
    Private mstrKey As String = ""

#End Region

#Region "Public Properties"

    Public Property TradeNetMessage() As TradeNetMessage
        Get
            Return mobjTradeNetMessage
        End Get
        Set(value As TradeNetMessage)
            mobjTradeNetMessage = value
            ' While Loading is True, assigning a child does not count as an edit, so filling the
            ' object from storage leaves it clean.
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Header() As Header
        Get
            Return mobjHeader
        End Get
        Set(value As Header)
            mobjHeader = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property HeaderRemarks() As HeaderRemarksS
        Get
            Return mobjHeaderRemarks
        End Get
        Set(value As HeaderRemarksS)
            mobjHeaderRemarks = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Certificate() As Certificate
        Get
            Return mobjCertificate
        End Get
        Set(value As Certificate)
            mobjCertificate = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    '-------------------------------------------------------------
    '   Add Permit to link Accomplishment/Rejection CO to Permit
    '   When saving Accomplishment/Rejection CO, Permit#
    '   will be updated in CO table
    '-------------------------------------------------------------
    Public Property Permit() As Permit
        Get
            Return mobjPermit
        End Get
        Set(value As Permit)
            mobjPermit = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property
    '=============================================================

    Public Property Transports() As Transports
        Get
            Return mobjTransports
        End Get
        Set(value As Transports)
            mobjTransports = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Parties() As Parties
        Get
            Return mobjParties
        End Get
        Set(value As Parties)
            mobjParties = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property SupportingDocRefs() As SupportingDocRefs
        Get
            Return mobjSupportingDocRefs
        End Get
        Set(value As SupportingDocRefs)
            mobjSupportingDocRefs = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Items() As Items
        Get
            Return mobjItems
        End Get
        Set(value As Items)
            mobjItems = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Summary() As Summary
        Get
            Return mobjSummary
        End Get
        Set(value As Summary)
            mobjSummary = value
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(value As String)
            ' No dirty flag is set here, so a key change alone does not make the object need
            ' saving.
            mstrKey = value
        End Set
    End Property

#End Region

#Region "Public ReadOnly Properties"

    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            ' There is no Nothing check, so this throws if TradeNetMessage was never set.
            Return Me.TradeNetMessage.MessageStatus
        End Get
    End Property

    Public ReadOnly Property HeaderJobNumber() As String
        Get
            ' Like the other Header... properties, this reads Header directly and throws while
            ' Header is Nothing.
            Return Me.Header.JobNumber
        End Get
    End Property
    Public ReadOnly Property HeaderCRNumber() As String
        Get
            Return Me.Header.CRNumber
        End Get
    End Property
    Public ReadOnly Property HeaderUserID() As String
        Get
            Return Me.Header.UserID
        End Get
    End Property
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            Return Me.Header.MessageReference
        End Get
    End Property
    Public ReadOnly Property HeaderUCRID() As String
        Get
            Return Me.Header.UCRID
        End Get
    End Property
    Public ReadOnly Property HeaderUCRDate() As String
        Get
            Return Me.Header.UCRDate
        End Get
    End Property
    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            Return Me.Header.UCRSequence
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            Return Me.Header.DeclarantID
        End Get
    End Property
    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            Return Me.Header.IssuingAuthorityID
        End Get
    End Property
    Public ReadOnly Property HeaderMessageType() As String
        Get
            Return Me.Header.MessageType
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            Return Me.Header.DeclarationType
        End Get
    End Property
    Public ReadOnly Property HeaderApplicationType() As String
        Get
            Return Me.Header.ApplicationType
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            Return CStr(Me.Header.DeclarationIndicator)
        End Get
    End Property
    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            Return Me.Header.PreviousPermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            Return Me.Header.CertificateAdditionalInformation1
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            Return Me.Header.CertificateAdditionalInformation2
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            Return Me.Header.CertificateAdditionalInformation3
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            Return Me.Header.CertificateAdditionalInformation4
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            Return Me.Header.CertificateAdditionalInformation5
        End Get
    End Property

    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            Return Me.Header.AdditionalRecipientID1
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            Return Me.Header.AdditionalRecipientID2
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            Return Me.Header.AdditionalRecipientID3
        End Get
    End Property

    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            Return Me.Header.BankerGuaranteeCode
        End Get
    End Property
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            Return Me.Header.CancellationReasonCode
        End Get
    End Property
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            Return CStr(Me.Header.CompleteIndicator)
        End Get
    End Property
    Public ReadOnly Property HeaderTaskID() As String
        Get
            Return Me.Header.TaskID
        End Get
    End Property
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            Return CStr(Me.Header.TimeStamp)
        End Get
    End Property

    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            ' Only the first transport with Direction "IN" is used. Without one, the result is an
            ' empty string.
            For Each Transport As Transport In mobjTransports
                If Transport.Direction = "IN" Then
                    Return Transport.MAWBOUCROBLNumber
                End If
            Next
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            For Each Transport As Transport In mobjTransports
                ' Outbound transports are marked "OU", not "OUT".
                If Transport.Direction = "OU" Then
                    Return Transport.MAWBOUCROBLNumber
                End If
            Next
            Return ""
        End Get
    End Property


    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            ' Only the first item is read and the others are ignored. With no items, the result is
            ' an empty string.
            For Each Item As Item In mobjItems
                Return Item.InHAWBHUCRHBLNumber
            Next
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            For Each Item As Item In mobjItems
                Return Item.OutHAWBHUCRHBLNumber
            Next
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderImporterName() As String
        Get
            ' Only the first "IM" party is used. Its three name parts are joined without
            ' separators, e.g. "ACME" & "TRADING" & "" gives "ACMETRADING".
            For Each Party As Party In mobjParties
                If Party.Type = "IM" Then
                    Return Party.PartyName1 & Party.PartyName2 & Party.PartyName3
                End If
            Next
            Return ""
        End Get
    End Property

    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim strVessel As String = ""
            Dim strTranspID As String = ""
            Dim strSlash As String = ""
            ' Only the first inbound transport is used.
            For Each Transport As Transport In mobjTransports
                If Transport.Direction = "IN" Then
                    strVessel = Transport.VesselName
                    strTranspID = Transport.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next
            ' The slash is kept only when there is a vessel name. For example, vessel "SEA STAR"
            ' with ID "V12" gives "SEA STAR/V12", an empty vessel gives just "V12", and no inbound
            ' transport gives "".
            If strVessel.Length = 0 Then
                strSlash = ""
            End If
            Return strVessel & strSlash & strTranspID
        End Get
    End Property

    Public ReadOnly Property HeaderExporterName() As String
        Get
            ' As for the importer, only the first "EX" party is used and its name parts are joined
            ' without separators.
            For Each Party As Party In mobjParties
                If Party.Type = "EX" Then
                    Return Party.PartyName1 & Party.PartyName2 & Party.PartyName3
                End If
            Next
            Return ""
        End Get
    End Property
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim strVessel As String = ""
            Dim strTranspID As String = ""
            Dim strSlash As String = ""
            For Each Transport As Transport In mobjTransports
                If Transport.Direction = "OU" Then
                    strVessel = Transport.VesselName
                    strTranspID = Transport.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next
            ' Same rule as the inbound vessel: the slash appears only when a vessel name is
            ' present.
            If strVessel.Length = 0 Then
                strSlash = ""
            End If
            Return strVessel & strSlash & strTranspID
        End Get
    End Property
    '----------------------------------------------------
    '   This is for CO(Accomplishment/Rejection) that is
    '   linked to Permit
    '----------------------------------------------------
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            Dim strPermitNo As String = ""
            ' Gives an empty string when no permit is linked, rather than throwing.
            If Not IsNothing(mobjPermit) Then
                strPermitNo = mobjPermit.PermitNumber
            End If
            Return strPermitNo
        End Get
    End Property
    '=====================================================================
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Nothing is created here, neither the rules nor the message, header or summary. The caller
    ''' must assign them before reading the Header... properties or calling ToString.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Every child is built from the same job number, CR number and user ID, so they all share one
    ''' key.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        mobjRules = New TradEConnectUC.BrokenRules()
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjCertificate = New Certificate(strJobNumber, strCRNumber, strUserID, False)
        mobjTransports = New Transports(strJobNumber, strCRNumber, strUserID, False)
        mobjParties = New Parties(strJobNumber, strCRNumber, strUserID, False)
        mobjSupportingDocRefs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)

        With mobjRules
            .BrokenRule("JobNumber", True)
        End With

    End Sub

    ''' <summary>
    ''' Only the message and the header receive the message type. The other children are built just
    ''' as in the three-argument constructor.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        mobjRules = New TradEConnectUC.BrokenRules()
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjCertificate = New Certificate(strJobNumber, strCRNumber, strUserID, False)
        mobjTransports = New Transports(strJobNumber, strCRNumber, strUserID, False)
        mobjParties = New Parties(strJobNumber, strCRNumber, strUserID, False)
        mobjSupportingDocRefs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)

        With mobjRules
            .BrokenRule("JobNumber", True)
        End With

    End Sub

#End Region

#Region "ToString"

    ''' <summary>
    ''' The parts are joined without separators, so different keys can give the same text. For
    ''' example, job "J1" with CR "23" and job "J12" with CR "3" both start with "J123". This also
    ''' throws while TradeNetMessage is Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.TradeNetMessage.JobNumber & _
               Me.TradeNetMessage.CRNumber & _
               Me.TradeNetMessage.UserID & _
               Me.TradeNetMessage.MessageType

    End Function

#End Region

#Region "Load/Save"

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Try

            ' The data object is made for this one load and released straight afterwards.
            Dim mobjCertificateOfOriginData As Interfaces.ICertificateOfOrigin = New DC.CertificateOfOriginDC()
            ' The structure has to be filled before LoadObject is called, because this is the only
            ' place it is assigned.
            msCertificateOfOrigin = mobjCertificateOfOriginData.Load(strJobNumber, strCRNumber, strUserID)
            mobjCertificateOfOriginData = Nothing

            ' The same three keys used for the load are passed on, so the children are built for
            ' the same record.
            LoadObject(strJobNumber, strCRNumber, strUserID)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            ' Same order as the three-argument overload: load the structure first, then build the
            ' object.
            Dim mobjCertificateOfOriginData As Interfaces.ICertificateOfOrigin = New DC.CertificateOfOriginDC()

            ' The message type is passed to both the load and LoadObject, so the record fetched
            ' and the children built refer to the same message type.
            msCertificateOfOrigin = mobjCertificateOfOriginData.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            mobjCertificateOfOriginData = Nothing

            LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)

        Catch ex As Exception

            Throw ex

        End Try
    End Sub

#End Region

End Class
