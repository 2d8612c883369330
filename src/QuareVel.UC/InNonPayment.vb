' Holds one inbound non-payment declaration in memory as a set of child objects: message, header,
' remarks, procedure codes, permit, amendment, cargo, equipment, transports, parties, licences,
' supporting documents, invoices, items and summary. Each writable property marks the object dirty
' only when the Loading flag is off, so filling it during a load does not count as an edit. The
' keyed constructors build empty children that all share the same job number, CR number and user
' ID. LoadRecord fetches a stored structure through the data component into msInNonPayment, and
' only then calls LoadObject with the same keys. The read-only Header* properties flatten values
' from the children into single strings, taking the first matching entry of a collection.
Option Strict On

Imports TradEConnectUC
Imports QuareVel.Shared
Imports TradeNet.Shared.MessageBroker

Partial Public Class InNonPayment
    Inherits TradEConnectUC.BusinessBase

#Region "Events"
    ''' <summary>
    ''' Carries an error text to subscribers as a single string.
    ''' </summary>
    Public Event Errs(ByVal strErrs As String)
#End Region
#Region "Properties"
    ''' <summary>
    ''' Receives the structure returned by the data component's Load. LoadRecord assigns it before
    ''' calling LoadObject, so it always reflects the most recent successful Load, even if
    ''' LoadObject then fails.
    ''' </summary>
    Private msInNonPayment As QuareVel.Shared.Structures.structInNonPayment

    ''' <summary>
    ''' Every writable property below follows the same pattern. Assigning a value sets mblnDirty
    ''' only when Loading is False, so values set while the object is being populated leave it
    ''' clean.
    ''' </summary>
    Public Property TradeNetMessage() As TradeNetMessage
        Get
            Return mobjTradeNetMessage
        End Get
        Set(ByVal Value As TradeNetMessage)
            mobjTradeNetMessage = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Has no initializer, so it stays Nothing after the parameterless constructor.
    ''' TradeNetMessageStatus and ToString read through it without a check and fail until it is
    ''' assigned.
    ''' </summary>
    Private mobjTradeNetMessage As TradeNetMessage
    Public Property Header() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing after the parameterless constructor. Every Header* pass-through property below
    ''' dereferences it without a null check.
    ''' </summary>
    Private mobjHeader As Header
    Public Property HeaderRemarks() As HeaderRemarksS
        Get
            Return mobjHeaderRemarks
        End Get
        Set(ByVal Value As HeaderRemarksS)
            mobjHeaderRemarks = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Created inline, so it exists even after the parameterless constructor. The keyed
    ''' constructors replace it with an instance built from the keys.
    ''' </summary>
    Private mobjHeaderRemarks As New HeaderRemarksS
    Public Property HeaderCustomsProcedureCodes() As HeaderCustomsProcedureCodes
        Get
            Return mobjHeaderCustomsProcedureCodes
        End Get
        Set(ByVal Value As HeaderCustomsProcedureCodes)
            mobjHeaderCustomsProcedureCodes = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjHeaderCustomsProcedureCodes As New HeaderCustomsProcedureCodes

    Public Property Permit() As Permit
        Get
            Return mobjPermit
        End Get
        Set(ByVal Value As Permit)
            mobjPermit = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing after the parameterless constructor. HeaderPermitNumber is the one reader here
    ''' that guards against that.
    ''' </summary>
    Private mobjPermit As Permit
    Public Property Amendment() As Amendment
        Get
            Return mobjAmendment
        End Get
        Set(ByVal Value As Amendment)
            mobjAmendment = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjAmendment As New Amendment
    Public Property Cargo() As Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal Value As Cargo)
            mobjCargo = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing after the parameterless constructor, unlike the inline-created collections
    ''' around it.
    ''' </summary>
    Private mobjCargo As Cargo
    Public Property CargoTransportEquipments() As CargoTransportEquipments
        Get
            Return mobjCargoTransportEquipments
        End Get
        Set(ByVal Value As CargoTransportEquipments)
            mobjCargoTransportEquipments = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjCargoTransportEquipments As New CargoTransportEquipments
    Public Property Transports() As Transports
        Get
            Return mobjTransports
        End Get
        Set(ByVal Value As Transports)
            mobjTransports = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjTransports As New Transports
    Public Property Parties() As Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Parties)
            mobjParties = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjParties As New Parties
    Public Property Licences() As Licences
        Get
            Return mobjLicences
        End Get
        Set(ByVal Value As Licences)
            mobjLicences = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjLicences As New Licences
    Public Property SupportingDocRefs() As SupportingDocRefs
        Get
            Return mobjSupportingDocRefs
        End Get
        Set(ByVal Value As SupportingDocRefs)
            mobjSupportingDocRefs = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjSupportingDocRefs As New SupportingDocRefs
    Public Property Invoices() As Invoices
        Get
            Return mobjInvoices
        End Get
        Set(ByVal Value As Invoices)
            mobjInvoices = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjInvoices As New Invoices
    Public Property Items() As Items
        Get
            Return mobjItems
        End Get
        Set(ByVal Value As Items)
            mobjItems = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    Private mobjItems As New Items
    Public Property Summary() As Summary
        Get
            Return mobjSummary
        End Get
        Set(ByVal Value As Summary)
            mobjSummary = Value
            If Loading = False Then mblnDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Stays Nothing after the parameterless constructor. HeaderTotalOuterPackValue reads this
    ''' field directly, so it needs a keyed constructor or an assigned Summary first.
    ''' </summary>
    Private mobjSummary As Summary

    ''' <summary>
    ''' Unlike every other writable property, setting Key never marks the object dirty. It starts as
    ''' an empty string.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property
    Private mstrKey As String = ""
    ''' <summary>
    ''' Passes the value through from the current TradeNetMessage, so it fails if that object is
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property TradeNetMessageStatus() As String
        Get
            Return TradeNetMessage.MessageStatus
        End Get
    End Property
    ''' <summary>
    ''' This property and the Header* properties that follow it return the matching field of the
    ''' current Header unchanged. They all require Header to be set.
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            Return Header.JobNumber
        End Get
    End Property
    Public ReadOnly Property HeaderCRNumber() As String
        Get
            Return Header.CRNumber
        End Get
    End Property
    Public ReadOnly Property HeaderUserID() As String
        Get
            Return Header.UserID
        End Get
    End Property
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            Return Header.MessageReference
        End Get
    End Property
    Public ReadOnly Property HeaderUCRID() As String
        Get
            Return Header.UCRID
        End Get
    End Property
    Public ReadOnly Property HeaderUCRDate() As String
        Get
            Return Header.UCRDate
        End Get
    End Property
    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            Return Header.UCRSequence
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            Return Header.DeclarantID
        End Get
    End Property
    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            Return Header.IssuingAuthorityID
        End Get
    End Property
    Public ReadOnly Property HeaderMessageType() As String
        Get
            Return Header.MessageType
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            Return Header.DeclarationType
        End Get
    End Property
    Public ReadOnly Property HeaderApplicationType() As String
        Get
            Return Header.ApplicationType
        End Get
    End Property
    ''' <summary>
    ''' The explicit CType is needed because Option Strict forbids converting the field's type to
    ''' String implicitly.
    ''' </summary>
    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            Return CType(Header.DeclarationIndicator, String)
        End Get
    End Property
    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            Return Header.PreviousPermitNumber
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            Return Header.CertificateAdditionalInformation1
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            Return Header.CertificateAdditionalInformation2
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            Return Header.CertificateAdditionalInformation3
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            Return Header.CertificateAdditionalInformation4
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            Return Header.CertificateAdditionalInformation5
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            Return Header.AdditionalRecipientID1
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            Return Header.AdditionalRecipientID2
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            Return Header.AdditionalRecipientID3
        End Get
    End Property
    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            Return Header.BankerGuaranteeCode
        End Get
    End Property
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            Return Header.CancellationReasonCode
        End Get
    End Property
    ''' <summary>
    ''' Converted explicitly for the same Option Strict reason as HeaderDeclarationIndicator.
    ''' </summary>
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            Return CType(Header.CompleteIndicator, String)
        End Get
    End Property
    Public ReadOnly Property HeaderTaskID() As String
        Get
            Return Header.TaskID
        End Get
    End Property
    ''' <summary>
    ''' Converted explicitly to String under Option Strict, so the text form depends on the field's
    ''' type.
    ''' </summary>
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            Return CType(Header.TimeStamp, String)
        End Get
    End Property
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            ' Starts as an empty string, so an object without a Permit shows "" instead of raising
            ' an error.
            Dim strPermitNumber As String
            strPermitNumber = ""
            If Not Permit Is Nothing Then
                strPermitNumber = Permit.PermitNumber
            End If
            Return strPermitNumber
        End Get
    End Property
    ''' <summary>
    ''' Scans Transports in enumeration order and stops at the first entry whose Direction equals
    ''' "IN". It returns "" when the collection is empty or has no such entry.
    ''' </summary>
    Public ReadOnly Property HeaderInMAWBOUCROBLNumber() As String
        Get
            Dim objTransport As Transport
            Dim strMAWBOUCROBLNumber As String
            strMAWBOUCROBLNumber = ""
            For Each objTransport In Transports
                If objTransport.Direction = "IN" Then
                    strMAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return strMAWBOUCROBLNumber
        End Get
    End Property
    ''' <summary>
    ''' Same scan as HeaderInMAWBOUCROBLNumber, but matches Direction "OU". Any later OU transports
    ''' are ignored.
    ''' </summary>
    Public ReadOnly Property HeaderOutMAWBOUCROBLNumber() As String
        Get
            Dim objTransport As Transport
            Dim strMAWBOUCROBLNumber As String
            strMAWBOUCROBLNumber = ""
            For Each objTransport In Transports
                If objTransport.Direction = "OU" Then
                    strMAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                    Exit For
                End If
            Next
            Return strMAWBOUCROBLNumber
        End Get
    End Property
    ''' <summary>
    ''' Takes the inbound number from the first item only, whatever the other items hold. An empty
    ''' Items collection yields "".
    ''' </summary>
    Public ReadOnly Property HeaderInHAWBHUCRHBLNumber() As String
        Get
            Dim objItem As Item
            Dim strHAWBHUCRHBLNumber As String
            strHAWBHUCRHBLNumber = ""
            For Each objItem In Items
                strHAWBHUCRHBLNumber = objItem.InHAWBHUCRHBLNumber
                Exit For
            Next
            Return strHAWBHUCRHBLNumber
        End Get
    End Property
    ''' <summary>
    ''' Same as HeaderInHAWBHUCRHBLNumber but reads the outbound number of the first item.
    ''' </summary>
    Public ReadOnly Property HeaderOutHAWBHUCRHBLNumber() As String
        Get
            Dim objItem As Item
            Dim strHAWBHUCRHBLNumber As String
            strHAWBHUCRHBLNumber = ""
            For Each objItem In Items
                strHAWBHUCRHBLNumber = objItem.OutHAWBHUCRHBLNumber
                Exit For
            Next
            Return strHAWBHUCRHBLNumber
        End Get
    End Property
    ''' <summary>
    ''' Uses the first party whose Type is "IM". It joins the three name parts with no separator, so
    ''' "ABC " + "TRADING" + "" gives "ABC TRADING". With no such party the result is "".
    ''' </summary>
    Public ReadOnly Property HeaderImporterName() As String
        Get
            Dim objParty As Party
            Dim strImporterName As String
            strImporterName = ""
            For Each objParty In Parties
                If objParty.Type = "IM" Then
                    strImporterName = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                    Exit For
                End If
            Next
            Return strImporterName
        End Get
    End Property
    ''' <summary>
    ''' Builds "vessel/transport ID" from the first transport with Direction "IN". For example, "SEA
    ''' STAR" and "012E" give "SEA STAR/012E".
    ''' </summary>
    Public ReadOnly Property HeaderInVesselName() As String
        Get
            Dim objTransport As Transport
            Dim strVesselName As String
            Dim strTransportID As String
            Dim strSlash As String
            strVesselName = ""
            strTransportID = ""
            strSlash = ""
            For Each objTransport In Transports
                If objTransport.Direction = "IN" Then
                    strVesselName = objTransport.VesselName
                    strTransportID = objTransport.TransportID
                    strSlash = "/"
                    Exit For
                End If
            Next
            ' Drops the slash when the vessel name is empty, so "" and "012E" give "012E" and not
            ' "/012E". With no IN transport, all three parts stay "".
            If strVesselName.Length = 0 Then
                strSlash = ""
            End If
            Return strVesselName + strSlash + strTransportID
        End Get
    End Property
    ''' <summary>
    ''' Same lookup as HeaderImporterName, but for the first party whose Type is "EX".
    ''' </summary>
    Public ReadOnly Property HeaderExporterName() As String
        Get
            Dim objParty As Party
            Dim strExporterName As String
            strExporterName = ""
            For Each objParty In Parties
                If objParty.Type = "EX" Then
                    strExporterName = objParty.PartyName1 + objParty.PartyName2 + objParty.PartyName3
                    Exit For
                End If
            Next
            Return strExporterName
        End Get
    End Property
    ''' <summary>
    ''' Same composition as HeaderInVesselName, applied to the first transport with Direction "OU".
    ''' </summary>
    Public ReadOnly Property HeaderOutVesselName() As String
        Get
            Dim objTransport As Transport
            Dim strVesselName As String
            Dim strTransportID As String
            Dim strSlash As String
            strVesselName = ""
            strTransportID = ""
            strSlash = ""
            For Each objTransport In Transports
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
            Return strVesselName + strSlash + strTransportID
        End Get
    End Property
    ''' <summary>
    ''' Joins the three supplier/manufacturer name parts of the first invoice only, with no
    ''' separator. An empty Invoices collection yields "".
    ''' </summary>
    Public ReadOnly Property HeaderSupplierManufacturerName() As String
        Get
            Dim objInvoice As Invoice
            Dim strSupplierManufacturerName As String
            strSupplierManufacturerName = ""
            For Each objInvoice In Invoices
                strSupplierManufacturerName = objInvoice.SupplierManufacturerName1 + objInvoice.SupplierManufacturerName2 + objInvoice.SupplierManufacturerName3
                Exit For
            Next
            Return strSupplierManufacturerName
        End Get
    End Property
    ''' <summary>
    ''' Reads the field and not the Summary property, which has the same effect. The explicit CType
    ''' satisfies Option Strict.
    ''' </summary>
    Public ReadOnly Property HeaderTotalOuterPackValue() As String
        Get
            Return CType(mobjSummary.TotalOuterPackValue, String)
        End Get
    End Property
