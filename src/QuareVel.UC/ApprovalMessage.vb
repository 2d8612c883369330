' Holds one approval message as four editable parts (a trade message, a list of status messages, a
' header and a status header) and moves them to and from a single data-layer structure through
' ApprovalMessageDC. LoadRecord fetches that structure by key, and a LoadObject overload copies it
' field by field into fresh child objects. Save copies the children back into the same structure
' and passes it to the data layer in one call. The cached structure is the state every method
' shares: Rollback rebuilds the children from it without calling the data layer, and Update
' deletes under the current header key before saving.
Option Strict Off
Option Explicit On

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports TradEConnectUC

''' <summary>
''' Sets Loading, mblnDirty, mobjRules and CallChangedEvent, all inherited from BusinessBase; this
''' class only assigns or calls them, so their wider meaning comes from the base class.
''' </summary>
Public Class ApprovalMessage

   Inherits BusinessBase
   ''' <summary>
   ''' Declared so subscribers can receive a BusinessErrors object; no method in this class raises
   ''' it.
   ''' </summary>
   Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

   ''' <summary>
   ''' Flat copy of the whole message as the data layer reads and writes it. LoadRecord fills it,
   ''' LoadObject and Rollback read it, and Save overwrites it field by field before calling the
   ''' data layer. After a Save whose data-layer call fails, it therefore already holds the unsaved
   ''' edits.
   ''' </summary>
   Private msApprovalMessage As Structures.structApprovalMessage

   ''' <summary>
   ''' Each LoadObject call replaces this and the other three child objects with new instances
   ''' rather than updating them in place. A reference a caller took before a load keeps the old
   ''' data.
   ''' </summary>
   Private mobjTradeNetMessage As TradeNetMessage

   Private mobjStatusMessages As StatusMessages
   Private mobjHeader As Header
   Private mobjStatusHeader As StatusHeader

   ''' <summary>
   ''' Caller-assigned value that starts empty. No load, save or delete reads it, and setting it
   ''' does not mark the object dirty.
   ''' </summary>
   Private mstrKey As String = ""

   ''' <summary>
   ''' Each of the four child setters marks the object dirty only when the base class is not
   ''' loading. LoadObject assigns the backing fields directly, so a load never changes the dirty
   ''' flag in either direction.
   ''' </summary>
   Public Property TradeNetMessage() As TradeNetMessage
      Get
         Return mobjTradeNetMessage
      End Get
      Set(ByVal Value As TradeNetMessage)
         mobjTradeNetMessage = Value
         If Not Loading Then
            mblnDirty = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Replacing the collection replaces every status line at once; Save sizes its array from
   ''' whatever collection is held here when it runs.
   ''' </summary>
   Public Property StatusMessages() As StatusMessages
      Get
         Return mobjStatusMessages
      End Get
      Set(ByVal Value As StatusMessages)
         mobjStatusMessages = Value
         If Not Loading Then
            mblnDirty = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Assigning Nothing is accepted, but the Header pass-through properties, ToString, Delete and
   ''' Save all dereference this object and would then throw a NullReferenceException.
   ''' </summary>
   Public Property Header() As Header
      Get
         Return mobjHeader
      End Get
      Set(ByVal Value As Header)
         mobjHeader = Value
         If Not Loading Then
            mblnDirty = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' Save copies the status header back to the structure without checks, while LoadObject reads it
   ''' only when its three key fields are present.
   ''' </summary>
   Public Property StatusHeader() As StatusHeader
      Get
         Return mobjStatusHeader
      End Get
      Set(ByVal Value As StatusHeader)
         mobjStatusHeader = Value
         If Not Loading Then
            mblnDirty = True
         End If
      End Set
   End Property

   ''' <summary>
   ''' The Header read-only properties all pass straight through to the current Header. After a load
   ''' whose header lacked a job number, CR number or user ID, they read from a blank new Header
   ''' instead.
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

   ''' <summary>
   ''' Message type is also the fourth part of the key Delete uses and the last part of ToString.
   ''' </summary>
   Public ReadOnly Property HeaderMessageType() As String
      Get
         Return Header.MessageType
      End Get
   End Property

   Public ReadOnly Property HeaderCompleteIndicator() As String
      Get
         Return Header.CompleteIndicator
      End Get
   End Property

   Public ReadOnly Property HeaderTaskID() As String
      Get
         Return Header.TaskID
      End Get
   End Property

   Public ReadOnly Property HeaderTimeStamp() As String
      Get
         Return Header.TimeStamp
      End Get
   End Property

   ''' <summary>
   ''' Plain field access with no dirty marking, unlike the four child properties above.
   ''' </summary>
   Public Property Key() As String
      Get
         Return mstrKey
      End Get
      Set(ByVal Value As String)
         mstrKey = Value
      End Set
   End Property

   ''' <summary>
   ''' Creates empty children, with the status list seeded from three empty strings. Unlike the
   ''' keyed constructors, it creates no BrokenRules, so mobjRules is whatever BusinessBase leaves
   ''' it.
   ''' </summary>
   Public Sub New()
      MyBase.New()
      mobjTradeNetMessage = New TradeNetMessage
      mobjStatusMessages = New StatusMessages("", "", "", False)
      mobjHeader = New Header
      mobjStatusHeader = New StatusHeader
   End Sub

   ''' <summary>
   ''' Seeds all four children with the same job number, CR number and user ID, so a new message
   ''' starts with one consistent key. The same trailing False is passed to each child constructor.
   ''' </summary>
   Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
      MyBase.New()
      mobjRules = New BrokenRules
      mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, False)
      mobjStatusMessages = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
      mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, False)
      mobjStatusHeader = New StatusHeader(strJobNumber, strCRNumber, strUserID, False)

      ' The JobNumber rule is flagged with True at construction, before any value has been
      ' checked. What that flag does depends on BrokenRules.
      With mobjRules
         .BrokenRule("JobNumber", True)
      End With

   End Sub


   ''' <summary>
   ''' Works like the three-key constructor but also passes the message type, only to
   ''' TradeNetMessage and Header. The status list and status header receive only the three keys.
   ''' </summary>
   Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
      MyBase.New()
      mobjRules = New BrokenRules
      mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType, False)
      mobjStatusMessages = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
      mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, strMessageType, False)
      mobjStatusHeader = New StatusHeader(strJobNumber, strCRNumber, strUserID, False)


      With mobjRules
         .BrokenRule("JobNumber", True)
      End With

   End Sub

   ''' <summary>
   ''' Concatenates four header values with no separator. For example, job "J1", CR "C2", user "U3"
   ''' and type "M4" give "J1C2U3M4". Different key splits can give the same text: "J" and "1C2"
   ''' produce the same output as "J1" and "C2".
   ''' </summary>
   Public Overrides Function ToString() As String
      Return Header.JobNumber & Header.CRNumber & Header.UserID & Header.MessageType
   End Function

   ''' <summary>
   ''' Loads by job number, CR number and user ID. A data-layer object is created for this call only
   ''' and released afterwards. If Load throws, LoadObject is never reached, so the structure and
   ''' the children keep their previous contents, and the exception is rethrown to the caller.
   ''' </summary>
   Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
      Try
         Dim objApprovalMessageDC As IApprovalMessage
         objApprovalMessageDC = New ApprovalMessageDC
         msApprovalMessage = objApprovalMessageDC.Load(strJobNumber, strCRNumber, strUserID)
         objApprovalMessageDC = Nothing

         LoadObject(strJobNumber, strCRNumber, strUserID)
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   ''' <summary>
   ''' Adds the message type to the lookup key. The structure returned is unpacked by the
   ''' four-argument LoadObject, which copies exactly the same fields as the three-key one.
   ''' </summary>
   Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
      Try
         Dim objApprovalMessageDC As IApprovalMessage
         objApprovalMessageDC = New ApprovalMessageDC
         msApprovalMessage = objApprovalMessageDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
         objApprovalMessageDC = Nothing

         LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   ''' <summary>
   ''' Adds a document status to the lookup. Only this overload reaches the LoadObject that skips
   ''' status rows with a missing job number, CR number or user ID.
   ''' </summary>
   Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String)
      Try
         Dim objApprovalMessageDC As IApprovalMessage
         objApprovalMessageDC = New ApprovalMessageDC
         msApprovalMessage = objApprovalMessageDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
         objApprovalMessageDC = Nothing

         LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType, strDocumentStatus)
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   ''' <summary>
   ''' Rebuilds all four children from msApprovalMessage, which must already hold data from
   ''' LoadRecord or Save. The three arguments only seed the new StatusMessages collection. Every
   ''' other value, including the keys stored on each child, comes from the structure, so the two
   ''' can differ.
   ''' </summary>
   Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
      Dim intCounter As Int32
      Dim objStatusMessage As StatusMessage
      Dim intUpperBound As Int32
      Dim intLowerBound As Int32

      ' The trade message is copied without any check on its keys, unlike the header and status
      ' header below. Nothing values in the structure arrive here unchanged.
      mobjTradeNetMessage = New TradeNetMessage
      mobjTradeNetMessage.JobNumber = msApprovalMessage.TradeNetMessage.JobNumber
      mobjTradeNetMessage.CRNumber = msApprovalMessage.TradeNetMessage.CRNumber
      mobjTradeNetMessage.UserID = msApprovalMessage.TradeNetMessage.UserID
      mobjTradeNetMessage.MessageType = msApprovalMessage.TradeNetMessage.MessageType
      mobjTradeNetMessage.MessageStatus = msApprovalMessage.TradeNetMessage.MessageStatus
      mobjTradeNetMessage.DocumentStatus = msApprovalMessage.TradeNetMessage.DocumentStatus
      mobjTradeNetMessage.SentInterchangeNumber = msApprovalMessage.TradeNetMessage.SentInterchangeNumber
      mobjTradeNetMessage.ReceivedInterchangeNumber = msApprovalMessage.TradeNetMessage.ReceivedInterchangeNumber
      mobjTradeNetMessage.DateCreated = msApprovalMessage.TradeNetMessage.DateCreated
      mobjTradeNetMessage.DateSubmitted = msApprovalMessage.TradeNetMessage.DateSubmitted
      mobjTradeNetMessage.DateReceived = msApprovalMessage.TradeNetMessage.DateReceived
      mobjTradeNetMessage.DateLastSaved = msApprovalMessage.TradeNetMessage.DateLastSaved
      mobjTradeNetMessage.TaskID = msApprovalMessage.TradeNetMessage.TaskID
      mobjTradeNetMessage.TimeStamp = msApprovalMessage.TradeNetMessage.TimeStamp

      ' A new collection is created on every load, as for the trade message, header and status
      ' header, so lines from an earlier load are never carried over. A null status message array
      ' means no lines; nothing is added in that case.
      mobjStatusMessages = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
      If (msApprovalMessage.StatusMessage IsNot Nothing) Then
         ' A length of 3 gives bounds 0 to 2. An empty array gives 0 to -1, so the body never
         ' runs. This is how a Save with zero status messages reloads as an empty list.
         intUpperBound = msApprovalMessage.StatusMessage.Length - 1
         intLowerBound = 0
         For intCounter = intLowerBound To intUpperBound
            objStatusMessage = New StatusMessage
            objStatusMessage.CompleteIndicator = msApprovalMessage.StatusMessage(intCounter).CompleteIndicator
            objStatusMessage.CRNumber = msApprovalMessage.StatusMessage(intCounter).CRNumber
            objStatusMessage.ErrorID = msApprovalMessage.StatusMessage(intCounter).ErrorID
            objStatusMessage.ErrorSequence = msApprovalMessage.StatusMessage(intCounter).ErrorSequence
            objStatusMessage.ErrorTrace1 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace1
            objStatusMessage.ErrorTrace2 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace2
            objStatusMessage.ErrorTrace3 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace3
            objStatusMessage.JobNumber = msApprovalMessage.StatusMessage(intCounter).JobNumber
            objStatusMessage.MessageDescription1 = msApprovalMessage.StatusMessage(intCounter).MessageDescription1
            objStatusMessage.MessageDescription2 = msApprovalMessage.StatusMessage(intCounter).MessageDescription2
            objStatusMessage.SequenceNumber = msApprovalMessage.StatusMessage(intCounter).SequenceNumber
            objStatusMessage.StatusType = msApprovalMessage.StatusMessage(intCounter).StatusType
            objStatusMessage.TaskID = msApprovalMessage.StatusMessage(intCounter).TaskID
            objStatusMessage.UserID = msApprovalMessage.StatusMessage(intCounter).UserID
            objStatusMessage.ConditionCode = msApprovalMessage.StatusMessage(intCounter).ConditionCode
            ' Rows are added in array order, and Save later writes them back in the collection's
            ' enumeration order.
            mobjStatusMessages.Add(objStatusMessage)
            objStatusMessage = Nothing
         Next
      End If
      objStatusMessage = Nothing


      ' The header is copied only when job number, CR number and user ID are all non-null. If
      ' JobNumber is "J1" but CRNumber is Nothing, no field is copied, including the present
      ' JobNumber, and the blank Header remains. All three tests are evaluated because the
      ' operator is And, which only performs reads here.
      mobjHeader = New Header
      If (msApprovalMessage.Header.JobNumber IsNot Nothing) And (msApprovalMessage.Header.CRNumber IsNot Nothing) And (msApprovalMessage.Header.UserID IsNot Nothing) Then
         mobjHeader.JobNumber = msApprovalMessage.Header.JobNumber
         mobjHeader.CRNumber = msApprovalMessage.Header.CRNumber
         mobjHeader.UserID = msApprovalMessage.Header.UserID
         mobjHeader.MessageReference = msApprovalMessage.Header.MessageReference
         mobjHeader.UCRID = msApprovalMessage.Header.UCRID
         mobjHeader.UCRDate = msApprovalMessage.Header.UCRDate
         mobjHeader.UCRSequence = msApprovalMessage.Header.UCRSequence
         mobjHeader.DeclarantID = msApprovalMessage.Header.DeclarantID
         mobjHeader.IssuingAuthorityID = msApprovalMessage.Header.IssuingAuthorityID
         mobjHeader.MessageType = msApprovalMessage.Header.MessageType
         mobjHeader.DeclarationType = msApprovalMessage.Header.DeclarationType
         mobjHeader.ApplicationType = msApprovalMessage.Header.ApplicationType
         mobjHeader.DeclarationIndicator = msApprovalMessage.Header.DeclarationIndicator
         mobjHeader.PreviousPermitNumber = msApprovalMessage.Header.PreviousPermitNumber
         mobjHeader.AdditionalRecipientID1 = msApprovalMessage.Header.AdditionalRecipientID1
         mobjHeader.AdditionalRecipientID2 = msApprovalMessage.Header.AdditionalRecipientID2
         mobjHeader.AdditionalRecipientID3 = msApprovalMessage.Header.AdditionalRecipientID3
         mobjHeader.BankerGuaranteeCode = msApprovalMessage.Header.BankerGuaranteeCode
         mobjHeader.CancellationReasonCode = msApprovalMessage.Header.CancellationReasonCode
         mobjHeader.SubmissionDatetime = msApprovalMessage.Header.SubmissionDatetime
         mobjHeader.CompleteIndicator = msApprovalMessage.Header.CompleteIndicator
         mobjHeader.TaskID = msApprovalMessage.Header.TaskID
         mobjHeader.TimeStamp = msApprovalMessage.Header.TimeStamp
      End If

      ' Uses the same all-three-keys guard as the header. A missing key leaves a blank
      ' StatusHeader, and Save later writes those blank values back to the structure.
      mobjStatusHeader = New StatusHeader
      If (msApprovalMessage.StatusHeader.JobNumber IsNot Nothing) And _
         (msApprovalMessage.StatusHeader.CRNumber IsNot Nothing) And _
         (msApprovalMessage.StatusHeader.UserID IsNot Nothing) Then
         mobjStatusHeader.CompleteIndicator = msApprovalMessage.StatusHeader.CompleteIndicator
         mobjStatusHeader.CRNumber = msApprovalMessage.StatusHeader.CRNumber
         mobjStatusHeader.JobNumber = msApprovalMessage.StatusHeader.JobNumber
         mobjStatusHeader.PermitNumber = msApprovalMessage.StatusHeader.PermitNumber
         mobjStatusHeader.StatusType = msApprovalMessage.StatusHeader.StatusType
         mobjStatusHeader.TimeStamp = msApprovalMessage.StatusHeader.TimeStamp
         mobjStatusHeader.TaskID = msApprovalMessage.StatusHeader.TaskID
         mobjStatusHeader.UserID = msApprovalMessage.StatusHeader.UserID
      End If


   End Sub

   ''' <summary>
   ''' Performs the same copying as the three-key overload, with the same guards and no filtering of
   ''' status rows. As there, the arguments serve only to seed the new status list.
   ''' </summary>
   Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
      Dim intCounter As Int32
      Dim objStatusMessage As StatusMessage
      Dim intUpperBound As Int32
      Dim intLowerBound As Int32

      ' The trade message is again taken from the structure as it stands, whatever message type
      ' was used for the lookup.
      mobjTradeNetMessage = New TradeNetMessage
      mobjTradeNetMessage.JobNumber = msApprovalMessage.TradeNetMessage.JobNumber
      mobjTradeNetMessage.CRNumber = msApprovalMessage.TradeNetMessage.CRNumber
      mobjTradeNetMessage.UserID = msApprovalMessage.TradeNetMessage.UserID
      mobjTradeNetMessage.MessageType = msApprovalMessage.TradeNetMessage.MessageType
      mobjTradeNetMessage.MessageStatus = msApprovalMessage.TradeNetMessage.MessageStatus
      mobjTradeNetMessage.DocumentStatus = msApprovalMessage.TradeNetMessage.DocumentStatus
      mobjTradeNetMessage.SentInterchangeNumber = msApprovalMessage.TradeNetMessage.SentInterchangeNumber
      mobjTradeNetMessage.ReceivedInterchangeNumber = msApprovalMessage.TradeNetMessage.ReceivedInterchangeNumber
      mobjTradeNetMessage.DateCreated = msApprovalMessage.TradeNetMessage.DateCreated
      mobjTradeNetMessage.DateSubmitted = msApprovalMessage.TradeNetMessage.DateSubmitted
      mobjTradeNetMessage.DateReceived = msApprovalMessage.TradeNetMessage.DateReceived
      mobjTradeNetMessage.DateLastSaved = msApprovalMessage.TradeNetMessage.DateLastSaved
      mobjTradeNetMessage.TaskID = msApprovalMessage.TradeNetMessage.TaskID
      mobjTradeNetMessage.TimeStamp = msApprovalMessage.TradeNetMessage.TimeStamp

      ' A null status array adds nothing; a non-null array copies every row, including rows whose
      ' keys are Nothing.
      mobjStatusMessages = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
      If (msApprovalMessage.StatusMessage IsNot Nothing) Then
         intUpperBound = msApprovalMessage.StatusMessage.Length - 1
         intLowerBound = 0
         For intCounter = intLowerBound To intUpperBound
            objStatusMessage = New StatusMessage
            objStatusMessage.CompleteIndicator = msApprovalMessage.StatusMessage(intCounter).CompleteIndicator
            objStatusMessage.CRNumber = msApprovalMessage.StatusMessage(intCounter).CRNumber
            objStatusMessage.ErrorID = msApprovalMessage.StatusMessage(intCounter).ErrorID
            objStatusMessage.ErrorSequence = msApprovalMessage.StatusMessage(intCounter).ErrorSequence
            objStatusMessage.ErrorTrace1 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace1
            objStatusMessage.ErrorTrace2 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace2
            objStatusMessage.ErrorTrace3 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace3
            objStatusMessage.JobNumber = msApprovalMessage.StatusMessage(intCounter).JobNumber
            objStatusMessage.MessageDescription1 = msApprovalMessage.StatusMessage(intCounter).MessageDescription1
            objStatusMessage.MessageDescription2 = msApprovalMessage.StatusMessage(intCounter).MessageDescription2
            objStatusMessage.SequenceNumber = msApprovalMessage.StatusMessage(intCounter).SequenceNumber
            objStatusMessage.StatusType = msApprovalMessage.StatusMessage(intCounter).StatusType
            objStatusMessage.TaskID = msApprovalMessage.StatusMessage(intCounter).TaskID
            objStatusMessage.UserID = msApprovalMessage.StatusMessage(intCounter).UserID
            objStatusMessage.ConditionCode = msApprovalMessage.StatusMessage(intCounter).ConditionCode
            mobjStatusMessages.Add(objStatusMessage)
            objStatusMessage = Nothing
         Next
      End If
      objStatusMessage = Nothing


      ' If any of the three header keys is Nothing, every header field is skipped, as in the
      ' three-key overload.
      mobjHeader = New Header
      If (msApprovalMessage.Header.JobNumber IsNot Nothing) And (msApprovalMessage.Header.CRNumber IsNot Nothing) And (msApprovalMessage.Header.UserID IsNot Nothing) Then
         mobjHeader.JobNumber = msApprovalMessage.Header.JobNumber
         mobjHeader.CRNumber = msApprovalMessage.Header.CRNumber
         mobjHeader.UserID = msApprovalMessage.Header.UserID
         mobjHeader.MessageReference = msApprovalMessage.Header.MessageReference
         mobjHeader.UCRID = msApprovalMessage.Header.UCRID
         mobjHeader.UCRDate = msApprovalMessage.Header.UCRDate
         mobjHeader.UCRSequence = msApprovalMessage.Header.UCRSequence
         mobjHeader.DeclarantID = msApprovalMessage.Header.DeclarantID
         mobjHeader.IssuingAuthorityID = msApprovalMessage.Header.IssuingAuthorityID
         mobjHeader.MessageType = msApprovalMessage.Header.MessageType
         mobjHeader.DeclarationType = msApprovalMessage.Header.DeclarationType
         mobjHeader.ApplicationType = msApprovalMessage.Header.ApplicationType
         mobjHeader.DeclarationIndicator = msApprovalMessage.Header.DeclarationIndicator
         mobjHeader.PreviousPermitNumber = msApprovalMessage.Header.PreviousPermitNumber
         mobjHeader.AdditionalRecipientID1 = msApprovalMessage.Header.AdditionalRecipientID1
         mobjHeader.AdditionalRecipientID2 = msApprovalMessage.Header.AdditionalRecipientID2
         mobjHeader.AdditionalRecipientID3 = msApprovalMessage.Header.AdditionalRecipientID3
         mobjHeader.BankerGuaranteeCode = msApprovalMessage.Header.BankerGuaranteeCode
         mobjHeader.CancellationReasonCode = msApprovalMessage.Header.CancellationReasonCode
         mobjHeader.SubmissionDatetime = msApprovalMessage.Header.SubmissionDatetime
         mobjHeader.CompleteIndicator = msApprovalMessage.Header.CompleteIndicator
         mobjHeader.TaskID = msApprovalMessage.Header.TaskID
         mobjHeader.TimeStamp = msApprovalMessage.Header.TimeStamp
      End If

      ' The status header uses the same three-key guard.
      mobjStatusHeader = New StatusHeader
      If (msApprovalMessage.StatusHeader.JobNumber IsNot Nothing) And _
         (msApprovalMessage.StatusHeader.CRNumber IsNot Nothing) And _
         (msApprovalMessage.StatusHeader.UserID IsNot Nothing) Then
         mobjStatusHeader.CompleteIndicator = msApprovalMessage.StatusHeader.CompleteIndicator
         mobjStatusHeader.CRNumber = msApprovalMessage.StatusHeader.CRNumber
         mobjStatusHeader.JobNumber = msApprovalMessage.StatusHeader.JobNumber
         mobjStatusHeader.PermitNumber = msApprovalMessage.StatusHeader.PermitNumber
         mobjStatusHeader.StatusType = msApprovalMessage.StatusHeader.StatusType
         mobjStatusHeader.TimeStamp = msApprovalMessage.StatusHeader.TimeStamp
         mobjStatusHeader.TaskID = msApprovalMessage.StatusHeader.TaskID
         mobjStatusHeader.UserID = msApprovalMessage.StatusHeader.UserID
      End If


   End Sub

   ''' <summary>
   ''' Differs from the other two overloads only in its status-message loop. Here a row is kept only
   ''' when its job number, CR number and user ID are all non-null. The arguments again only seed
   ''' the new status list.
   ''' </summary>
   Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentType As String)
      Dim intCounter As Int32
      Dim objStatusMessage As StatusMessage
      Dim intUpperBound As Int32
      Dim intLowerBound As Int32

      mobjTradeNetMessage = New TradeNetMessage
      mobjTradeNetMessage.JobNumber = msApprovalMessage.TradeNetMessage.JobNumber
      mobjTradeNetMessage.CRNumber = msApprovalMessage.TradeNetMessage.CRNumber
      mobjTradeNetMessage.UserID = msApprovalMessage.TradeNetMessage.UserID
      mobjTradeNetMessage.MessageType = msApprovalMessage.TradeNetMessage.MessageType
      mobjTradeNetMessage.MessageStatus = msApprovalMessage.TradeNetMessage.MessageStatus
      mobjTradeNetMessage.DocumentStatus = msApprovalMessage.TradeNetMessage.DocumentStatus
      mobjTradeNetMessage.SentInterchangeNumber = msApprovalMessage.TradeNetMessage.SentInterchangeNumber
      mobjTradeNetMessage.ReceivedInterchangeNumber = msApprovalMessage.TradeNetMessage.ReceivedInterchangeNumber
      mobjTradeNetMessage.DateCreated = msApprovalMessage.TradeNetMessage.DateCreated
      mobjTradeNetMessage.DateSubmitted = msApprovalMessage.TradeNetMessage.DateSubmitted
      mobjTradeNetMessage.DateReceived = msApprovalMessage.TradeNetMessage.DateReceived
      mobjTradeNetMessage.DateLastSaved = msApprovalMessage.TradeNetMessage.DateLastSaved
      mobjTradeNetMessage.TaskID = msApprovalMessage.TradeNetMessage.TaskID
      mobjTradeNetMessage.TimeStamp = msApprovalMessage.TradeNetMessage.TimeStamp

      mobjStatusMessages = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
      If (msApprovalMessage.StatusMessage IsNot Nothing) Then
         intUpperBound = msApprovalMessage.StatusMessage.Length - 1
         intLowerBound = 0
         For intCounter = intLowerBound To intUpperBound
            ' Example: three rows where the second has UserID Nothing produce a list of two. A
            ' later Save writes an array of two, so the dropped row is gone from the structure
            ' after load followed by save.
            If (msApprovalMessage.StatusMessage(intCounter).JobNumber IsNot Nothing) _
            And (msApprovalMessage.StatusMessage(intCounter).CRNumber IsNot Nothing) _
            And (msApprovalMessage.StatusMessage(intCounter).UserID IsNot Nothing) Then
               ' The key fields are copied first here, but every field is assigned before Add, so
               ' the order has no effect on the added object.
               objStatusMessage = New StatusMessage
               objStatusMessage.JobNumber = msApprovalMessage.StatusMessage(intCounter).JobNumber
               objStatusMessage.CRNumber = msApprovalMessage.StatusMessage(intCounter).CRNumber
               objStatusMessage.UserID = msApprovalMessage.StatusMessage(intCounter).UserID
               objStatusMessage.CompleteIndicator = msApprovalMessage.StatusMessage(intCounter).CompleteIndicator
               objStatusMessage.ErrorID = msApprovalMessage.StatusMessage(intCounter).ErrorID
               objStatusMessage.ErrorSequence = msApprovalMessage.StatusMessage(intCounter).ErrorSequence
               objStatusMessage.ErrorTrace1 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace1
               objStatusMessage.ErrorTrace2 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace2
               objStatusMessage.ErrorTrace3 = msApprovalMessage.StatusMessage(intCounter).ErrorTrace3
               objStatusMessage.MessageDescription1 = msApprovalMessage.StatusMessage(intCounter).MessageDescription1
               objStatusMessage.MessageDescription2 = msApprovalMessage.StatusMessage(intCounter).MessageDescription2
               objStatusMessage.SequenceNumber = msApprovalMessage.StatusMessage(intCounter).SequenceNumber
               objStatusMessage.StatusType = msApprovalMessage.StatusMessage(intCounter).StatusType
               objStatusMessage.TaskID = msApprovalMessage.StatusMessage(intCounter).TaskID
               objStatusMessage.ConditionCode = msApprovalMessage.StatusMessage(intCounter).ConditionCode
               mobjStatusMessages.Add(objStatusMessage)
               objStatusMessage = Nothing
            End If
         Next
      End If
      objStatusMessage = Nothing


      ' Same header guard as the other overloads, so header and status lines are filtered
      ' independently.
      mobjHeader = New Header
      If (msApprovalMessage.Header.JobNumber IsNot Nothing) And (msApprovalMessage.Header.CRNumber IsNot Nothing) And (msApprovalMessage.Header.UserID IsNot Nothing) Then
         mobjHeader.JobNumber = msApprovalMessage.Header.JobNumber
         mobjHeader.CRNumber = msApprovalMessage.Header.CRNumber
         mobjHeader.UserID = msApprovalMessage.Header.UserID
         mobjHeader.MessageReference = msApprovalMessage.Header.MessageReference
         mobjHeader.UCRID = msApprovalMessage.Header.UCRID
         mobjHeader.UCRDate = msApprovalMessage.Header.UCRDate
         mobjHeader.UCRSequence = msApprovalMessage.Header.UCRSequence
         mobjHeader.DeclarantID = msApprovalMessage.Header.DeclarantID
         mobjHeader.IssuingAuthorityID = msApprovalMessage.Header.IssuingAuthorityID
         mobjHeader.MessageType = msApprovalMessage.Header.MessageType
         mobjHeader.DeclarationType = msApprovalMessage.Header.DeclarationType
         mobjHeader.ApplicationType = msApprovalMessage.Header.ApplicationType
         mobjHeader.DeclarationIndicator = msApprovalMessage.Header.DeclarationIndicator
         mobjHeader.PreviousPermitNumber = msApprovalMessage.Header.PreviousPermitNumber
         mobjHeader.AdditionalRecipientID1 = msApprovalMessage.Header.AdditionalRecipientID1
         mobjHeader.AdditionalRecipientID2 = msApprovalMessage.Header.AdditionalRecipientID2
         mobjHeader.AdditionalRecipientID3 = msApprovalMessage.Header.AdditionalRecipientID3
         mobjHeader.BankerGuaranteeCode = msApprovalMessage.Header.BankerGuaranteeCode
         mobjHeader.CancellationReasonCode = msApprovalMessage.Header.CancellationReasonCode
         mobjHeader.SubmissionDatetime = msApprovalMessage.Header.SubmissionDatetime
         mobjHeader.CompleteIndicator = msApprovalMessage.Header.CompleteIndicator
         mobjHeader.TaskID = msApprovalMessage.Header.TaskID
         mobjHeader.TimeStamp = msApprovalMessage.Header.TimeStamp
      End If

      ' The status header is guarded separately from the header. One can be copied while the other
      ' stays blank.
      mobjStatusHeader = New StatusHeader
      If (msApprovalMessage.StatusHeader.JobNumber IsNot Nothing) And _
         (msApprovalMessage.StatusHeader.CRNumber IsNot Nothing) And _
         (msApprovalMessage.StatusHeader.UserID IsNot Nothing) Then
         mobjStatusHeader.CompleteIndicator = msApprovalMessage.StatusHeader.CompleteIndicator
         mobjStatusHeader.CRNumber = msApprovalMessage.StatusHeader.CRNumber
         mobjStatusHeader.JobNumber = msApprovalMessage.StatusHeader.JobNumber
         mobjStatusHeader.PermitNumber = msApprovalMessage.StatusHeader.PermitNumber
         mobjStatusHeader.StatusType = msApprovalMessage.StatusHeader.StatusType
         mobjStatusHeader.TimeStamp = msApprovalMessage.StatusHeader.TimeStamp
         mobjStatusHeader.TaskID = msApprovalMessage.StatusHeader.TaskID
         mobjStatusHeader.UserID = msApprovalMessage.StatusHeader.UserID
      End If


   End Sub
   ''' <summary>
   ''' Discards unsaved edits by re-running LoadObject on the cached structure, with no data-layer
   ''' call. It restores the values from the last successful LoadRecord, or from the last Save
   ''' attempt, because Save overwrites the structure before it calls the data layer.
   ''' </summary>
   Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
      LoadObject(strJobNumber, strCRNumber, strUserID)
   End Sub

   ''' <summary>
   ''' Four-key variant. No Rollback matches the document-status LoadRecord, so after that load
   ''' either Rollback re-copies status rows without the null-key filter and may bring back rows the
   ''' load had dropped.
   ''' </summary>
   Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
      LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
   End Sub

   ''' <summary>
   ''' Removes the stored record keyed by the current header's job number, CR number, user ID and
   ''' message type, not by the values last loaded. The children, the cached structure and the dirty
   ''' flag are left as they are.
   ''' </summary>
   Public Sub Delete()
      Try
         Dim objApprovalMessageDC As IApprovalMessage
         objApprovalMessageDC = New ApprovalMessageDC
         objApprovalMessageDC.Delete(Header.JobNumber, Header.CRNumber, Header.UserID, Header.MessageType)
         objApprovalMessageDC = Nothing
      Catch ex As Exception
         Throw ex
      End Try
   End Sub

   ''' <summary>
   ''' Writes the trade message, the status lines, the header and the status header into
   ''' msApprovalMessage, in that order, then sends the whole structure to the data layer in one
   ''' call. It raises the changed event and clears the dirty flag only after the data layer
   ''' returns.
   ''' </summary>
   Public Sub Save()
      Dim objApprovalMessageDC As IApprovalMessage
      Dim intCounter As Integer
      Dim objStructStatusMessage As Structures.structStatusMessage
      Dim objStatusMessage As StatusMessage
      Try

         ' These writes change the cached structure immediately. Everything copied here stays in
         ' it even if a later step throws.
         msApprovalMessage.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
         msApprovalMessage.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
         msApprovalMessage.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
         msApprovalMessage.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
         msApprovalMessage.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
         msApprovalMessage.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
         msApprovalMessage.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
         msApprovalMessage.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
         msApprovalMessage.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
         msApprovalMessage.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
         msApprovalMessage.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
         msApprovalMessage.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
         msApprovalMessage.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
         msApprovalMessage.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp

         intCounter = 0
         ' The array is rebuilt to the current line count. Three messages give ReDim(2), indices 0
         ' to 2; zero messages give ReDim(-1), an empty array, which LoadObject later treats as no
         ' lines.
         ReDim msApprovalMessage.StatusMessage(mobjStatusMessages.Count - 1)
         ' For Each fills the array in enumeration order, and intCounter is the matching index. It
         ' runs from 0 up to Count - 1, so each slot is written exactly once.
         For Each objStatusMessage In mobjStatusMessages
            objStructStatusMessage = New Structures.structStatusMessage
            objStructStatusMessage.CompleteIndicator = objStatusMessage.CompleteIndicator
            objStructStatusMessage.CRNumber = objStatusMessage.CRNumber
            objStructStatusMessage.ErrorID = objStatusMessage.ErrorID
            objStructStatusMessage.ErrorSequence = objStatusMessage.ErrorSequence
            objStructStatusMessage.ErrorTrace1 = objStatusMessage.ErrorTrace1
            objStructStatusMessage.ErrorTrace2 = objStatusMessage.ErrorTrace2
            objStructStatusMessage.ErrorTrace3 = objStatusMessage.ErrorTrace3
            objStructStatusMessage.JobNumber = objStatusMessage.JobNumber
            objStructStatusMessage.MessageDescription1 = objStatusMessage.MessageDescription1
            objStructStatusMessage.MessageDescription2 = objStatusMessage.MessageDescription2
            objStructStatusMessage.SequenceNumber = objStatusMessage.SequenceNumber
            objStructStatusMessage.StatusType = objStatusMessage.StatusType
            objStructStatusMessage.TaskID = objStatusMessage.TaskID
            objStructStatusMessage.UserID = objStatusMessage.UserID
            objStructStatusMessage.ConditionCode = objStatusMessage.ConditionCode
            msApprovalMessage.StatusMessage(intCounter) = objStructStatusMessage
            objStructStatusMessage = Nothing
            intCounter = intCounter + 1
         Next

         ' Unlike the load direction, the header is written back with no key check. A blank Header
         ' gives a structure whose header keys are Nothing.
         msApprovalMessage.Header.JobNumber = mobjHeader.JobNumber
         msApprovalMessage.Header.CRNumber = mobjHeader.CRNumber
         msApprovalMessage.Header.UserID = mobjHeader.UserID
         msApprovalMessage.Header.MessageReference = mobjHeader.MessageReference
         msApprovalMessage.Header.UCRID = mobjHeader.UCRID
         msApprovalMessage.Header.UCRDate = mobjHeader.UCRDate
         msApprovalMessage.Header.UCRSequence = mobjHeader.UCRSequence
         msApprovalMessage.Header.DeclarantID = mobjHeader.DeclarantID
         msApprovalMessage.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
         msApprovalMessage.Header.MessageType = mobjHeader.MessageType
         msApprovalMessage.Header.DeclarationType = mobjHeader.DeclarationType
         msApprovalMessage.Header.ApplicationType = mobjHeader.ApplicationType
         msApprovalMessage.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
         msApprovalMessage.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
         ' These five information fields and the three indicator fields below are written on save,
         ' but no LoadObject overload copies them into Header.
         msApprovalMessage.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
         msApprovalMessage.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
         msApprovalMessage.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
         msApprovalMessage.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
         msApprovalMessage.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
         msApprovalMessage.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
         msApprovalMessage.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
         msApprovalMessage.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
         msApprovalMessage.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
         msApprovalMessage.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
         msApprovalMessage.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
         msApprovalMessage.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
         msApprovalMessage.Header.WithCOIndicator = mobjHeader.WithCOIndicator
         msApprovalMessage.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
         msApprovalMessage.Header.CompleteIndicator = mobjHeader.CompleteIndicator
         msApprovalMessage.Header.TaskID = mobjHeader.TaskID
         msApprovalMessage.Header.TimeStamp = mobjHeader.TimeStamp

         ' The status header is written back unconditionally as well, including any blank values
         ' left by a guarded load.
         msApprovalMessage.StatusHeader.CompleteIndicator = mobjStatusHeader.CompleteIndicator
         msApprovalMessage.StatusHeader.CRNumber = mobjStatusHeader.CRNumber
         msApprovalMessage.StatusHeader.JobNumber = mobjStatusHeader.JobNumber
         msApprovalMessage.StatusHeader.PermitNumber = mobjStatusHeader.PermitNumber
         msApprovalMessage.StatusHeader.StatusType = mobjStatusHeader.StatusType
         msApprovalMessage.StatusHeader.TaskID = mobjStatusHeader.TaskID
         msApprovalMessage.StatusHeader.TimeStamp = mobjStatusHeader.TimeStamp
         msApprovalMessage.StatusHeader.UserID = mobjStatusHeader.UserID

         'Save
         objApprovalMessageDC = New ApprovalMessageDC
         ' The whole structure is saved in one call. If it throws, the changed event is not raised
         ' and the dirty flag stays set, while msApprovalMessage already holds the new values.
         objApprovalMessageDC.Save(msApprovalMessage)
         objApprovalMessageDC = Nothing

         ' Raised with eChange.Added on every successful save, including one reached through
         ' Update. The dirty flag is cleared only after CallChangedEvent returns.
         CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
         mblnDirty = False

      Catch ex As Exception
         Throw ex
      End Try
   End Sub


   ''' <summary>
   ''' Deletes under the current header key, then saves. These are separate data-layer calls: if
   ''' Save throws, the delete has already happened, and if Delete throws, Save is never called.
   ''' </summary>
   Public Sub Update()
      Delete()
      Save()
   End Sub


End Class
