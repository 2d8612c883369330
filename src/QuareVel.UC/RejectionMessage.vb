' Wraps one rejection message as an editable business object made of four parts: a
' TradeNetMessage, a StatusMessages collection, a Header and a StatusHeader. LoadRecord fetches a
' flat structRejectionMessage through the IRejectionMessage data component, and LoadObject copies
' its fields into freshly built part objects. Save runs the opposite copy, from the parts back
' into that same structure field, and passes it to the data component. Because the structure field
' is shared by both directions, Rollback can rebuild the parts from whatever was last loaded or
' saved. Delete and Update take their keys from the current Header, so Header must be set before
' either is called.
Imports TradEConnectUC
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports System
Imports Business.Rules.Base.Errors
Imports System.Runtime.InteropServices


Public Class RejectionMessage
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Holds the flat record that LoadRecord fills, LoadObject reads and Save rewrites, so it
    ''' always reflects the last successful load or the last Save.
    ''' </summary>
    Private msRejectionMessage As QuareVel.Shared.Structures.structRejectionMessage
    ''' <summary>
    ''' Rebuilt from scratch on every LoadObject call, so any items a caller added before a reload
    ''' are dropped.
    ''' </summary>
    Private mobjStatusMessage As StatusMessages
    Private mobjHeader As Header
    ''' <summary>
    ''' Only this part is created at declaration, so after the parameterless constructor it is
    ''' non-Nothing while the other three parts stay Nothing until a keyed constructor or a load
    ''' runs.
    ''' </summary>
    Private mobjStatusHeader As New StatusHeader
    Private mobjTradeNetMessage As TradeNetMessage
    ''' <summary>
    ''' Key is only stored and returned here; nothing in this class reads it.
    ''' </summary>
    Private mstrKey As String = ""

    Public Property TradeNetMessage() As TradeNetMessage
        Get
            Return mobjTradeNetMessage
        End Get
        Set(ByVal Value As TradeNetMessage)
            ' Unlike the setters of the other three parts, this one does not mark the object
            ' dirty.
            mobjTradeNetMessage = Value
        End Set
    End Property

    Public Property StatusMessage() As StatusMessages
        Get
            Return mobjStatusMessage
        End Get
        Set(ByVal Value As StatusMessages)
            ' The dirty flag is set only when the inherited Loading flag is off, and Save clears
            ' it after a successful write.
            mobjStatusMessage = Value
            ' Set Dirty
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property Header() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
            ' Set Dirty
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    Public Property StatusHeader() As StatusHeader
        Get
            Return mobjStatusHeader
        End Get
        Set(ByVal Value As StatusHeader)
            mobjStatusHeader = Value
            ' Set Dirty
            If Not Loading Then
                mblnDirty = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each Header pass-through reads through the Header property, so it throws while Header is
    ''' Nothing, as after the parameterless constructor. After a load whose header keys were
    ''' Nothing, it returns the defaults of a fresh Header instead.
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

    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            ' CStr turns the CompleteIndicator value into text using VB's conversion rules for its
            ' type.
            Return CStr(Header.CompleteIndicator)
        End Get
    End Property

    Public ReadOnly Property HeaderTaskID() As String
        Get
            Return Header.TaskID
        End Get
    End Property

    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            ' The text form of TimeStamp follows CStr's conversion rules for whatever type the
            ' header stores.
            Return CStr(Header.TimeStamp)
        End Get
    End Property

    Public Property Key() As String
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
        Get
            Return mstrKey
        End Get
    End Property

    ''' <summary>
    ''' Leaves the rules and three of the four parts unset; LoadRecord builds all four parts
    ''' afterwards.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds empty parts keyed by the three values, each with a trailing False argument, then
    ''' calls BrokenRule for JobNumber with True on a new rule set, so the object starts with that
    ''' rule recorded.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.New()

        'Create Rules
        mobjRules = New BrokenRules()

        ' Create instance of lower level objects
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, False)
        mobjStatusMessage = New QuareVel.UC.StatusMessages(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New QuareVel.UC.Header(strJobNumber, strCRNumber, strUserID, False)
        mobjStatusHeader = New StatusHeader(strJobNumber, strCRNumber, strUserID, False)

        ' Set Default Values
        With mobjRules
            ' Add Job Number
            .BrokenRule("JobNumber", True)
        End With

    End Sub

    ''' <summary>
    ''' Same as the three-key constructor, except that the message type also goes to TradeNetMessage
    ''' and Header; StatusMessages and StatusHeader still receive only the three keys.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.New()

        'Create Rules
        mobjRules = New BrokenRules()

        ' Create instance of lower level objects
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjStatusMessage = New QuareVel.UC.StatusMessages(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New QuareVel.UC.Header(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjStatusHeader = New StatusHeader(strJobNumber, strCRNumber, strUserID, False)

        ' Set Default Values
        With mobjRules
            ' Add Job Number
            .BrokenRule("JobNumber", True)
        End With
    End Sub

    Public Overrides Function ToString() As String
        ' Concatenates the four header keys with no separator. For example, "J1", "C2", "U3" and
        ' "RJ" give "J1C2U3RJ", so different splits of the same characters produce the same text.
        ' Throws while Header is Nothing.
        Return (Header.JobNumber + Header.CRNumber + Header.UserID + Header.MessageType)
    End Function

    ''' <summary>
    ''' Fetches the stored structure and then rebuilds every part from it. Exceptions from either
    ''' step reach the caller, and any part edits made before the call are replaced.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            ' A new data component is created for each call and released right after Load, so no
            ' connection state is kept between calls.
            Dim objITM As IRejectionMessage = New QuareVel.DC.RejectionMessageDC()

            msRejectionMessage = objITM.Load(strJobNumber, strCRNumber, strUserID)
            objITM = Nothing

            ' The parts must be rebuilt only after msRejectionMessage has been replaced, because
            ' LoadObject reads nothing but that field and the key arguments.
            LoadObject(strJobNumber, strCRNumber, strUserID)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The message type narrows only the data component's Load; the copy that follows is the same
    ''' as in the three-key overload.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objITM As IRejectionMessage = New QuareVel.DC.RejectionMessageDC()

            msRejectionMessage = objITM.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            objITM = Nothing

            LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The message type and document status are passed to Load; LoadObject receives them but
    ''' rebuilds the parts exactly as the three-key overload does.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String)
        Try
            Dim objITM As IRejectionMessage = New QuareVel.DC.RejectionMessageDC()

            msRejectionMessage = objITM.Load(strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
            objITM = Nothing

            LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all four parts with new objects filled field by field from msRejectionMessage. The
    ''' key arguments are used only to key the new StatusMessages collection; the other parts take
    ''' their keys from the structure itself.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Load TradeNetMessage object
        mobjTradeNetMessage = New TradeNetMessage()
        ' TradeNetMessage fields are copied without any key check, unlike Header and StatusHeader
        ' below.
        mobjTradeNetMessage.JobNumber = msRejectionMessage.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msRejectionMessage.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msRejectionMessage.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msRejectionMessage.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msRejectionMessage.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msRejectionMessage.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msRejectionMessage.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msRejectionMessage.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msRejectionMessage.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msRejectionMessage.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msRejectionMessage.TradeNetMessage.DateReceived

        mobjTradeNetMessage.DateLastSaved = msRejectionMessage.TradeNetMessage.DateLastSaved

        mobjTradeNetMessage.TaskID = msRejectionMessage.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msRejectionMessage.TradeNetMessage.TimeStamp

        Dim intIndex As Integer
        Dim objStatusMessage As StatusMessage
        ' The collection is recreated before the check, so a Nothing StatusMessage array leaves an
        ' empty collection rather than Nothing.
        mobjStatusMessage = New QuareVel.UC.StatusMessages(strJobNumber, strCRNumber, strUserID, False)
        ' Load StatusMessage objects and add to StatusMessages collection
        If Not (msRejectionMessage.StatusMessage Is Nothing) Then
            ' Copies the array in index order. For example, a length of 3 runs intIndex over 0, 1
            ' and 2 and adds three items in that order.
            For intIndex = 0 To msRejectionMessage.StatusMessage.Length - 1
                objStatusMessage = New StatusMessage()
                objStatusMessage.StatusType = msRejectionMessage.StatusMessage(intIndex).StatusType
                objStatusMessage.CompleteIndicator = msRejectionMessage.StatusMessage(intIndex).CompleteIndicator
                objStatusMessage.CRNumber = msRejectionMessage.StatusMessage(intIndex).CRNumber
                objStatusMessage.JobNumber = msRejectionMessage.StatusMessage(intIndex).JobNumber
                objStatusMessage.SequenceNumber = msRejectionMessage.StatusMessage(intIndex).SequenceNumber
                objStatusMessage.TaskID = msRejectionMessage.StatusMessage(intIndex).TaskID
                objStatusMessage.TimeStamp = msRejectionMessage.StatusMessage(intIndex).TimeStamp
                objStatusMessage.UserID = msRejectionMessage.StatusMessage(intIndex).UserID

                objStatusMessage.ErrorID = msRejectionMessage.StatusMessage(intIndex).ErrorID
                objStatusMessage.ErrorSequence = msRejectionMessage.StatusMessage(intIndex).ErrorSequence
                objStatusMessage.ErrorTrace1 = msRejectionMessage.StatusMessage(intIndex).ErrorTrace1
                objStatusMessage.ErrorTrace2 = msRejectionMessage.StatusMessage(intIndex).ErrorTrace2
                objStatusMessage.ErrorTrace3 = msRejectionMessage.StatusMessage(intIndex).ErrorTrace3
                objStatusMessage.MessageDescription1 = msRejectionMessage.StatusMessage(intIndex).MessageDescription1
                objStatusMessage.MessageDescription2 = msRejectionMessage.StatusMessage(intIndex).MessageDescription2
                objStatusMessage.ConditionCode = msRejectionMessage.StatusMessage(intIndex).ConditionCode

                ' Copy data into collection
                mobjStatusMessage.Add(objStatusMessage)
                objStatusMessage = Nothing
            Next
        End If
        objStatusMessage = Nothing
        ' Load Header object
        mobjHeader = New QuareVel.UC.Header()
        ' Header fields are copied only when JobNumber, CRNumber and UserID are all non-Nothing.
        ' Otherwise Header stays an empty new object, and the pass-through properties return its
        ' defaults.
        If (Not msRejectionMessage.Header.JobNumber Is Nothing) And _
           (Not msRejectionMessage.Header.CRNumber Is Nothing) And _
           (Not msRejectionMessage.Header.UserID Is Nothing) Then

            mobjHeader.JobNumber = msRejectionMessage.Header.JobNumber
            mobjHeader.CRNumber = msRejectionMessage.Header.CRNumber
            mobjHeader.UserID = msRejectionMessage.Header.UserID
            mobjHeader.MessageReference = msRejectionMessage.Header.MessageReference
            mobjHeader.UCRID = msRejectionMessage.Header.UCRID
            mobjHeader.UCRDate = msRejectionMessage.Header.UCRDate
            mobjHeader.UCRSequence = msRejectionMessage.Header.UCRSequence
            mobjHeader.DeclarantID = msRejectionMessage.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msRejectionMessage.Header.IssuingAuthorityID
            mobjHeader.MessageType = msRejectionMessage.Header.MessageType
            mobjHeader.DeclarationType = msRejectionMessage.Header.DeclarationType
            mobjHeader.ApplicationType = msRejectionMessage.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msRejectionMessage.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msRejectionMessage.Header.PreviousPermitNumber
            mobjHeader.AdditionalRecipientID1 = msRejectionMessage.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msRejectionMessage.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msRejectionMessage.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msRejectionMessage.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msRejectionMessage.Header.CancellationReasonCode
            mobjHeader.SubmissionDatetime = msRejectionMessage.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msRejectionMessage.Header.CompleteIndicator
            mobjHeader.TaskID = msRejectionMessage.Header.TaskID
            mobjHeader.TimeStamp = msRejectionMessage.Header.TimeStamp
            mobjHeader.CertificateAdditionalInformation1 = msRejectionMessage.Header.CertificateAdditionalInformation1
            mobjHeader.CertificateAdditionalInformation2 = msRejectionMessage.Header.CertificateAdditionalInformation2
            mobjHeader.CertificateAdditionalInformation3 = msRejectionMessage.Header.CertificateAdditionalInformation3
            mobjHeader.CertificateAdditionalInformation4 = msRejectionMessage.Header.CertificateAdditionalInformation4
            mobjHeader.CertificateAdditionalInformation5 = msRejectionMessage.Header.CertificateAdditionalInformation5
            mobjHeader.StrategicGoodsIndicator = msRejectionMessage.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msRejectionMessage.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msRejectionMessage.Header.WithCOIndicator

        End If
        mobjStatusHeader = New StatusHeader()
        ' StatusHeader follows the same rule: it is filled only when all three of its keys are
        ' non-Nothing, and otherwise stays an empty new object.
        If (Not msRejectionMessage.StatusHeader.JobNumber Is Nothing) And _
           (Not msRejectionMessage.StatusHeader.CRNumber Is Nothing) And _
           (Not msRejectionMessage.StatusHeader.UserID Is Nothing) Then

            With msRejectionMessage
                mobjStatusHeader.CompleteIndicator = .StatusHeader.CompleteIndicator
                mobjStatusHeader.CRNumber = .StatusHeader.CRNumber
                mobjStatusHeader.JobNumber = .StatusHeader.JobNumber
                mobjStatusHeader.PermitNumber = .StatusHeader.PermitNumber
                mobjStatusHeader.StatusType = .StatusHeader.StatusType
                mobjStatusHeader.TimeStamp = .StatusHeader.TimeStamp
                mobjStatusHeader.TaskID = .StatusHeader.TaskID
                mobjStatusHeader.UserID = .StatusHeader.UserID

            End With

        End If

    End Sub

    ''' <summary>
    ''' Loads as the three-key overload; the message type is accepted but not used.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Loads as the three-key overload; the message type and document status are accepted but
    ''' not used.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                           ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String)
        LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Rebuilds the parts from msRejectionMessage as it stands, without calling the data component.
    ''' This discards part edits made since the last LoadRecord or Save and leaves the dirty flag
    ''' unchanged.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Reload Object
        LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' LoadObject ignores the message type here, so the result matches the three-key Rollback.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ' Reload Object
        LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Removes the stored record identified by the current Header keys, not by the keys that were
    ''' loaded. It throws while Header or its UserID is Nothing.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim objITM As IRejectionMessage = New QuareVel.DC.RejectionMessageDC()

            ' Only the user ID is trimmed before the call; the job number, CR number and message
            ' type are passed as stored.
            objITM.Delete(Header.JobNumber, Header.CRNumber, Header.UserID.Trim(), Header.MessageType)
            objITM = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites msRejectionMessage from the four parts, hands it to a new data component, then
    ''' raises the Updated change and clears the dirty flag. If any step throws, the later steps do
    ''' not run.
    ''' </summary>
    Public Sub Save()
        Try

            Dim objITM As IRejectionMessage

            With msRejectionMessage

                msRejectionMessage.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
                msRejectionMessage.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
                msRejectionMessage.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
                msRejectionMessage.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
                msRejectionMessage.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
                msRejectionMessage.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
                msRejectionMessage.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
                msRejectionMessage.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
                msRejectionMessage.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
                msRejectionMessage.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
                msRejectionMessage.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived

                msRejectionMessage.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved

                msRejectionMessage.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
                msRejectionMessage.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp

                Dim intIndex As Integer = 0
                Dim objStatus As QuareVel.Shared.Structures.structStatusMessage

                ' Without Preserve, ReDim discards the old array and sizes it to the collection.
                ' For example, Count 3 gives indices 0 to 2, and Count 0 gives ReDim with -1,
                ' which is an empty array.
                ReDim msRejectionMessage.StatusMessage(mobjStatusMessage.Count - 1)
                ' intIndex advances with the enumeration, so array positions follow the
                ' collection's enumeration order.
                For Each StatusM As StatusMessage In mobjStatusMessage
                    objStatus = New QuareVel.Shared.Structures.structStatusMessage

                    objStatus.CompleteIndicator = StatusM.CompleteIndicator
                    objStatus.CRNumber = StatusM.CRNumber
                    objStatus.JobNumber = StatusM.JobNumber
                    objStatus.SequenceNumber = StatusM.SequenceNumber
                    objStatus.StatusType = StatusM.StatusType
                    objStatus.TaskID = StatusM.TaskID
                    objStatus.TimeStamp = StatusM.TimeStamp
                    objStatus.UserID = StatusM.UserID

                    objStatus.ErrorID = StatusM.ErrorID
                    objStatus.ErrorSequence = StatusM.ErrorSequence
                    objStatus.ErrorTrace1 = StatusM.ErrorTrace1
                    objStatus.ErrorTrace2 = StatusM.ErrorTrace2
                    objStatus.ErrorTrace3 = StatusM.ErrorTrace3
                    objStatus.MessageDescription1 = StatusM.MessageDescription1
                    objStatus.MessageDescription2 = StatusM.MessageDescription2
                    objStatus.ConditionCode = StatusM.ConditionCode

                    msRejectionMessage.StatusMessage(intIndex) = objStatus
                    objStatus = New QuareVel.Shared.Structures.structStatusMessage
                    intIndex += 1
                Next

                ' Header values are written back with no key check, unlike LoadObject, so an empty
                ' Header writes its default values into the structure.
                With mobjHeader
                    msRejectionMessage.Header.JobNumber = .JobNumber
                    msRejectionMessage.Header.CRNumber = .CRNumber
                    msRejectionMessage.Header.UserID = .UserID
                    msRejectionMessage.Header.MessageReference = .MessageReference
                    msRejectionMessage.Header.UCRID = .UCRID
                    msRejectionMessage.Header.UCRDate = .UCRDate
                    msRejectionMessage.Header.UCRSequence = .UCRSequence
                    msRejectionMessage.Header.DeclarantID = .DeclarantID
                    msRejectionMessage.Header.IssuingAuthorityID = .IssuingAuthorityID
                    msRejectionMessage.Header.MessageType = .MessageType
                    msRejectionMessage.Header.DeclarationType = .DeclarationType
                    msRejectionMessage.Header.ApplicationType = .ApplicationType
                    msRejectionMessage.Header.DeclarationIndicator = .DeclarationIndicator
                    msRejectionMessage.Header.PreviousPermitNumber = .PreviousPermitNumber
                    msRejectionMessage.Header.CertificateAdditionalInformation1 = .CertificateAdditionalInformation1
                    msRejectionMessage.Header.CertificateAdditionalInformation2 = .CertificateAdditionalInformation2
                    msRejectionMessage.Header.CertificateAdditionalInformation3 = .CertificateAdditionalInformation3
                    msRejectionMessage.Header.CertificateAdditionalInformation4 = .CertificateAdditionalInformation4
                    msRejectionMessage.Header.CertificateAdditionalInformation5 = .CertificateAdditionalInformation5
                    msRejectionMessage.Header.AdditionalRecipientID1 = .AdditionalRecipientID1
                    msRejectionMessage.Header.AdditionalRecipientID2 = .AdditionalRecipientID2
                    msRejectionMessage.Header.AdditionalRecipientID3 = .AdditionalRecipientID3
                    msRejectionMessage.Header.BankerGuaranteeCode = .BankerGuaranteeCode
                    msRejectionMessage.Header.CancellationReasonCode = .CancellationReasonCode
                    msRejectionMessage.Header.StrategicGoodsIndicator = .StrategicGoodsIndicator
                    msRejectionMessage.Header.SeastoreGoodsIndicator = .SeastoreGoodsIndicator
                    msRejectionMessage.Header.WithCOIndicator = .WithCOIndicator
                    msRejectionMessage.Header.CompleteIndicator = .CompleteIndicator
                    msRejectionMessage.Header.SubmissionDatetime = .SubmissionDatetime
                    msRejectionMessage.Header.TaskID = .TaskID
                    msRejectionMessage.Header.TimeStamp = .TimeStamp
                End With

                ' StatusHeader values are also written back unconditionally, whether or not its
                ' keys are set.
                With mobjStatusHeader
                    msRejectionMessage.StatusHeader.CompleteIndicator = .CompleteIndicator
                    msRejectionMessage.StatusHeader.CRNumber = .CRNumber
                    msRejectionMessage.StatusHeader.JobNumber = .JobNumber
                    msRejectionMessage.StatusHeader.PermitNumber = .PermitNumber
                    msRejectionMessage.StatusHeader.StatusType = .StatusType
                    msRejectionMessage.StatusHeader.TaskID = .TaskID
                    msRejectionMessage.StatusHeader.TimeStamp = .TimeStamp
                    msRejectionMessage.StatusHeader.UserID = .UserID
                End With

            End With

            ' The data component is created only after every copy has finished, so a failure while
            ' copying never reaches the store.
            objITM = New QuareVel.DC.RejectionMessageDC()

            objITM.Save(msRejectionMessage)
            objITM = Nothing

            ' The change notification and the dirty reset happen only after the data component's
            ' Save returns without throwing.
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
            mblnDirty = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Delete runs first with the keys currently in Header, then Save writes the rebuilt structure.
    ''' If Save throws, the exception reaches the caller after the delete has already run.
    ''' </summary>
    Public Sub Update()
        Me.Delete()
        Me.Save()
    End Sub

End Class
