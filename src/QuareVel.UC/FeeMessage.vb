' Wraps a stored fee message as an editable business object made of five parts: a trade-net
' message, a fee detail, a header, a permit and a licence list. It moves the data between those
' parts and one flat structure exchanged with a data component. LoadRecord fetches the structure
' through IFeeMessage and keeps it in msFeeMessage, then LoadObject rebuilds every part from it.
' Save and Update copy the parts back into that same structure before handing it to the data
' component, and Delete removes the record using the header's identifiers. Because msFeeMessage is
' the shared snapshot, Rollback restores whatever was last loaded or copied in, without calling
' the data component.
Option Strict Off

Public Class FeeMessage
    Inherits TradEConnectUC.BusinessBase
    ''' <summary>
    ''' Event whose argument is a BusinessErrors object, for listeners of this fee message.
    ''' </summary>
    Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
    ''' <summary>
    ''' Flat snapshot shared by LoadRecord, LoadObject, Rollback, Save and Update. Save and Update
    ''' copy the edited parts into it before calling the data component, so if that call fails the
    ''' snapshot already holds the edited values.
    ''' </summary>
    Private msFeeMessage As QuareVel.Shared.Structures.structFeeMessage
    ''' <summary>
    ''' These part fields are replaced wholesale by LoadObject and created by the identifying
    ''' constructors. The parameterless constructor leaves them as Nothing until a setter or
    ''' LoadRecord supplies them.
    ''' </summary>
    Private mobjFeeMessageDetail As FeeMessageDetail
    Private mobjHeader As Header
    Private mobjPermit As Permit
    Private mobjLicence As Licences
    Private mobjTradeNetMessage As TradeNetMessage
    ''' <summary>
    ''' Caller-owned tag that starts as an empty string; it is independent of the header identifiers
    ''' and of ToString.
    ''' </summary>
    Private mstrKey As String = ""

    ''' <summary>
    ''' Unlike the other four part setters, this one does not set the dirty flag, so replacing only
    ''' the trade-net message does not by itself let Save write.
    ''' </summary>
    Public Property TradeNetMessage() As TradeNetMessage
        Get
            Return mobjTradeNetMessage
        End Get

        Set(ByVal Value As TradeNetMessage)
            mobjTradeNetMessage = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning replaces the whole part and, outside the inherited Loading state, sets the
    ''' inherited mblnDirty flag that Save checks. Edits made inside the existing part object do not
    ''' pass through here and so do not mark this object dirty.
    ''' </summary>
    Public Property FeeMessageDetail() As FeeMessageDetail
        Get
            Return Me.mobjFeeMessageDetail
        End Get

        Set(ByVal Value As FeeMessageDetail)
            Me.mobjFeeMessageDetail = Value
            ' While the base reports Loading, an assignment counts as population rather than an
            ' edit, and the dirty flag is left alone.
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Header() As Header
        Get
            Return Me.mobjHeader
        End Get

        Set(ByVal Value As Header)
            Me.mobjHeader = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Permit() As Permit
        Get
            Return Me.mobjPermit
        End Get

        Set(ByVal Value As Permit)
            Me.mobjPermit = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Licences is a collection of Licence items; Save and Update enumerate it to rebuild the
    ''' licence array in the snapshot.
    ''' </summary>
    Public Property Licence() As Licences
        Get
            Return Me.mobjLicence
        End Get

        Set(ByVal Value As Licences)
            Me.mobjLicence = Value
            If Not Me.Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' These read-only pass-throughs read the live Header part, so they show unsaved edits. They
    ''' need Header to be set; after the parameterless constructor, reading one raises a
    ''' NullReferenceException.
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String
        Get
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

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            Return Me.Header.CompleteIndicator
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            Return Me.Header.TaskID
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            Return Me.Header.TimeStamp
        End Get
    End Property

    ''' <summary>
    ''' Despite the Header prefix, this reads from Permit, and the three fee properties below read
    ''' from FeeMessageDetail, so each needs its own part to be set.
    ''' </summary>
    Public ReadOnly Property HeaderPermitNumber() As String
        Get
            Return Me.Permit.PermitNumber
        End Get
    End Property

    Public ReadOnly Property HeaderFeeAmount() As String
        Get
            ' The amount is turned into text by its own ToString, so the format follows that
            ' type's default formatting.
            Return Me.FeeMessageDetail.FeeAmount.ToString
        End Get
    End Property

    Public ReadOnly Property HeaderFeeCurrency() As String
        Get
            Return Me.FeeMessageDetail.FeeCurrencyCode
        End Get
    End Property

    Public ReadOnly Property HeaderFeeDate() As String
        Get
            ' As with the amount, the text depends on the default ToString of the FeeDate value's
            ' type.
            Return Me.FeeMessageDetail.FeeDate.ToString
        End Get
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates no parts. Callers must assign the parts or call LoadRecord before using the
    ''' Header-based members, ToString, Delete, Save or Update.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds a fresh set of parts, each seeded with the same job, CR and user identifiers, plus a
    ''' new rule collection for this instance.
    ''' </summary>
    Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.new()
        mobjRules = New TradEConnectUC.BrokenRules()
        mobjFeeMessageDetail = New FeeMessageDetail(strJobNumber, strCRNumber, strUserID)
        ' In this overload the trade-net message and header get no message type; the four-argument
        ' constructor passes one to those two parts only.
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjLicence = New Licences(strJobNumber, strCRNumber, strUserID)
        With mobjRules
            ' Registers JobNumber through BrokenRule with True. Save writes only when
            ' mobjRules.Count is 0, so the state of this rule decides whether Save acts at all.
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    ''' <summary>
    ''' Same as the three-argument constructor, except that the message type is forwarded to
    ''' TradeNetMessage and Header. FeeMessageDetail, Permit and Licences still get only the three
    ''' identifiers.
    ''' </summary>
    Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.new()
        mobjRules = New TradEConnectUC.BrokenRules()
        mobjFeeMessageDetail = New FeeMessageDetail(strJobNumber, strCRNumber, strUserID)
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, strMessageType)
        mobjPermit = New Permit(strJobNumber, strCRNumber, strUserID)
        mobjLicence = New Licences(strJobNumber, strCRNumber, strUserID)
        With mobjRules
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    ''' <summary>
    ''' Joins the three header identifiers with no separator. For example, job "J100", CR "7" and
    ''' user "U1" give "J1007U1", and job "J10", CR "07" and user "U1" give the same text, so the
    ''' result does not identify a record uniquely.
    ''' </summary>
    Public Overrides Overloads Function ToString() As String
        Return Me.Header.JobNumber & Me.Header.CRNumber & Me.Header.UserID
    End Function

    ''' <summary>
    ''' Fetches the stored message by job, CR and user, keeps it as the snapshot and then rebuilds
    ''' every part from it. Any exception is passed on to the caller.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim ofeemessageDC As QuareVel.Shared.Interfaces.IFeeMessage
            ofeemessageDC = New QuareVel.DC.FeeMessageDC
            ' The snapshot is replaced only after Load returns. A failing load therefore leaves
            ' the previous snapshot and parts untouched, because LoadObject is never reached.
            msFeeMessage = ofeemessageDC.Load(strJobNumber, strCRNumber, strUserID)
            ofeemessageDC = Nothing
            ' The parts are rebuilt from the snapshot that was just loaded.
            LoadObject(strJobNumber, strCRNumber, strUserID)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The message type narrows the fetch at the data component. The rebuild afterwards uses the
    ''' same three-argument LoadObject as the other overload, so the parts are built the same way.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim ofeemessageDC As QuareVel.Shared.Interfaces.IFeeMessage
            ofeemessageDC = New QuareVel.DC.FeeMessageDC
            msFeeMessage = ofeemessageDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            ofeemessageDC = Nothing
            LoadObject(strJobNumber, strCRNumber, strUserID)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every part with a new instance and fills it from msFeeMessage, in this order:
    ''' trade-net message, fee detail, permit, licences, header. It writes the private fields
    ''' directly rather than going through the properties, so it never touches the dirty flag.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objLicence As QuareVel.UC.Licence
        Dim LicenceIndex As Integer

        'trade net message object
        mobjTradeNetMessage = New TradeNetMessage
        ' The trade-net message is copied without any condition; unlike the other parts, it has no
        ' identifier guard.
        mobjTradeNetMessage.JobNumber = msFeeMessage.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msFeeMessage.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msFeeMessage.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msFeeMessage.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msFeeMessage.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msFeeMessage.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msFeeMessage.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msFeeMessage.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msFeeMessage.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msFeeMessage.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msFeeMessage.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msFeeMessage.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msFeeMessage.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msFeeMessage.TradeNetMessage.TimeStamp

        'fee message object
        mobjFeeMessageDetail = New FeeMessageDetail
        ' The fee detail is filled only when the stored JobNumber, CRNumber and UserID are all
        ' non-Nothing. If, for example, the stored UserID is Nothing, the part stays a blank
        ' FeeMessageDetail and the fee pass-through properties return its defaults. And evaluates
        ' all three reference checks, which here only costs the extra comparisons.
        If msFeeMessage.FeeMessageDetail.JobNumber IsNot Nothing And _
            msFeeMessage.FeeMessageDetail.CRNumber IsNot Nothing And _
            msFeeMessage.FeeMessageDetail.UserID IsNot Nothing Then

            Me.mobjFeeMessageDetail.CompleteIndicator = msFeeMessage.FeeMessageDetail.CompleteIndicator
            Me.mobjFeeMessageDetail.CRNumber = msFeeMessage.FeeMessageDetail.CRNumber
            Me.mobjFeeMessageDetail.FeeAmount = msFeeMessage.FeeMessageDetail.FeeAmount
            Me.mobjFeeMessageDetail.FeeCurrencyCode = msFeeMessage.FeeMessageDetail.FeeCurrencyCode
            Me.mobjFeeMessageDetail.FeeDate = msFeeMessage.FeeMessageDetail.FeeDate
            Me.mobjFeeMessageDetail.FeeRemarks1 = msFeeMessage.FeeMessageDetail.FeeRemarks1
            Me.mobjFeeMessageDetail.FeeRemarks2 = msFeeMessage.FeeMessageDetail.FeeRemarks2
            Me.mobjFeeMessageDetail.JobNumber = msFeeMessage.FeeMessageDetail.JobNumber
            Me.mobjFeeMessageDetail.ReferenceID = msFeeMessage.FeeMessageDetail.ReferenceID
            Me.mobjFeeMessageDetail.TaskID = msFeeMessage.FeeMessageDetail.TaskID
            Me.mobjFeeMessageDetail.TimeStamp = msFeeMessage.FeeMessageDetail.TimeStamp
            Me.mobjFeeMessageDetail.UserID = msFeeMessage.FeeMessageDetail.UserID
        End If

        'permit object
        mobjPermit = New Permit
        ' Same three-identifier guard as the fee detail. When it passes, only these five permit
        ' fields are copied.
        If msFeeMessage.Permit.JobNumber IsNot Nothing And _
            msFeeMessage.Permit.CRNumber IsNot Nothing And _
            msFeeMessage.Permit.UserID IsNot Nothing Then
            mobjPermit.PermitNumber = msFeeMessage.Permit.PermitNumber
            mobjPermit.PermitApprovalDateTime = msFeeMessage.Permit.PermitApprovalDateTime
            mobjPermit.CRNumber = msFeeMessage.Permit.CRNumber
            mobjPermit.JobNumber = msFeeMessage.Permit.JobNumber
            mobjPermit.UserID = msFeeMessage.Permit.UserID
        End If

        'licence object
        mobjLicence = New Licences
        ' A Nothing array skips the loop and leaves an empty Licences collection. An empty array
        ' also adds nothing, because a loop from 0 To -1 never runs.
        If msFeeMessage.Licence IsNot Nothing Then
            For LicenceIndex = 0 To msFeeMessage.Licence.Length - 1
                ' One new Licence is made per array element and added in array order. With three
                ' stored entries, indices 0, 1 and 2 become the first, second and third items.
                objLicence = New QuareVel.UC.Licence
                objLicence.CRNumber = msFeeMessage.Licence(LicenceIndex).CRNumber
                objLicence.JobNumber = msFeeMessage.Licence(LicenceIndex).JobNumber
                objLicence.UserID = msFeeMessage.Licence(LicenceIndex).UserID
                objLicence.SequenceNumber = msFeeMessage.Licence(LicenceIndex).SequenceNumber
                objLicence.IDNumber = msFeeMessage.Licence(LicenceIndex).IDNumber
                mobjLicence.Add(objLicence)
                ' Clearing the local each pass does not affect the collection, which keeps its own
                ' reference to the added item.
                objLicence = Nothing
            Next
        End If
        objLicence = Nothing

        'header object
        mobjHeader = New Header
        ' With the same identifier guard failing, the header stays blank and HeaderJobNumber and
        ' its siblings return its defaults. This copy does not read the certificate-information or
        ' goods-indicator fields that Update writes, so after a load those hold the new Header's
        ' default values.
        If msFeeMessage.Header.JobNumber IsNot Nothing And _
            msFeeMessage.Header.CRNumber IsNot Nothing And _
            msFeeMessage.Header.UserID IsNot Nothing Then
            mobjHeader.JobNumber = msFeeMessage.Header.JobNumber
            mobjHeader.CRNumber = msFeeMessage.Header.CRNumber
            mobjHeader.UserID = msFeeMessage.Header.UserID
            mobjHeader.MessageReference = msFeeMessage.Header.MessageReference
            mobjHeader.UCRID = msFeeMessage.Header.UCRID
            mobjHeader.UCRDate = msFeeMessage.Header.UCRDate
            mobjHeader.UCRSequence = msFeeMessage.Header.UCRSequence
            mobjHeader.DeclarantID = msFeeMessage.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msFeeMessage.Header.IssuingAuthorityID
            mobjHeader.MessageType = msFeeMessage.Header.MessageType
            mobjHeader.DeclarationType = msFeeMessage.Header.DeclarationType
            mobjHeader.ApplicationType = msFeeMessage.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msFeeMessage.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msFeeMessage.Header.PreviousPermitNumber
            mobjHeader.AdditionalRecipientID1 = msFeeMessage.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msFeeMessage.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msFeeMessage.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msFeeMessage.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msFeeMessage.Header.CancellationReasonCode
            mobjHeader.SubmissionDatetime = msFeeMessage.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msFeeMessage.Header.CompleteIndicator
            mobjHeader.TaskID = msFeeMessage.Header.TaskID
            mobjHeader.TimeStamp = msFeeMessage.Header.TimeStamp

        End If
    End Sub

    ''' <summary>
    ''' Builds the parts exactly as the three-argument overload does, from msFeeMessage alone, with
    ''' the same guards and the same order.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim objLicence As Licence
        Dim LicenceIndex As Integer

        'trade net message object
        mobjTradeNetMessage = New TradeNetMessage
        mobjTradeNetMessage.JobNumber = msFeeMessage.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msFeeMessage.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msFeeMessage.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msFeeMessage.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msFeeMessage.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msFeeMessage.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msFeeMessage.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msFeeMessage.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msFeeMessage.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msFeeMessage.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msFeeMessage.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msFeeMessage.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msFeeMessage.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msFeeMessage.TradeNetMessage.TimeStamp

        'fee message object
        mobjFeeMessageDetail = New FeeMessageDetail
        If msFeeMessage.FeeMessageDetail.JobNumber IsNot Nothing And _
            msFeeMessage.FeeMessageDetail.CRNumber IsNot Nothing And _
            msFeeMessage.FeeMessageDetail.UserID IsNot Nothing Then

            Me.mobjFeeMessageDetail.CompleteIndicator = msFeeMessage.FeeMessageDetail.CompleteIndicator
            Me.mobjFeeMessageDetail.CRNumber = msFeeMessage.FeeMessageDetail.CRNumber
            Me.mobjFeeMessageDetail.FeeAmount = msFeeMessage.FeeMessageDetail.FeeAmount
            Me.mobjFeeMessageDetail.FeeCurrencyCode = msFeeMessage.FeeMessageDetail.FeeCurrencyCode
            Me.mobjFeeMessageDetail.FeeDate = msFeeMessage.FeeMessageDetail.FeeDate
            Me.mobjFeeMessageDetail.FeeRemarks1 = msFeeMessage.FeeMessageDetail.FeeRemarks1
            Me.mobjFeeMessageDetail.FeeRemarks2 = msFeeMessage.FeeMessageDetail.FeeRemarks2
            Me.mobjFeeMessageDetail.JobNumber = msFeeMessage.FeeMessageDetail.JobNumber
            Me.mobjFeeMessageDetail.ReferenceID = msFeeMessage.FeeMessageDetail.ReferenceID
            Me.mobjFeeMessageDetail.TaskID = msFeeMessage.FeeMessageDetail.TaskID
            Me.mobjFeeMessageDetail.TimeStamp = msFeeMessage.FeeMessageDetail.TimeStamp
            Me.mobjFeeMessageDetail.UserID = msFeeMessage.FeeMessageDetail.UserID
        End If

        'permit object
        mobjPermit = New Permit
        If msFeeMessage.Permit.JobNumber IsNot Nothing And _
            msFeeMessage.Permit.CRNumber IsNot Nothing And _
            msFeeMessage.Permit.UserID IsNot Nothing Then
            mobjPermit.PermitNumber = msFeeMessage.Permit.PermitNumber
            mobjPermit.PermitApprovalDateTime = msFeeMessage.Permit.PermitApprovalDateTime
            mobjPermit.CRNumber = msFeeMessage.Permit.CRNumber
            mobjPermit.JobNumber = msFeeMessage.Permit.JobNumber
            mobjPermit.UserID = msFeeMessage.Permit.UserID
        End If

        'licence object
        mobjLicence = New Licences
        ' A Nothing or empty licence array leaves the collection empty, as in the other overload.
        If msFeeMessage.Licence IsNot Nothing Then
            For LicenceIndex = 0 To msFeeMessage.Licence.Length - 1
                objLicence = New Licence
                objLicence.CRNumber = msFeeMessage.Licence(LicenceIndex).CRNumber
                objLicence.JobNumber = msFeeMessage.Licence(LicenceIndex).JobNumber
                objLicence.UserID = msFeeMessage.Licence(LicenceIndex).UserID
                objLicence.SequenceNumber = msFeeMessage.Licence(LicenceIndex).SequenceNumber
                objLicence.IDNumber = msFeeMessage.Licence(LicenceIndex).IDNumber
                mobjLicence.Add(objLicence)
                objLicence = Nothing
            Next
        End If
        objLicence = Nothing

        'header object
        mobjHeader = New Header
        ' The header guard and the set of copied fields match the three-argument overload.
        If msFeeMessage.Header.JobNumber IsNot Nothing And _
            msFeeMessage.Header.CRNumber IsNot Nothing And _
            msFeeMessage.Header.UserID IsNot Nothing Then
            mobjHeader.JobNumber = msFeeMessage.Header.JobNumber
            mobjHeader.CRNumber = msFeeMessage.Header.CRNumber
            mobjHeader.UserID = msFeeMessage.Header.UserID
            mobjHeader.MessageReference = msFeeMessage.Header.MessageReference
            mobjHeader.UCRID = msFeeMessage.Header.UCRID
            mobjHeader.UCRDate = msFeeMessage.Header.UCRDate
            mobjHeader.UCRSequence = msFeeMessage.Header.UCRSequence
            mobjHeader.DeclarantID = msFeeMessage.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msFeeMessage.Header.IssuingAuthorityID
            mobjHeader.MessageType = msFeeMessage.Header.MessageType
            mobjHeader.DeclarationType = msFeeMessage.Header.DeclarationType
            mobjHeader.ApplicationType = msFeeMessage.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msFeeMessage.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msFeeMessage.Header.PreviousPermitNumber
            mobjHeader.AdditionalRecipientID1 = msFeeMessage.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msFeeMessage.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msFeeMessage.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msFeeMessage.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msFeeMessage.Header.CancellationReasonCode
            mobjHeader.SubmissionDatetime = msFeeMessage.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msFeeMessage.Header.CompleteIndicator
            mobjHeader.TaskID = msFeeMessage.Header.TaskID
            mobjHeader.TimeStamp = msFeeMessage.Header.TimeStamp

        End If
    End Sub

    ''' <summary>
    ''' Discards edits to the parts by rebuilding them from the snapshot, without contacting the
    ''' data component. After a Save or Update, this restores the values that were written rather
    ''' than the earlier loaded state. LoadObject leaves the dirty flag unchanged, so IsDirty keeps
    ''' whatever value it had before.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Deletes by the header's job, CR, user and message type, so Header must be set. It leaves the
    ''' in-memory parts, the snapshot and the dirty flag unchanged and raises no change event.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim ofeemessageDC As QuareVel.Shared.Interfaces.IFeeMessage
            ofeemessageDC = New QuareVel.DC.FeeMessageDC
            ofeemessageDC.Delete(Me.Header.JobNumber, Me.Header.CRNumber, Me.Header.UserID, Me.Header.MessageType)
            ofeemessageDC = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies every part into the snapshot, rebuilds the licence array and hands the snapshot to
    ''' the data component. After that it raises an Added change event and clears the dirty flag. If
    ''' the data component throws, no event is raised, the flag stays set, and the exception goes
    ''' back to the caller.
    ''' </summary>
    Public Sub Save()
        Dim ofeemessageDC As QuareVel.Shared.Interfaces.IFeeMessage
        Dim LicenceIndex As Integer
        Dim struLicence As QuareVel.Shared.Structures.structLicence
        Dim objLicence As Licence

        Try
            ' AndAlso means IsDirty is checked only when there are no broken rules. If, say, Count
            ' is 1, or nothing is dirty, Save returns quietly without writing and without an
            ' exception.
            If mobjRules.Count = 0 AndAlso Me.IsDirty Then

                'trade net message object
                msFeeMessage.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
                msFeeMessage.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
                msFeeMessage.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
                msFeeMessage.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
                msFeeMessage.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
                msFeeMessage.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
                msFeeMessage.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
                msFeeMessage.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
                msFeeMessage.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
                msFeeMessage.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
                msFeeMessage.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
                msFeeMessage.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
                msFeeMessage.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
                msFeeMessage.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp

                'fee message object
                msFeeMessage.FeeMessageDetail.CompleteIndicator = Me.mobjFeeMessageDetail.CompleteIndicator
                msFeeMessage.FeeMessageDetail.CRNumber = Me.mobjFeeMessageDetail.CRNumber
                msFeeMessage.FeeMessageDetail.FeeAmount = Me.mobjFeeMessageDetail.FeeAmount
                msFeeMessage.FeeMessageDetail.FeeCurrencyCode = Me.mobjFeeMessageDetail.FeeCurrencyCode
                msFeeMessage.FeeMessageDetail.FeeDate = Me.mobjFeeMessageDetail.FeeDate
                msFeeMessage.FeeMessageDetail.FeeRemarks1 = Me.mobjFeeMessageDetail.FeeRemarks1
                msFeeMessage.FeeMessageDetail.FeeRemarks2 = Me.mobjFeeMessageDetail.FeeRemarks2
                msFeeMessage.FeeMessageDetail.JobNumber = Me.mobjFeeMessageDetail.JobNumber
                msFeeMessage.FeeMessageDetail.ReferenceID = Me.mobjFeeMessageDetail.ReferenceID
                msFeeMessage.FeeMessageDetail.TaskID = Me.mobjFeeMessageDetail.TaskID
                msFeeMessage.FeeMessageDetail.TimeStamp = Me.mobjFeeMessageDetail.TimeStamp
                msFeeMessage.FeeMessageDetail.UserID = Me.mobjFeeMessageDetail.UserID

                'header object
                msFeeMessage.Header.JobNumber = mobjHeader.JobNumber
                msFeeMessage.Header.CRNumber = mobjHeader.CRNumber
                msFeeMessage.Header.UserID = mobjHeader.UserID
                msFeeMessage.Header.MessageReference = mobjHeader.MessageReference
                msFeeMessage.Header.UCRID = mobjHeader.UCRID
                msFeeMessage.Header.UCRDate = mobjHeader.UCRDate
                msFeeMessage.Header.UCRSequence = mobjHeader.UCRSequence
                msFeeMessage.Header.DeclarantID = mobjHeader.DeclarantID
                msFeeMessage.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
                msFeeMessage.Header.MessageType = mobjHeader.MessageType
                msFeeMessage.Header.DeclarationType = mobjHeader.DeclarationType
                msFeeMessage.Header.ApplicationType = mobjHeader.ApplicationType
                msFeeMessage.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
                msFeeMessage.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
                msFeeMessage.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
                msFeeMessage.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
                msFeeMessage.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
                msFeeMessage.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
                msFeeMessage.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
                msFeeMessage.Header.CompleteIndicator = mobjHeader.CompleteIndicator
                msFeeMessage.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
                msFeeMessage.Header.TaskID = mobjHeader.TaskID
                msFeeMessage.Header.TimeStamp = mobjHeader.TimeStamp

                'permit object
                msFeeMessage.Permit.PermitNumber = mobjPermit.PermitNumber
                msFeeMessage.Permit.PermitApprovalDateTime = mobjPermit.PermitApprovalDateTime
                msFeeMessage.Permit.CRNumber = mobjPermit.CRNumber
                msFeeMessage.Permit.JobNumber = mobjPermit.JobNumber
                msFeeMessage.Permit.UserID = mobjPermit.UserID

                'licence object
                LicenceIndex = 0
                ' ReDim without Preserve discards the old licence entries and sizes the array to
                ' the collection. Zero licences give an upper bound of -1, which is an empty
                ' array; three give indices 0 to 2.
                ReDim msFeeMessage.Licence(mobjLicence.Count - 1)
                ' Array positions follow the collection's enumeration order, and LicenceIndex
                ' advances by one for each item.
                For Each objLicence In mobjLicence
                    struLicence = New QuareVel.Shared.Structures.structLicence
                    struLicence.JobNumber = objLicence.JobNumber
                    struLicence.CRNumber = objLicence.CRNumber
                    struLicence.UserID = objLicence.UserID
                    struLicence.IDNumber = objLicence.IDNumber
                    msFeeMessage.Licence(LicenceIndex) = struLicence
                    struLicence = Nothing
                    LicenceIndex += 1
                Next
                struLicence = Nothing

                ofeemessageDC = New QuareVel.DC.FeeMessageDC
                ' The whole snapshot, including the rebuilt licence array, goes to the data
                ' component in one call.
                ofeemessageDC.Save(msFeeMessage)
                ofeemessageDC = Nothing

                ' The event and the flag reset happen only after the data component returns. With
                ' the flag cleared, a second Save without further edits writes nothing.
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Save, Update checks neither the broken rules nor the dirty flag, so it always copies
    ''' and writes. It also carries the certificate-information and goods-indicator header fields,
    ''' passes the header identifiers to the data component alongside the snapshot, and raises an
    ''' Updated event instead of Added.
    ''' </summary>
    Public Sub Update()
        Dim ofeemessageDC As QuareVel.Shared.Interfaces.IFeeMessage
        Dim LicenceIndex As Integer
        Dim struLicence As QuareVel.Shared.Structures.structLicence
        Dim objLicence As Licence

        Try

            'trade net message object
            msFeeMessage.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msFeeMessage.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msFeeMessage.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msFeeMessage.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msFeeMessage.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msFeeMessage.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msFeeMessage.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msFeeMessage.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msFeeMessage.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msFeeMessage.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msFeeMessage.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msFeeMessage.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msFeeMessage.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msFeeMessage.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp

            'fee message object
            LicenceIndex = 0
            msFeeMessage.FeeMessageDetail.CompleteIndicator = Me.mobjFeeMessageDetail.CompleteIndicator
            msFeeMessage.FeeMessageDetail.CRNumber = Me.mobjFeeMessageDetail.CRNumber
            msFeeMessage.FeeMessageDetail.FeeAmount = Me.mobjFeeMessageDetail.FeeAmount
            msFeeMessage.FeeMessageDetail.FeeCurrencyCode = Me.mobjFeeMessageDetail.FeeCurrencyCode
            msFeeMessage.FeeMessageDetail.FeeDate = Me.mobjFeeMessageDetail.FeeDate
            msFeeMessage.FeeMessageDetail.FeeRemarks1 = Me.mobjFeeMessageDetail.FeeRemarks1
            msFeeMessage.FeeMessageDetail.FeeRemarks2 = Me.mobjFeeMessageDetail.FeeRemarks2
            msFeeMessage.FeeMessageDetail.JobNumber = Me.mobjFeeMessageDetail.JobNumber
            msFeeMessage.FeeMessageDetail.ReferenceID = Me.mobjFeeMessageDetail.ReferenceID
            msFeeMessage.FeeMessageDetail.TaskID = Me.mobjFeeMessageDetail.TaskID
            msFeeMessage.FeeMessageDetail.TimeStamp = Me.mobjFeeMessageDetail.TimeStamp
            msFeeMessage.FeeMessageDetail.UserID = Me.mobjFeeMessageDetail.UserID

            'header object
            msFeeMessage.Header.JobNumber = mobjHeader.JobNumber
            msFeeMessage.Header.CRNumber = mobjHeader.CRNumber
            msFeeMessage.Header.UserID = mobjHeader.UserID
            msFeeMessage.Header.MessageReference = mobjHeader.MessageReference
            msFeeMessage.Header.UCRID = mobjHeader.UCRID
            msFeeMessage.Header.UCRDate = mobjHeader.UCRDate
            msFeeMessage.Header.UCRSequence = mobjHeader.UCRSequence
            msFeeMessage.Header.DeclarantID = mobjHeader.DeclarantID
            msFeeMessage.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msFeeMessage.Header.MessageType = mobjHeader.MessageType
            msFeeMessage.Header.DeclarationType = mobjHeader.DeclarationType
            msFeeMessage.Header.ApplicationType = mobjHeader.ApplicationType
            msFeeMessage.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msFeeMessage.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            ' Update is the only member of this class that copies these certificate-information
            ' fields and, below, the goods indicators into the snapshot.
            msFeeMessage.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msFeeMessage.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msFeeMessage.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msFeeMessage.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msFeeMessage.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            msFeeMessage.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msFeeMessage.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msFeeMessage.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msFeeMessage.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msFeeMessage.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msFeeMessage.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msFeeMessage.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msFeeMessage.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msFeeMessage.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msFeeMessage.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msFeeMessage.Header.TaskID = mobjHeader.TaskID
            msFeeMessage.Header.TimeStamp = mobjHeader.TimeStamp

            'permit object
            msFeeMessage.Permit.PermitNumber = mobjPermit.PermitNumber
            msFeeMessage.Permit.PermitApprovalDateTime = mobjPermit.PermitApprovalDateTime
            msFeeMessage.Permit.CRNumber = mobjPermit.CRNumber
            msFeeMessage.Permit.JobNumber = mobjPermit.JobNumber
            msFeeMessage.Permit.UserID = mobjPermit.UserID

            'licence object
            ReDim msFeeMessage.Licence(mobjLicence.Count - 1)
            For Each objLicence In mobjLicence
                struLicence = New QuareVel.Shared.Structures.structLicence
                struLicence.JobNumber = objLicence.JobNumber
                struLicence.CRNumber = objLicence.CRNumber
                struLicence.UserID = objLicence.UserID
                struLicence.IDNumber = objLicence.IDNumber
                msFeeMessage.Licence(LicenceIndex) = struLicence
                struLicence = Nothing
                LicenceIndex += 1
            Next
            struLicence = Nothing

            ofeemessageDC = New QuareVel.DC.FeeMessageDC
            ' The identifiers passed are the current header values, the same ones just copied into
            ' the snapshot's header.
            ofeemessageDC.Update(msFeeMessage, mobjHeader.JobNumber, mobjHeader.CRNumber, mobjHeader.UserID)
            ofeemessageDC = Nothing

            ' The event and the dirty reset happen only if the data component call returns; on an
            ' exception neither happens and the error is passed on.
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Updated))
            mblnDirty = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
