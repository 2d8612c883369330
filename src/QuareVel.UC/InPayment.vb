' Aggregates the child objects of one inbound payment record (message, header, remarks, procedure
' codes, cargo, equipment, transports, parties, licences, supporting documents, invoices, items,
' summary, permit and amendment) behind properties whose setters mark the object dirty unless the
' base class is loading. The constructors build every child from the same job number, CR number
' and user ID, optionally with a message type, and flag the JobNumber rule broken. LoadRecord
' fetches the raw structure through the data component, then calls LoadObject with the same keys.
' The read-only properties flatten header fields and pick single values out of the child
' collections by direction, party type or position. Option Strict Off allows late binding and
' implicit narrowing in this file.
Option Strict Off
Option Explicit On

Imports TradEConnectUC

Partial Public Class InPayment
    Inherits TradEConnectUC.BusinessBase

    Public Event Errs As ErrsEventHandler

#Region "    Contained Objects "

    'data object
    Private msInPayment As [Shared].Structures.structInPayment

    'contained actual object instance
    Private mobjTradeNetMessage As TradeNetMessage
    ''' <summary>
    ''' Header, like the message, cargo and summary fields, gets no instance at declaration, so
    ''' after the parameterless constructor it is Nothing and any property that reads through it
    ''' throws a NullReferenceException until it is set.
    ''' </summary>
    Private mobjHeader As Header
    ''' <summary>
    ''' The collection fields get default instances here so the parameterless constructor leaves
    ''' them empty rather than Nothing; the keyed constructors replace these instances.
    ''' </summary>
    Private mobjHeaderRemarks As New HeaderRemarksS
    Private mobjHeaderCustomsProcedureCodes As New HeaderCustomsProcedureCodes
    Private mobjCargo As Cargo
    Private mobjCargoTransportEquipments As New CargoTransportEquipments
    Private mobjTransports As New Transports
    Private mobjParties As New Parties
    Private mobjLicences As New Licences
    Private mobjSupportingDocRefs As New SupportingDocRefs
    Private mobjInvoices As New Invoices
    Private mobjItems As New Items
    Private mobjSummary As Summary
    Private mobjPermit As New Permit
    Private mobjAmendment As New Amendment

    'TradeNetMessage
    Public Property TradeNetMessage() As TradeNetMessage
        Get
            TradeNetMessage = mobjTradeNetMessage
        End Get
        Set(ByVal Value As TradeNetMessage)
            mobjTradeNetMessage = Value
            ' Loading and mblnDirty come from BusinessBase; skipping the flag while loading keeps
            ' a freshly loaded object clean, while any later assignment marks it dirty. The setter
            ' swaps the whole child reference and does not touch the previous child.
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Header
    Public Property Header() As Header
        Get
            Header = mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'HeaderRemarks
    Public Property HeaderRemarks() As HeaderRemarksS
        Get
            HeaderRemarks = mobjHeaderRemarks
        End Get
        Set(ByVal Value As HeaderRemarksS)
            mobjHeaderRemarks = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'HeaderCustomsProcedureCodes
    Public Property HeaderCustomsProcedureCodes() As HeaderCustomsProcedureCodes
        Get
            HeaderCustomsProcedureCodes = mobjHeaderCustomsProcedureCodes
        End Get
        Set(ByVal Value As HeaderCustomsProcedureCodes)
            mobjHeaderCustomsProcedureCodes = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Cargo
    Public Property Cargo() As Cargo
        Get
            Cargo = mobjCargo
        End Get
        Set(ByVal Value As Cargo)
            mobjCargo = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'CargoTransportEquipments
    Public Property CargoTransportEquipments() As CargoTransportEquipments
        Get
            CargoTransportEquipments = mobjCargoTransportEquipments
        End Get
        Set(ByVal Value As CargoTransportEquipments)
            mobjCargoTransportEquipments = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Transports
    Public Property Transports() As Transports
        Get
            Transports = mobjTransports
        End Get
        Set(ByVal Value As Transports)
            mobjTransports = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Parties
    Public Property Parties() As Parties
        Get
            Parties = mobjParties
        End Get
        Set(ByVal Value As Parties)
            mobjParties = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Permit
    Public Property Permit() As Permit
        Get
            Permit = mobjPermit
        End Get
        Set(ByVal Value As Permit)
            mobjPermit = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Amendment
    Public Property Amendment() As Amendment
        Get
            Amendment = mobjAmendment
        End Get
        Set(ByVal Value As Amendment)
            mobjAmendment = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property


    'Licences
    Public Property Licences() As Licences
        Get
            Licences = mobjLicences
        End Get
        Set(ByVal Value As Licences)
            mobjLicences = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'SupportingDocRefs
    Public Property SupportingDocRefs() As SupportingDocRefs
        Get
            SupportingDocRefs = mobjSupportingDocRefs
        End Get
        Set(ByVal Value As SupportingDocRefs)
            mobjSupportingDocRefs = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Invoices
    Public Property Invoices() As Invoices
        Get
            Invoices = mobjInvoices
        End Get
        Set(ByVal Value As Invoices)
            mobjInvoices = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Items
    Public Property Items() As Items
        Get
            Items = mobjItems
        End Get
        Set(ByVal Value As Items)
            mobjItems = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

    'Summary
    Public Property Summary() As Summary
        Get
            Summary = mobjSummary
        End Get
        Set(ByVal Value As Summary)
            mobjSummary = Value
            If Not Loading Then mblnDirty = True
        End Set
    End Property

#End Region

    Private mstrKey As String = ""
    ''' <summary>
    ''' Unlike the child properties, setting Key does not mark the object dirty.
    ''' </summary>
    Public Property Key() As String
        Get
            Key = mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set

    End Property

    'Properties of Header

    'Header properties
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            ' Reads live from the message object on every call, with no Nothing check.
            TradeNetMessageStatus = Me.TradeNetMessage.MessageStatus
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            ' These header pass-throughs read the current Header on every call, so replacing
            ' Header through its setter changes what they return; none of them guards against a
            ' Nothing header.
            HeaderJobNumber = Me.Header.JobNumber
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCRNumber() As String
        Get
            HeaderCRNumber = Me.Header.CRNumber
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderUserID() As String
        Get
            HeaderUserID = Me.Header.UserID
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            HeaderMessageReference = Me.Header.MessageReference
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderUCRID() As String
        Get
            HeaderUCRID = Me.Header.UCRID
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderUCRDate() As String
        Get
            HeaderUCRDate = Me.Header.UCRDate
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            HeaderUCRSequence = Me.Header.UCRSequence
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            HeaderDeclarantID = Me.Header.DeclarantID
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            HeaderIssuingAuthorityID = Me.Header.IssuingAuthorityID
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderMessageType() As String
        Get
            HeaderMessageType = Me.Header.MessageType
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            HeaderDeclarationType = Me.Header.DeclarationType
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderApplicationType() As String
        Get
            HeaderApplicationType = Me.Header.ApplicationType
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            HeaderDeclarationIndicator = Me.Header.DeclarationIndicator
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            HeaderPreviousPermitNumber = Me.Header.PreviousPermitNumber
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            HeaderCertificateAdditionalInformation1 = Me.Header.CertificateAdditionalInformation1
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            HeaderCertificateAdditionalInformation2 = Me.Header.CertificateAdditionalInformation2
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            HeaderCertificateAdditionalInformation3 = Me.Header.CertificateAdditionalInformation3
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            HeaderCertificateAdditionalInformation4 = Me.Header.CertificateAdditionalInformation4
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            HeaderCertificateAdditionalInformation5 = Me.Header.CertificateAdditionalInformation5
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            HeaderAdditionalRecipientID1 = Me.Header.AdditionalRecipientID1
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            HeaderAdditionalRecipientID2 = Me.Header.AdditionalRecipientID2
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            HeaderAdditionalRecipientID3 = Me.Header.AdditionalRecipientID3
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            HeaderBankerGuaranteeCode = Me.Header.BankerGuaranteeCode
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            HeaderCancellationReasonCode = Me.Header.CancellationReasonCode
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            HeaderStrategicGoodsIndicator = Me.Header.StrategicGoodsIndicator
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            HeaderCompleteIndicator = Me.Header.CompleteIndicator
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderTaskID() As String
        Get
            HeaderTaskID = Me.Header.TaskID
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            HeaderTimeStamp = Me.Header.TimeStamp
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get

            ' Only the first transport whose Direction is exactly "IN" counts, using the default
            ' case-sensitive comparison. For transports OU:"A", IN:"B", IN:"C" the result is "B".
            ' With no inward transport the result is "".
            Dim strInMAWBOUCROBLNumber As String = ""

            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "IN" Then
                    strInMAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next

            Return strInMAWBOUCROBLNumber

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get

            Dim strOutMAWBOUCROBLNumber As String = ""

            For Each objTransport As Transport In mobjTransports
                ' Same first-match scan as the inward number, but for the direction code "OU".
                If objTransport.Direction = "OU" Then
                    strOutMAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next

            Return strOutMAWBOUCROBLNumber

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get

            Dim strInHAWBHUCRHBLNumber As String = ""

            ' Takes the first item with no filter and stops; an empty item collection yields "".
            For Each objItem As Item In mobjItems
                strInHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next

            Return strInHAWBHUCRHBLNumber

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get

            Dim strOutHAWBHUCRHBLNumber As String = ""

            ' Same as the inward number: only the first item is read, and an empty collection
            ' gives "".
            For Each objItem As Item In mobjItems
                strOutHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next

            Return strOutHAWBHUCRHBLNumber

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderImporterName() As String
        Get

            Dim strImporterName As String = ""

            For Each objParty As Party In mobjParties
                ' The first party typed "IM" supplies the name. Its three name parts are joined
                ' with no separator, so "ABC", "LTD", "" becomes "ABCLTD"; a part that is Nothing
                ' adds nothing under VB concatenation. With no such party the result is "".
                If objParty.Type = "IM" Then
                    strImporterName = objParty.PartyName1 & objParty.PartyName2 & objParty.PartyName3
                    Exit For
                End If
            Next

            Return strImporterName

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderInVesselName() As String
        Get

            ' Builds "vessel/transport ID" from the first "IN" transport, e.g. "SEA STAR" and
            ' "V12" give "SEA STAR/V12". The slash is set only when a match is found.
            Dim strVesselName As String = ""
            Dim strTransportID As String = ""
            Dim strSlash As String = ""

            For Each objTransport As Transport In mobjTransports
                If objTransport.Direction = "IN" Then
                    strVesselName = objTransport.VesselName
                    strTransportID = objTransport.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next

            ' Drops the slash when the vessel name is empty, so a blank vessel with ID "V12"
            ' returns "V12" rather than "/V12". This calls Length on the vessel name, so the
            ' matched transport's VesselName must not be Nothing.
            If strVesselName.Length = 0 Then
                strSlash = ""
            End If

            Return strVesselName & strSlash & strTransportID

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderExporterName() As String
        Get

            Dim strExporterName As String = ""

            For Each objParty As Party In mobjParties
                ' Same first-match rule and name joining as the importer, for party type "EX".
                If objParty.Type = "EX" Then
                    strExporterName = objParty.PartyName1 & objParty.PartyName2 & objParty.PartyName3
                    Exit For
                End If
            Next

            Return strExporterName

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderOutVesselName() As String
        Get

            ' Mirrors the inward vessel property using direction "OU": the same slash handling,
            ' the same empty result when nothing matches, and the same need for a non-Nothing
            ' VesselName on the match.
            Dim strVesselName As String = ""
            Dim strTransportID As String = ""
            Dim strSlash As String = ""

            For Each objTransport As Transport In mobjTransports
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

    'Header properties
    Public ReadOnly Property HeaderPermitNumber() As String
        Get

            Dim strPermitNumber As String = ""

            ' The permit can be set to Nothing through its property, so the check returns "" in
            ' that case instead of throwing.
            If Not mobjPermit Is Nothing Then
                strPermitNumber = mobjPermit.PermitNumber
            End If

            Return strPermitNumber

        End Get
    End Property

    'UpdateMessageReference
    Public ReadOnly Property UpdateMessageReference() As String
        Get
            ' Returns the amendment's job number, not the header's, and has no Nothing check on
            ' the amendment.
            UpdateMessageReference = mobjAmendment.JobNumber
        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderSupplierManufacturerName() As String
        Get

            Dim strSupplierManufacturerName As String = ""

            ' There is no Exit For, so each invoice overwrites the previous value and the last
            ' invoice in the collection wins. With invoices "A"+"B"+"C" then "X"+"Y"+"Z" the
            ' result is "XYZ". An empty collection gives "".
            For Each objInvoice As Invoice In mobjInvoices
                strSupplierManufacturerName = objInvoice.SupplierManufacturerName1 & objInvoice.SupplierManufacturerName2 & objInvoice.SupplierManufacturerName3
            Next

            Return strSupplierManufacturerName

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderSupplierManufacturerName1() As String
        Get

            Dim strSupplierManufacturerName As String = ""

            For Each objInvoice As Invoice In mobjInvoices
                ' As above, only the last invoice's first name part survives the loop.
                strSupplierManufacturerName = objInvoice.SupplierManufacturerName1
            Next

            Return strSupplierManufacturerName

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderSupplierManufacturerName2() As String
        Get

            Dim strSupplierManufacturerName As String = ""

            For Each objInvoice As Invoice In mobjInvoices
                ' Last invoice's second name part, or "" when there are no invoices.
                strSupplierManufacturerName = objInvoice.SupplierManufacturerName2
            Next

            Return strSupplierManufacturerName

        End Get
    End Property

    'Header properties
    Public ReadOnly Property HeaderSupplierManufacturerName3() As String
        Get

            Dim strSupplierManufacturerName As String = ""

            For Each objInvoice As Invoice In mobjInvoices
                ' Last invoice's third name part, or "" when there are no invoices.
                strSupplierManufacturerName = objInvoice.SupplierManufacturerName3
            Next

            Return strSupplierManufacturerName

        End Get
    End Property

