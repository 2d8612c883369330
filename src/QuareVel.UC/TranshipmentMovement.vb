Imports QuareVel.Shared

''' <summary>
''' Provides all operations and validations associated with the Transhipment Movement Class.
''' </summary>
Partial Public Class TranshipmentMovement

    Inherits TradEConnectUC.BusinessBase

    ''' <summary>
    ''' Holds the structure returned by the data component in LoadRecord. Each load replaces it,
    ''' and before the first load it keeps its default values.
    ''' </summary>
    Private msTranshipmentMovement As Structures.structTranshipmentMovement

#Region " Events "

    Public Event Errs As ErrsEventHandler

#End Region

#Region " Properties "

    Private mobjTradeNetMessage As TradeNetMessage
    Public Property TradeNetMessage() As TradeNetMessage
        Get
            Return mobjTradeNetMessage
        End Get
        Set(ByVal Value As TradeNetMessage)

            mobjTradeNetMessage = Value

            ' Assignments made while Loading leave the dirty flag untouched, so filling the
            ' object from storage keeps it clean. Any other assignment marks it dirty, even
            ' when the same value is assigned again. Every child property setter below follows
            ' this rule.
            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjHeader As Header
    Public Property Header() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)

            mobjHeader = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    ''' <summary>
    ''' The collection children have field initializers, so they are never Nothing after either
    ''' constructor. The single objects such as Header and Summary have none.
    ''' </summary>
    Private mobjHeaderRemarks As New HeaderRemarksS
    Public Property HeaderRemarks() As HeaderRemarksS
        Get
            Return mobjHeaderRemarks
        End Get
        Set(ByVal Value As HeaderRemarksS)

            mobjHeaderRemarks = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjHeaderCustomsProcedureCodes As New HeaderCustomsProcedureCodes
    Public Property HeaderCustomsProcedureCodes() As HeaderCustomsProcedureCodes
        Get
            Return mobjHeaderCustomsProcedureCodes
        End Get
        Set(ByVal Value As HeaderCustomsProcedureCodes)

            mobjHeaderCustomsProcedureCodes = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjCargo As Cargo
    Public Property Cargo() As Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal Value As Cargo)

            mobjCargo = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjCargoTransportEquipments As New CargoTransportEquipments
    Public Property CargoTransportEquipments() As CargoTransportEquipments
        Get
            Return mobjCargoTransportEquipments
        End Get
        Set(ByVal Value As CargoTransportEquipments)

            mobjCargoTransportEquipments = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjTransports As New Transports
    Public Property Transports() As Transports
        Get
            Return mobjTransports
        End Get
        Set(ByVal Value As Transports)

            mobjTransports = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjParties As New Parties
    Public Property Parties() As Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Parties)

            mobjParties = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjLicences As New Licences
    Public Property Licences() As Licences
        Get
            Return mobjLicences
        End Get
        Set(ByVal Value As Licences)

            mobjLicences = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjSupportingDocRefs As New SupportingDocRefs
    Public Property SupportingDocRefs() As SupportingDocRefs
        Get
            Return mobjSupportingDocRefs
        End Get
        Set(ByVal Value As SupportingDocRefs)

            mobjSupportingDocRefs = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjItems As New Items
    Public Property Items() As Items
        Get
            Return mobjItems
        End Get
        Set(ByVal Value As Items)

            mobjItems = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    Private mobjSummary As Summary
    Public Property Summary() As Summary
        Get
            Return mobjSummary
        End Get
        Set(ByVal Value As Summary)

            mobjSummary = Value

            If Not Loading Then

                Me.mblnDirty = True

            End If

        End Set
    End Property
    ''' <summary>
    ''' Returns the Class Key Value
    ''' </summary>
    Private mstrKey As String = ""
    Public Property Key() As String
        Get

            Return mstrKey

        End Get
        Set(ByVal Value As String)
            ' Unlike the child property setters, assigning Key never marks the object dirty.
            mstrKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the MessageStatus of the Trade Net Message for this Object
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String

        Get
            ' Reads through TradeNetMessage. After the parameterless constructor that field is
            ' Nothing until it is assigned or loaded.
            Return Me.TradeNetMessage.MessageStatus
        End Get

    End Property