#End Region
#Region "Business Methods"

    ''' <summary>
    ''' Creates no rules object and leaves TradeNetMessage, Header, Permit, Cargo and Summary as
    ''' Nothing. Members that read those objects cannot be used until they are assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Builds a new, empty child for every part of the declaration, each keyed by the same job
    ''' number, CR number and user ID. Every child except Permit also gets False as a fourth
    ''' argument. The JobNumber rule is then recorded as broken, so the new object starts with that
    ''' rule broken.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderCustomsProcedureCodes = New HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID, False)
        mobjCargo = New Cargo(strJobNumber, strCRNumber, strUserID, False)
        mobjCargoTransportEquipments = New CargoTransportEquipments(strJobNumber, strCRNumber, strUserID, False)
        mobjTransports = New Transports(strJobNumber, strCRNumber, strUserID, False)
        mobjParties = New Parties(strJobNumber, strCRNumber, strUserID, False)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjLicences = New Licences(strJobNumber, strCRNumber, strUserID, False)
        mobjSupportingDocRefs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        mobjInvoices = New Invoices(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, False)
        ' Runs after all the children exist, on the rules object created at the start of this
        ' constructor.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Same as the three-key constructor, except the message type also goes to TradeNetMessage and
    ''' Header. All the other children are still built from the three keys alone.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.New()
        mobjRules = New TradEConnectUC.BrokenRules
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjHeaderRemarks = New HeaderRemarksS(strJobNumber, strCRNumber, strUserID, False)
        mobjHeaderCustomsProcedureCodes = New HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID, False)
        mobjCargo = New Cargo(strJobNumber, strCRNumber, strUserID, False)
        mobjCargoTransportEquipments = New CargoTransportEquipments(strJobNumber, strCRNumber, strUserID, False)
        mobjTransports = New Transports(strJobNumber, strCRNumber, strUserID, False)
        mobjParties = New Parties(strJobNumber, strCRNumber, strUserID, False)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjLicences = New Licences(strJobNumber, strCRNumber, strUserID, False)
        mobjSupportingDocRefs = New SupportingDocRefs(strJobNumber, strCRNumber, strUserID, False)
        mobjInvoices = New Invoices(strJobNumber, strCRNumber, strUserID, False)
        mobjItems = New Items(strJobNumber, strCRNumber, strUserID, False)
        mobjSummary = New Summary(strJobNumber, strCRNumber, strUserID, False)
        mobjAmendment = New Amendment(strJobNumber, strCRNumber, strUserID, False)
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Joins job number, CR number, user ID and message type with no separator. For example, "J1",
    ''' "C2", "U3" and "IN" give "J1C2U3IN".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return TradeNetMessage.JobNumber & TradeNetMessage.CRNumber & TradeNetMessage.UserID & TradeNetMessage.MessageType
    End Function

    ''' <summary>
    ''' Creates the data component through the IInNonPayment interface, loads the stored structure
    ''' by the three keys and releases the component. Only then does it call LoadObject. That order
    ''' matters, because msInNonPayment must already hold the new data when LoadObject runs.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim objDC As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
            msInNonPayment = objDC.Load(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing
            Me.LoadObject(strJobNumber, strCRNumber, strUserID)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the three-key overload, with the message type passed to both Load and
    ''' LoadObject so the record is selected by four keys.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objDC As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
            msInNonPayment = objDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objDC = Nothing
            Me.LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