#Region "    Standard Methods "

    'implement New()
    Public Sub New()

    End Sub

    'overload New() to take a string
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        'instantiate any contained objects
        mobjRules = New TradEConnectUC.BrokenRules

        ' Every child receives the same three keys and the same False flag. Permit is the only
        ' child built without that fourth argument.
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
        mobjInvoices = New Invoices(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, False)

        With mobjRules
            ' Marks the JobNumber rule broken in the new rule set whatever job number was passed
            ' in, so a new object starts with that rule recorded.
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    'overload New() to take a string
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        'instantiate any contained objects
        mobjRules = New TradEConnectUC.BrokenRules

        ' Only the message and the header receive the message type. The other children are built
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
        mobjInvoices = New Invoices(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, False)

        With mobjRules
            ' Same initial broken JobNumber rule as the three-argument constructor.
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    Public Overrides Function ToString() As String
        ' Joins job number, CR number, user ID and message type with no separator. For example
        ' "J1", "C2", "U3", "IP" give "J1C2U3IP", which cannot be split back into its parts.
        ' Throws if the message object is Nothing.
        ToString = Me.TradeNetMessage.JobNumber & Me.TradeNetMessage.CRNumber & Me.TradeNetMessage.UserID & Me.TradeNetMessage.MessageType
    End Function

    'Load record
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Try

            'get an instance of data component
            Dim objDC As [Shared].Interfaces.IInPayment = New DC.InPaymentDC
            ' The data component is reached through the shared interface. Its result replaces
            ' msInPayment before LoadObject runs with the same keys, and the local reference is
            ' then released.
            msInPayment = objDC.Load(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing

            Me.LoadObject(strJobNumber, strCRNumber, strUserID)

        Catch e As Exception
            ' Any exception from Load or LoadObject goes back to the caller. msInPayment may
            ' already hold the new structure if LoadObject was the call that failed.
            Throw e
        End Try
    End Sub

    'Load record
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        Try

            'get an instance of data component
            Dim objDC As [Shared].Interfaces.IInPayment = New DC.InPaymentDC
            ' The message type goes to both the data component's Load and LoadObject, so both see
            ' the same four keys.
            msInPayment = objDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objDC = Nothing

            Me.LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)

        Catch e As Exception
            ' As in the three-key overload, a failure after Load leaves msInPayment holding the
            ' newly loaded structure.
            Throw e
        End Try
    End Sub

#End Region

End Class