#Region " Header Properties "

    ''' <summary>
    ''' Returns the Job Number for this Object
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String

        Get
            ' Every Header property in this region reads through Header. After the
            ' parameterless constructor Header is Nothing until it is assigned or loaded.
            Return Me.Header.JobNumber
        End Get

    End Property
    ''' <summary>
    ''' Returns the HeaderCR Number for this Object
    ''' </summary>
    Public ReadOnly Property HeaderCRNumber() As String

        Get
            Return Me.Header.CRNumber
        End Get

    End Property
    ''' <summary>
    ''' Returns the User ID associated with the Job Number/CR Number Instance of the Class.
    ''' </summary>
    Public ReadOnly Property HeaderUserID() As String

        Get
            Return Me.Header.UserID
        End Get

    End Property
    ''' <summary>
    ''' Returns the Message Reference for this Object 
    ''' </summary>
    Public ReadOnly Property HeaderMessageReference() As String

        Get
            Return Me.Header.MessageReference
        End Get

    End Property
    ''' <summary>
    ''' Returns the UCR ID for this Object
    ''' </summary>
    Public ReadOnly Property HeaderUCRID() As String

        Get
            Return Me.Header.UCRID
        End Get

    End Property
    ''' <summary>
    ''' Returns the UCR Date for this Object
    ''' </summary>
    Public ReadOnly Property HeaderUCRDate() As String

        Get
            Return Me.Header.UCRDate
        End Get

    End Property
    ''' <summary>
    ''' Returns the UCR Sequence for this Object
    ''' </summary>
    Public ReadOnly Property HeaderUCRSequence() As String

        Get
            Return Me.Header.UCRSequence
        End Get

    End Property
    ''' <summary>
    ''' Returns the Declarant ID for this Object
    ''' </summary>
    Public ReadOnly Property HeaderDeclarantID() As String

        Get
            Return Me.Header.DeclarantID
        End Get

    End Property
    ''' <summary>
    ''' Returns the Issuing Authority ID for this Object
    ''' </summary>
    Public ReadOnly Property HeaderIssuingAuthorityID() As String

        Get
            Return Me.Header.IssuingAuthorityID
        End Get

    End Property
    ''' <summary>
    ''' Returns the Message Type for this Object.
    ''' </summary>
    Public ReadOnly Property HeaderMessageType() As String

        Get
            Return Me.Header.MessageType
        End Get

    End Property
    ''' <summary>
    ''' Returns the Declaration Type for this Object
    ''' </summary>
    Public ReadOnly Property HeaderDeclarationType() As String

        Get
            Return Me.Header.DeclarationType
        End Get

    End Property
    ''' <summary>
    ''' Returns the Application Type for this Object
    ''' </summary>
    Public ReadOnly Property HeaderApplicationType() As String

        Get
            Return Me.Header.ApplicationType
        End Get

    End Property
    ''' <summary>
    ''' Returns the Declaration Indicator for this Object
    ''' </summary>
    Public ReadOnly Property HeaderDeclarationIndicator() As String

        Get
            Return CStr(Me.Header.DeclarationIndicator)
        End Get

    End Property
    ''' <summary>
    ''' Returns the Previous Permit Number for this Object
    ''' </summary>
    Public ReadOnly Property HeaderPreviousPermitNumber() As String

        Get
            Return Me.Header.PreviousPermitNumber
        End Get

    End Property
    ''' <summary>
    ''' Returns the Certificate Additional Information 1  for this Object
    ''' </summary>
    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String

        Get
            Return Me.Header.CertificateAdditionalInformation1
        End Get

    End Property
    ''' <summary>
    ''' Returns the Certificate Additional Information 2 for this Object
    ''' </summary>
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String

        Get
            Return Me.Header.CertificateAdditionalInformation2
        End Get

    End Property
    ''' <summary>
    ''' Returns the Certificate Additional Information 3 for this Object
    ''' </summary>
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String

        Get
            Return Me.Header.CertificateAdditionalInformation3
        End Get

    End Property
    ''' <summary>
    ''' Returns the Certificate Additional Information 4 for this Object
    ''' </summary>
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String

        Get
            Return Me.Header.CertificateAdditionalInformation4
        End Get

    End Property
    ''' <summary>
    ''' Returns the Certificate Additional Information 5 for this Object
    ''' </summary>
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String

        Get
            Return Me.Header.CertificateAdditionalInformation5
        End Get

    End Property
    ''' <summary>
    ''' Returns the Additional Recipient ID 1 for this Object
    ''' </summary>
    Public ReadOnly Property HeaderAdditionalRecipientID1() As String

        Get
            Return Me.Header.AdditionalRecipientID1
        End Get

    End Property
    ''' <summary>
    ''' Returns the Additional Recipient ID 2 for this Object
    ''' </summary>
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String

        Get
            Return Me.Header.AdditionalRecipientID2
        End Get

    End Property
    ''' <summary>
    ''' Returns the Additional Recipient ID 3 for this Object
    ''' </summary>
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String

        Get
            Return Me.Header.AdditionalRecipientID3
        End Get

    End Property
    ''' <summary>
    ''' Returns  the Banker Guarantee Code for this Object
    ''' </summary>
    Public ReadOnly Property HeaderBankerGuaranteeCode() As String

        Get
            Return Me.Header.BankerGuaranteeCode
        End Get

    End Property
    ''' <summary>
    ''' Returns the CancellationReasonCode for this Object
    ''' </summary>
    Public ReadOnly Property HeaderCancellationReasonCode() As String

        Get
            Return Me.Header.CancellationReasonCode
        End Get

    End Property
    ''' <summary>
    ''' Returns the Strategic Goods Indicator for this Object
    ''' </summary>
    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String

        Get
            Return CStr(Me.Header.StrategicGoodsIndicator)
        End Get

    End Property
    ''' <summary>
    ''' Returns the CompleteIndicator for this Object 
    ''' </summary>
    Public ReadOnly Property HeaderCompleteIndicator() As String

        Get
            Return CStr(Me.Header.CompleteIndicator)
        End Get

    End Property
    ''' <summary>
    ''' Returns the TaskID for this Object 
    ''' </summary>
    Public ReadOnly Property HeaderTaskID() As String

        Get
            Return Me.Header.TaskID
        End Get

    End Property
    ''' <summary>
    ''' Returns the TimeStamp for this Object 
    ''' </summary>
    Public ReadOnly Property HeaderTimeStamp() As String

        Get
            Return CStr(Me.Header.TimeStamp)
        End Get

    End Property
    ''' <summary>
    ''' Returns the InMAWBOUCROBLNumber for this Object
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String

        Get
            ' Returns the number from the first transport whose Direction is "IN". Later
            ' matches are ignored, and "" is returned when no inward transport exists.
            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "IN" Then
                    Return objTransport.MAWBOUCROBLNumber
                End If
            Next
            Return ""
        End Get

    End Property
    ''' <summary>
    ''' Returns the OutMAWBOUCROBLNumber for this Object
    ''' </summary>
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String

        Get
            ' Returns the number from the first transport whose Direction is "OU". Later
            ' matches are ignored, and "" is returned when no outward transport exists.
            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "OU" Then
                    Return objTransport.MAWBOUCROBLNumber
                End If
            Next
            Return ""
        End Get

    End Property
    ''' <summary>
    ''' Returns the InHAWBHUCRHBLNumber for this Object
    ''' </summary>
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String

        Get
            ' The loop returns on its first pass, so this reads the first item only. An empty
            ' Items collection returns "".
            For Each objItem As Item In mobjItems
                Return objItem.InHAWBHUCRHBLNumber
            Next
            Return ""
        End Get

    End Property
    ''' <summary>
    ''' Returns the OutHAWBHUCRHBLNumber for this Object
    ''' </summary>
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String

        Get
            ' The loop returns on its first pass, so only the first item counts. An empty
            ' Items collection returns "".
            For Each objItem As Item In mobjItems
                Return objItem.OutHAWBHUCRHBLNumber
            Next
            Return ""
        End Get

    End Property
    ''' <summary>
    ''' Returns the ImporterName for this Object
    ''' </summary>
    Public ReadOnly Property HeaderImporterName() As String

        Get
            For Each objParty As Party In mobjParties
                If objParty.Type = "IM" Then
                    ' The three name parts are joined with no separator, e.g. "GLOBAL" and
                    ' "FREIGHT" give "GLOBALFREIGHT", so any spacing must already be in the
                    ' parts. Only the first party of type "IM" is used.
                    Return objParty.PartyName1 & objParty.PartyName2 & objParty.PartyName3
                End If
            Next
            Return ""
        End Get

    End Property
    ''' <summary>
    ''' Returns the InVesselName for this Object
    ''' </summary>
    Public ReadOnly Property HeaderInVesselName() As String

        Get

            Dim strVesselName As String = ""
            Dim strVoyageFlightNumber As String = ""
            Dim strVOyageFlightDelimiter As String = ""

            ' Only the first transport with Direction "IN" is used; later inward legs are
            ' ignored.
            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "IN" Then
                    strVesselName = objTransport.VesselName
                    strVoyageFlightNumber = objTransport.TransportID
                    strVOyageFlightDelimiter = "/"
                    Exit For
                End If
            Next

            ' The slash is kept only when a vessel name exists. An empty name with an ID set
            ' returns just the ID, e.g. "V012", rather than "/V012".
            If strVesselName.Length() = 0 Then
                strVOyageFlightDelimiter = ""
            End If

            ' VesselName "SEA STAR" with TransportID "V012" gives "SEA STAR/V012". With no
            ' inward transport every part stays empty and the result is "".
            Return strVesselName & strVOyageFlightDelimiter & strVoyageFlightNumber

        End Get

    End Property
    ''' <summary>
    ''' Returns the ExporterName for this Object
    ''' </summary>
    Public ReadOnly Property HeaderExporterName() As String

        Get
            For Each objParty As Party In mobjParties
                If objParty.Type = "EX" Then
                    ' The name parts are joined with no separator, as for the importer. Only
                    ' the first party of type "EX" is used, and "" is returned when there is
                    ' none.
                    Return objParty.PartyName1 & objParty.PartyName2 & objParty.PartyName3
                End If
            Next
            Return ""
        End Get

    End Property
    ''' <summary>
    ''' Returns the OutVesselName for this Object
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselName() As String

        Get

            Dim strVesselName As String = ""
            Dim strVoyageFlightNumber As String = ""
            Dim strVOyageFlightDelimiter As String = ""

            ' Only the first transport with Direction "OU" is used; later outward legs are
            ' ignored.
            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "OU" Then
                    strVesselName = objTransport.VesselName
                    strVoyageFlightNumber = objTransport.TransportID
                    strVOyageFlightDelimiter = "/"
                    Exit For
                End If
            Next

            ' The slash is dropped when the vessel name is empty, so only the transport ID is
            ' returned.
            If strVesselName.Length() = 0 Then
                strVOyageFlightDelimiter = ""
            End If

            ' Same format as the inward value: "SEA STAR" and "V012" give "SEA STAR/V012", and
            ' with no outward transport the result is "".
            Return strVesselName & strVOyageFlightDelimiter & strVoyageFlightNumber

        End Get

    End Property

#End Region

#End Region

#Region " Constructors "

    ''' <summary>
    ''' This overload creates no BrokenRules object here. TradeNetMessage, Header, Cargo and
    ''' Summary have no initializer, so they stay Nothing until assigned or loaded. The
    ''' collection children start as instances from their own parameterless constructors.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Creates a new instance of TranshipmentMovement for the given Job Number, CR Number and User ID.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        MyBase.New()

        ' A new BrokenRules object is created for each instance before the JobNumber rule is
        ' registered below.
        mobjRules = New TradEConnectUC.BrokenRules()

        ' Every child is keyed by the same job number, CR number and user ID, so they all
        ' refer to one declaration. Each one receives False as its last argument.
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderCustomsProcedureCodes = New HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID, False)
        mobjCargo = New Cargo(strJobNumber, strCRNumber, strUserID, False)
        mobjCargoTransportEquipments = New CargoTransportEquipments(strJobNumber, strCRNumber, strUserID, False)
        mobjTransports = New Transports(strJobNumber, strCRNumber, strUserID, False)
        mobjParties = New Parties(strJobNumber, strCRNumber, strUserID, False)
        mobjLicences = New Licences(strJobNumber, strCRNumber, strUserID, False)
        mobjSupportingDocRefs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)

        With mobjRules
            ' Both keyed constructors end by registering the JobNumber rule with True. The
            ' object therefore starts in the same rule state whichever overload is used.
            .BrokenRule("JobNumber", True)
        End With

    End Sub
    ''' <summary>
    ''' Creates a new instance of TranshipmentMovement for the given Job Number, CR Number, User ID and Message Type.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        MyBase.New()

        mobjRules = New TradEConnectUC.BrokenRules()

        ' Only TradeNetMessage and Header take the message type. The other children are built
        ' exactly as in the three-argument constructor.
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderCustomsProcedureCodes = New HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID, False)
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

#End Region

#Region " To String "

    ''' <summary>
    ''' Returns a string representation of this instance.
    ''' </summary>
    ''' <returns>A string representing this instance.</returns>
    Public Overrides Function ToString() As String
        ' The fields are joined with no separator, e.g. "J100", "C200", "USER1" and "TP" give
        ' "J100C200USER1TP", so different keys can produce the same text. TradeNetMessage must
        ' be set first.
        Return Me.TradeNetMessage.JobNumber _
                & Me.TradeNetMessage.CRNumber _
                    & Me.TradeNetMessage.UserID _
                    & Me.TradeNetMessage.MessageType
    End Function

#End Region

#Region " Data Access "

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Try
            Dim objTranshipmentMovementDC As Interfaces.ITranshipmentMovement
            objTranshipmentMovementDC = New DC.TranshipmentMovementDC()
            ' The structure is stored before LoadObject runs. If Load throws, LoadObject is
            ' skipped and the exception reaches the caller.
            msTranshipmentMovement = objTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID)
            ' Drops the data component reference, so no component is kept between loads.
            objTranshipmentMovementDC = Nothing
            LoadObject(strJobNumber, strCRNumber, strUserID)
        Catch excp As Exception
            'Catch any exceptions 
            Throw excp
        End Try

    End Sub

    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Try
            Dim objTranshipmentMovementDC As Interfaces.ITranshipmentMovement
            objTranshipmentMovementDC = New DC.TranshipmentMovementDC()
            ' Same sequence as the three-argument overload, with the message type passed to
            ' both Load and LoadObject.
            msTranshipmentMovement = objTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objTranshipmentMovementDC = Nothing
            LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
        Catch excp As Exception
            'Catch any exceptions 
            Throw excp
        End Try

    End Sub

#End Region

End Class
