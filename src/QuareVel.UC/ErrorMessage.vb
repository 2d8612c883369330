' Wraps an error-message record and moves it between in-memory objects and a flat structure that a
' data component loads and saves. The record has a TradeNet message, a list of status messages
' (each with its own details) and a header. LoadRecord asks the data component for the structure
' and keeps it in msErrorMessage. LoadObject and LoadHeader then rebuild the objects from that
' cached structure. Save copies every object back into the same cache before handing it to the
' data component, and Delete removes the record keyed by the header's values. Rollback only
' replays the cache, so it restores the state of the last LoadRecord or Save rather than rereading
' storage.
Option Strict Off
Option Explicit On

Imports CalnoRix.Utilities
Imports QuareVel.Shared

Public Class ErrorMessage
    Inherits TradEConnectUC.BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Cached structure shared by every load and save path. LoadRecord replaces it with what the
    ''' data component returns, and LoadObject and LoadHeader read from it. Save overwrites its
    ''' fields from the objects and then passes it to the data component, so after a Save it mirrors
    ''' the saved objects.
    ''' </summary>
    Private msErrorMessage As QuareVel.Shared.Structures.structErrorMessage
    Private msHeader As QuareVel.Shared.Structures.structHeader
    Private mobjStatusMessage As StatusMessages
    Private mobjHeader As Header
    ''' <summary>
    ''' Held only for the Key property. Setting Key does not change mblnDirty.
    ''' </summary>
    Private mstrKey As String = ""

#Region " Properties "

    Private mobjTradeNetMessage As TradeNetMessage
    ''' <summary>
    ''' Unlike StatusMessage and Header, assigning this property leaves mblnDirty untouched, so
    ''' replacing the TradeNet message alone does not mark the object dirty.
    ''' </summary>
    Public Property TradeNetMessage() As TradeNetMessage
        Get
            TradeNetMessage = mobjTradeNetMessage
        End Get
        Set(ByVal Value As TradeNetMessage)
            mobjTradeNetMessage = Value
        End Set
    End Property
    Public Property StatusMessage() As StatusMessages
        Get
            StatusMessage = mobjStatusMessage
        End Get
        Set(ByVal Value As StatusMessages)
            mobjStatusMessage = Value
            ' The dirty flag is raised only when Loading is false, so assignments made while
            ' Loading is true leave mblnDirty as it was. Save sets the flag back to False after a
            ' successful write.
            If Not Loading Then
                mblnDirty = True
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
                mblnDirty = True
            End If
        End Set
    End Property
    Public Property Key() As String
        Get
            Key = mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property
    ''' <summary>
    ''' Each Header-prefixed read-only property follows this pattern: it returns an empty string
    ''' when no header object exists, and otherwise returns the matching header field. Delete builds
    ''' its keys from these properties, so with no header it passes four empty strings.
    ''' </summary>
    Public ReadOnly Property HeaderJobNumber() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderJobNumber = ""
            Else
                HeaderJobNumber = mobjHeader.JobNumber
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCRNumber() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCRNumber = ""
            Else
                HeaderCRNumber = mobjHeader.CRNumber
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUserID() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderUserID = ""
            Else
                HeaderUserID = mobjHeader.UserID
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderMessageReference() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderMessageReference = ""
            Else
                HeaderMessageReference = mobjHeader.MessageReference
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUCRID() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderUCRID = ""
            Else
                HeaderUCRID = mobjHeader.UCRID
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUCRDate() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderUCRDate = ""
            Else
                HeaderUCRDate = mobjHeader.UCRDate
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderUCRSequence() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderUCRSequence = ""
            Else
                HeaderUCRSequence = mobjHeader.UCRSequence
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarantID() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderDeclarantID = ""
            Else
                HeaderDeclarantID = mobjHeader.DeclarantID
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderIssuingAuthorityID() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderIssuingAuthorityID = ""
            Else
                HeaderIssuingAuthorityID = mobjHeader.IssuingAuthorityID
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderMessageType() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderMessageType = ""
            Else
                HeaderMessageType = mobjHeader.MessageType
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationType() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderDeclarationType = ""
            Else
                HeaderDeclarationType = mobjHeader.DeclarationType
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderApplicationType() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderApplicationType = ""
            Else
                HeaderApplicationType = mobjHeader.ApplicationType
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderDeclarationIndicator() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderDeclarationIndicator = ""
            Else
                HeaderDeclarationIndicator = mobjHeader.DeclarationIndicator
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderPreviousPermitNumber() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderPreviousPermitNumber = ""
            Else
                HeaderPreviousPermitNumber = mobjHeader.PreviousPermitNumber
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation1() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCertificateAdditionalInformation1 = ""
            Else
                HeaderCertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation2() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCertificateAdditionalInformation2 = ""
            Else
                HeaderCertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation3() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCertificateAdditionalInformation3 = ""
            Else
                HeaderCertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation4() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCertificateAdditionalInformation4 = ""
            Else
                HeaderCertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCertificateAdditionalInformation5() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCertificateAdditionalInformation5 = ""
            Else
                HeaderCertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID1() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderAdditionalRecipientID1 = ""
            Else
                HeaderAdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID2() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderAdditionalRecipientID2 = ""
            Else
                HeaderAdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderAdditionalRecipientID3() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderAdditionalRecipientID3 = ""
            Else
                HeaderAdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderBankerGuaranteeCode() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderBankerGuaranteeCode = ""
            Else
                HeaderBankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCancellationReasonCode() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCancellationReasonCode = ""
            Else
                HeaderCancellationReasonCode = mobjHeader.CancellationReasonCode
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderStrategicGoodsIndicator() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderStrategicGoodsIndicator = ""
            Else
                HeaderStrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderCompleteIndicator() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderCompleteIndicator = ""
            Else
                HeaderCompleteIndicator = mobjHeader.CompleteIndicator
            End If
        End Get
    End Property
    Public ReadOnly Property HeaderTaskID() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderTaskID = ""
            Else
                HeaderTaskID = mobjHeader.TaskID
            End If
        End Get
    End Property
    ''' <summary>
    ''' This is the header's own timestamp, distinct from the TradeNet message timestamp and the
    ''' per-status-message timestamps that LoadObject copies separately.
    ''' </summary>
    Public ReadOnly Property HeaderTimeStamp() As String
        Get
            If mobjHeader Is Nothing Then
                HeaderTimeStamp = ""
            Else
                HeaderTimeStamp = mobjHeader.TimeStamp
            End If
        End Get
    End Property

#End Region

#Region "Constructor"
    'Added two constructors to provide functionalities to both VB6 and VB.Net calling codes
    'This avoids existing VB6 code errors
    Public Sub New()
        ' Leaves the TradeNet message, status collection and header as Nothing. Save reads all
        ' three without checks, so they must be assigned or LoadRecord must be called before
        ' saving.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds empty child objects for the three keys and a new rules object. With no message type
    ''' given, TradeNetMessage and Header use their constructors that take only the three keys and
    ''' the False flag.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.New()

        mobjRules = New TradEConnectUC.BrokenRules
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, False)
        mobjStatusMessage = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, False)
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Same as the three-key constructor except that strMessageType is passed to TradeNetMessage
    ''' and Header. StatusMessages takes no message type in either constructor.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        MyBase.New()

        mobjRules = New TradEConnectUC.BrokenRules
        mobjTradeNetMessage = New TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjStatusMessage = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
        mobjHeader = New Header(strJobNumber, strCRNumber, strUserID, strMessageType, False)
        mobjRules.BrokenRule("JobNumber", True)
    End Sub
#End Region

    ''' <summary>
    ''' Joins job number, CR number and user ID of the first status message with no separator, so
    ''' "J1", "C2" and "U3" give "J1C2U3". StatusMessage must be set and hold at least one item.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Me.StatusMessage.Item(0).JobNumber & _
                    Me.StatusMessage.Item(0).CRNumber & _
                    Me.StatusMessage.Item(0).UserID
    End Function

    ''' <summary>
    ''' Fetches the structure through the IErrorMessage interface and then rebuilds the objects from
    ''' it. Any exception from the data component or from the mapping propagates to the caller.
    ''' </summary>
    Public Sub LoadRecord(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim clsObj As Interfaces.IErrorMessage = New DC.ErrorMessageDC
            ' The cache is replaced as a whole, so nothing from an earlier load or save survives
            ' into the objects built next.
            msErrorMessage = clsObj.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
            clsObj = Nothing

            'make usable version for vb
            Call LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds all three child objects from msErrorMessage alone. The arguments are used only to
    ''' construct the status collection, while the TradeNet message, status items and header take
    ''' their keys from the cache. Objects handed out earlier by the properties are replaced, not
    ''' updated, so callers holding them keep the old data.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim iStatusMessageCtr As Integer = 0

        mobjTradeNetMessage = New TradeNetMessage
        mobjTradeNetMessage.JobNumber = msErrorMessage.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msErrorMessage.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msErrorMessage.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msErrorMessage.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msErrorMessage.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msErrorMessage.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msErrorMessage.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msErrorMessage.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msErrorMessage.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msErrorMessage.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msErrorMessage.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msErrorMessage.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msErrorMessage.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msErrorMessage.TradeNetMessage.TimeStamp

        ' The collection is constructed from the method arguments, while each item added below
        ' carries the job, CR and user values stored in the cache, and the two sets are not
        ' compared.
        mobjStatusMessage = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
        Dim strstatusmessage As StatusMessage
        ' A Nothing array leaves the collection empty. A zero-length array also gives an empty
        ' collection, because the loop runs from 0 to -1 zero times.
        If Not msErrorMessage.StatusMessage Is Nothing Then
            'move data from structure to object
            Dim strstatusmessagedetail As StatusMessageDetail

            With msErrorMessage
                ' For example, a cache with two status messages, the first holding three details
                ' and the second holding Nothing, yields two StatusMessage objects whose detail
                ' collections hold three and zero entries.
                For i As Integer = 0 To msErrorMessage.StatusMessage.Length - 1
                    strstatusmessage = New StatusMessage
                    strstatusmessage.CompleteIndicator = msErrorMessage.StatusMessage(i).CompleteIndicator
                    strstatusmessage.CRNumber = msErrorMessage.StatusMessage(i).CRNumber
                    strstatusmessage.JobNumber = msErrorMessage.StatusMessage(i).JobNumber
                    strstatusmessage.SequenceNumber = msErrorMessage.StatusMessage(i).SequenceNumber
                    strstatusmessage.TaskID = msErrorMessage.StatusMessage(i).TaskID
                    strstatusmessage.TimeStamp = msErrorMessage.StatusMessage(i).TimeStamp
                    strstatusmessage.UserID = msErrorMessage.StatusMessage(i).UserID
                    strstatusmessage.ErrorID = msErrorMessage.StatusMessage(i).ErrorID
                    strstatusmessage.ErrorSequence = msErrorMessage.StatusMessage(i).ErrorSequence
                    strstatusmessage.ErrorTrace1 = msErrorMessage.StatusMessage(i).ErrorTrace1
                    strstatusmessage.ErrorTrace2 = msErrorMessage.StatusMessage(i).ErrorTrace2
                    strstatusmessage.ErrorTrace3 = msErrorMessage.StatusMessage(i).ErrorTrace3
                    strstatusmessage.MessageDescription1 = msErrorMessage.StatusMessage(i).MessageDescription1
                    strstatusmessage.MessageDescription2 = msErrorMessage.StatusMessage(i).MessageDescription2
                    strstatusmessage.ConditionCode = msErrorMessage.StatusMessage(i).ConditionCode
                    strstatusmessage.StatusType = msErrorMessage.StatusMessage(i).StatusType

                    'load status message details
                    If Not msErrorMessage.StatusMessage(i).StatusMessageDetail Is Nothing Then

                        With msErrorMessage.StatusMessage(i)
                            ' Details are copied in array order into the current status message's
                            ' StatusMessageDetails collection, before that status message is added
                            ' to mobjStatusMessage.
                            For ctr As Integer = 0 To msErrorMessage.StatusMessage(i).StatusMessageDetail.Length - 1
                                strstatusmessagedetail = New StatusMessageDetail
                                strstatusmessagedetail.CompleteIndicator = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).CompleteIndicator
                                strstatusmessagedetail.CRNumber = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).CRNumber
                                strstatusmessagedetail.ErrorID = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).ErrorID
                                strstatusmessagedetail.ErrorTrace = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).ErrorTrace
                                strstatusmessagedetail.JobNumber = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).JobNumber
                                strstatusmessagedetail.SequenceNumber = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).SequenceNumber
                                strstatusmessagedetail.TimeStamp = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).TimeStamp
                                strstatusmessagedetail.UserID = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).UserID

                                strstatusmessage.StatusMessageDetails.Add(strstatusmessagedetail)
                            Next ctr
                        End With
                    End If

                    ' Items are added in the cache array's order. Save later pairs its running
                    ' counter i with mobjStatusMessage(i), which expects this order to be kept.
                    mobjStatusMessage.Add(strstatusmessage)

                    strstatusmessage = Nothing

                Next i
            End With
        End If

        strstatusmessage = Nothing

        ' The header is rebuilt last. This load path sets no other state after it.
        LoadHeader()

    End Sub

    ''' <summary>
    ''' Fills mobjHeader from the cached header; both LoadObject overloads end with it.
    ''' </summary>
    Private Sub LoadHeader()
        ' A fresh empty header replaces the old one even when the guard below fails. In that case
        ' every Header-prefixed property returns whatever a new Header holds, not the previous
        ' values.
        mobjHeader = New Header
        ' Copies only when job, CR and user are all non-Nothing. And evaluates all three tests,
        ' and a single Nothing among them skips the whole copy. For example, a cached header with
        ' a job and CR but no user leaves mobjHeader empty.
        If Not msErrorMessage.Header.JobNumber Is Nothing And Not msErrorMessage.Header.CRNumber Is Nothing And Not msErrorMessage.Header.UserID Is Nothing Then
            ' All header fields come from the cache.
            mobjHeader.JobNumber = msErrorMessage.Header.JobNumber
            mobjHeader.CRNumber = msErrorMessage.Header.CRNumber
            mobjHeader.UserID = msErrorMessage.Header.UserID
            mobjHeader.MessageReference = msErrorMessage.Header.MessageReference
            mobjHeader.UCRID = msErrorMessage.Header.UCRID
            mobjHeader.UCRDate = msErrorMessage.Header.UCRDate
            mobjHeader.UCRSequence = msErrorMessage.Header.UCRSequence
            mobjHeader.MessageType = msErrorMessage.Header.MessageType
            mobjHeader.DeclarantID = msErrorMessage.Header.DeclarantID
            mobjHeader.IssuingAuthorityID = msErrorMessage.Header.IssuingAuthorityID
            mobjHeader.DeclarationType = msErrorMessage.Header.DeclarationType
            mobjHeader.ApplicationType = msErrorMessage.Header.ApplicationType
            mobjHeader.DeclarationIndicator = msErrorMessage.Header.DeclarationIndicator
            mobjHeader.PreviousPermitNumber = msErrorMessage.Header.PreviousPermitNumber
            mobjHeader.CertificateAdditionalInformation1 = msErrorMessage.Header.CertificateAdditionalInformation1
            mobjHeader.CertificateAdditionalInformation2 = msErrorMessage.Header.CertificateAdditionalInformation2
            mobjHeader.CertificateAdditionalInformation3 = msErrorMessage.Header.CertificateAdditionalInformation3
            mobjHeader.CertificateAdditionalInformation4 = msErrorMessage.Header.CertificateAdditionalInformation4
            mobjHeader.CertificateAdditionalInformation5 = msErrorMessage.Header.CertificateAdditionalInformation5
            mobjHeader.AdditionalRecipientID1 = msErrorMessage.Header.AdditionalRecipientID1
            mobjHeader.AdditionalRecipientID2 = msErrorMessage.Header.AdditionalRecipientID2
            mobjHeader.AdditionalRecipientID3 = msErrorMessage.Header.AdditionalRecipientID3
            mobjHeader.BankerGuaranteeCode = msErrorMessage.Header.BankerGuaranteeCode
            mobjHeader.CancellationReasonCode = msErrorMessage.Header.CancellationReasonCode
            mobjHeader.StrategicGoodsIndicator = msErrorMessage.Header.StrategicGoodsIndicator
            mobjHeader.SeastoreGoodsIndicator = msErrorMessage.Header.SeastoreGoodsIndicator
            mobjHeader.WithCOIndicator = msErrorMessage.Header.WithCOIndicator
            mobjHeader.SubmissionDatetime = msErrorMessage.Header.SubmissionDatetime
            mobjHeader.CompleteIndicator = msErrorMessage.Header.CompleteIndicator
            mobjHeader.TaskID = msErrorMessage.Header.TaskID
            mobjHeader.TimeStamp = msErrorMessage.Header.TimeStamp
        End If
    End Sub

    ''' <summary>
    ''' Produces the same state as the three-argument overload, through the same field mapping and
    ''' the same call to LoadHeader. LoadRecord and the four-argument Rollback call this overload.
    ''' </summary>
    Private Sub LoadObject(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim iStatusMessageCtr As Integer = 0

        mobjTradeNetMessage = New TradeNetMessage
        mobjTradeNetMessage.JobNumber = msErrorMessage.TradeNetMessage.JobNumber
        mobjTradeNetMessage.CRNumber = msErrorMessage.TradeNetMessage.CRNumber
        mobjTradeNetMessage.UserID = msErrorMessage.TradeNetMessage.UserID
        mobjTradeNetMessage.MessageType = msErrorMessage.TradeNetMessage.MessageType
        mobjTradeNetMessage.MessageStatus = msErrorMessage.TradeNetMessage.MessageStatus
        mobjTradeNetMessage.DocumentStatus = msErrorMessage.TradeNetMessage.DocumentStatus
        mobjTradeNetMessage.SentInterchangeNumber = msErrorMessage.TradeNetMessage.SentInterchangeNumber
        mobjTradeNetMessage.ReceivedInterchangeNumber = msErrorMessage.TradeNetMessage.ReceivedInterchangeNumber
        mobjTradeNetMessage.DateCreated = msErrorMessage.TradeNetMessage.DateCreated
        mobjTradeNetMessage.DateSubmitted = msErrorMessage.TradeNetMessage.DateSubmitted
        mobjTradeNetMessage.DateReceived = msErrorMessage.TradeNetMessage.DateReceived
        mobjTradeNetMessage.DateLastSaved = msErrorMessage.TradeNetMessage.DateLastSaved
        mobjTradeNetMessage.TaskID = msErrorMessage.TradeNetMessage.TaskID
        mobjTradeNetMessage.TimeStamp = msErrorMessage.TradeNetMessage.TimeStamp

        mobjStatusMessage = New StatusMessages(strJobNumber, strCRNumber, strUserID, False)
        Dim strstatusmessage As StatusMessage
        If Not msErrorMessage.StatusMessage Is Nothing Then
            'move data from structure to object
            Dim strstatusmessagedetail As StatusMessageDetail

            With msErrorMessage
                For i As Integer = 0 To msErrorMessage.StatusMessage.Length - 1
                    strstatusmessage = New StatusMessage
                    strstatusmessage.CompleteIndicator = msErrorMessage.StatusMessage(i).CompleteIndicator
                    strstatusmessage.CRNumber = msErrorMessage.StatusMessage(i).CRNumber
                    strstatusmessage.JobNumber = msErrorMessage.StatusMessage(i).JobNumber
                    strstatusmessage.SequenceNumber = msErrorMessage.StatusMessage(i).SequenceNumber
                    strstatusmessage.TaskID = msErrorMessage.StatusMessage(i).TaskID
                    strstatusmessage.TimeStamp = msErrorMessage.StatusMessage(i).TimeStamp
                    strstatusmessage.UserID = msErrorMessage.StatusMessage(i).UserID
                    strstatusmessage.ErrorID = msErrorMessage.StatusMessage(i).ErrorID
                    strstatusmessage.ErrorSequence = msErrorMessage.StatusMessage(i).ErrorSequence
                    strstatusmessage.ErrorTrace1 = msErrorMessage.StatusMessage(i).ErrorTrace1
                    strstatusmessage.ErrorTrace2 = msErrorMessage.StatusMessage(i).ErrorTrace2
                    strstatusmessage.ErrorTrace3 = msErrorMessage.StatusMessage(i).ErrorTrace3
                    strstatusmessage.MessageDescription1 = msErrorMessage.StatusMessage(i).MessageDescription1
                    strstatusmessage.MessageDescription2 = msErrorMessage.StatusMessage(i).MessageDescription2
                    strstatusmessage.ConditionCode = msErrorMessage.StatusMessage(i).ConditionCode
                    strstatusmessage.StatusType = msErrorMessage.StatusMessage(i).StatusType

                    'load status message details
                    If Not msErrorMessage.StatusMessage(i).StatusMessageDetail Is Nothing Then

                        With msErrorMessage.StatusMessage(i)
                            For ctr As Integer = 0 To msErrorMessage.StatusMessage(i).StatusMessageDetail.Length - 1
                                strstatusmessagedetail = New StatusMessageDetail
                                strstatusmessagedetail.CompleteIndicator = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).CompleteIndicator
                                strstatusmessagedetail.CRNumber = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).CRNumber
                                strstatusmessagedetail.ErrorID = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).ErrorID
                                strstatusmessagedetail.ErrorTrace = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).ErrorTrace
                                strstatusmessagedetail.JobNumber = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).JobNumber
                                strstatusmessagedetail.SequenceNumber = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).SequenceNumber
                                strstatusmessagedetail.TimeStamp = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).TimeStamp
                                strstatusmessagedetail.UserID = msErrorMessage.StatusMessage(i).StatusMessageDetail(ctr).UserID

                                strstatusmessage.StatusMessageDetails.Add(strstatusmessagedetail)
                            Next ctr
                        End With
                    End If

                    mobjStatusMessage.Add(strstatusmessage)

                    strstatusmessage = Nothing
                Next i
            End With
        End If

        strstatusmessage = Nothing

        LoadHeader()
    End Sub

    ''' <summary>
    ''' Discards in-memory edits by rebuilding the objects from msErrorMessage, without calling the
    ''' data component. What comes back is the last loaded or saved state. Before any LoadRecord or
    ''' Save, the objects are rebuilt from an unfilled cache.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Call Me.LoadObject(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Same as the three-argument Rollback but goes through the four-argument LoadObject, which
    ''' builds the same objects.
    ''' </summary>
    Public Sub Rollback(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Call Me.LoadObject(strJobNumber, strCRNumber, strUserID, strMessageType)
    End Sub

    ''' <summary>
    ''' Removes the stored record through a new data component. Any failure there propagates to the
    ''' caller.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim obj As Interfaces.IErrorMessage = New DC.ErrorMessageDC

            ' The keys come from the current header object, not from the cache or the TradeNet
            ' message, so editing the header's job, CR, user or message type changes which record
            ' is deleted.
            obj.Delete(HeaderJobNumber, HeaderCRNumber, HeaderUserID, HeaderMessageType)
            obj = Nothing
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the TradeNet message, every status message with its details, and the header into
    ''' msErrorMessage. It then saves that structure and raises the Changed event with Added.
    ''' mblnDirty is cleared only when all of this completes.
    ''' </summary>
    Public Sub Save()
        Try
            Dim obj As Interfaces.IErrorMessage

            'move data from object to structure
            msErrorMessage.TradeNetMessage.JobNumber = mobjTradeNetMessage.JobNumber
            msErrorMessage.TradeNetMessage.CRNumber = mobjTradeNetMessage.CRNumber
            msErrorMessage.TradeNetMessage.UserID = mobjTradeNetMessage.UserID
            msErrorMessage.TradeNetMessage.MessageType = mobjTradeNetMessage.MessageType
            msErrorMessage.TradeNetMessage.MessageStatus = mobjTradeNetMessage.MessageStatus
            msErrorMessage.TradeNetMessage.DocumentStatus = mobjTradeNetMessage.DocumentStatus
            msErrorMessage.TradeNetMessage.SentInterchangeNumber = mobjTradeNetMessage.SentInterchangeNumber
            msErrorMessage.TradeNetMessage.ReceivedInterchangeNumber = mobjTradeNetMessage.ReceivedInterchangeNumber
            msErrorMessage.TradeNetMessage.DateCreated = mobjTradeNetMessage.DateCreated
            msErrorMessage.TradeNetMessage.DateSubmitted = mobjTradeNetMessage.DateSubmitted
            msErrorMessage.TradeNetMessage.DateReceived = mobjTradeNetMessage.DateReceived
            msErrorMessage.TradeNetMessage.DateLastSaved = mobjTradeNetMessage.DateLastSaved
            msErrorMessage.TradeNetMessage.TaskID = mobjTradeNetMessage.TaskID
            msErrorMessage.TradeNetMessage.TimeStamp = mobjTradeNetMessage.TimeStamp

            'move status messages...and its status messages' details
            Dim objtempstatusmessage As StatusMessage
            Dim strstatusmessage As QuareVel.Shared.Structures.structStatusMessage
            Dim objtempstatusmessagedetail As StatusMessageDetail
            Dim strstatusmessagedetail As QuareVel.Shared.Structures.structStatusMessageDetail
            Dim i As Integer = 0
            Dim ii As Integer = 0

            ' The array is resized to the collection's count. With three status messages it gets
            ' indices 0 to 2, and with none ReDim to -1 gives an empty array.
            ReDim msErrorMessage.StatusMessage(mobjStatusMessage.Count - 1)

            ' i counts the items visited so far, and the detail loop reads mobjStatusMessage(i) as
            ' the current item. The two must refer to the same status message, so the collection
            ' has to enumerate in index order.
            For Each objtempstatusmessage In mobjStatusMessage
                strstatusmessage = New QuareVel.Shared.Structures.structStatusMessage

                strstatusmessage.CRNumber = objtempstatusmessage.CRNumber
                strstatusmessage.JobNumber = objtempstatusmessage.JobNumber
                strstatusmessage.SequenceNumber = objtempstatusmessage.SequenceNumber
                strstatusmessage.StatusType = objtempstatusmessage.StatusType
                strstatusmessage.TaskID = objtempstatusmessage.TaskID
                strstatusmessage.TimeStamp = objtempstatusmessage.TimeStamp
                strstatusmessage.UserID = objtempstatusmessage.UserID
                strstatusmessage.ErrorID = objtempstatusmessage.ErrorID
                strstatusmessage.ErrorSequence = objtempstatusmessage.ErrorSequence
                strstatusmessage.ErrorTrace1 = objtempstatusmessage.ErrorTrace1
                strstatusmessage.ErrorTrace2 = objtempstatusmessage.ErrorTrace2
                strstatusmessage.ErrorTrace3 = objtempstatusmessage.ErrorTrace3
                strstatusmessage.MessageDescription1 = objtempstatusmessage.MessageDescription1
                strstatusmessage.MessageDescription2 = objtempstatusmessage.MessageDescription2
                strstatusmessage.ConditionCode = objtempstatusmessage.ConditionCode

                ' The detail array is sized per status message. For example, two details give
                ' indices 0 and 1, and zero details give an empty array.
                ReDim strstatusmessage.StatusMessageDetail(mobjStatusMessage(i).StatusMessageDetails.Count - 1)

                For Each objtempstatusmessagedetail In mobjStatusMessage(i).StatusMessageDetails
                    strstatusmessagedetail = New QuareVel.Shared.Structures.structStatusMessageDetail

                    strstatusmessagedetail.CompleteIndicator = objtempstatusmessagedetail.CompleteIndicator
                    strstatusmessagedetail.CRNumber = objtempstatusmessagedetail.CRNumber
                    strstatusmessagedetail.ErrorID = objtempstatusmessagedetail.ErrorID
                    strstatusmessagedetail.ErrorTrace = objtempstatusmessagedetail.ErrorTrace
                    strstatusmessagedetail.JobNumber = objtempstatusmessagedetail.JobNumber
                    strstatusmessagedetail.SequenceNumber = objtempstatusmessagedetail.SequenceNumber
                    strstatusmessagedetail.TaskID = objtempstatusmessagedetail.TaskID
                    strstatusmessagedetail.TimeStamp = objtempstatusmessagedetail.TimeStamp
                    strstatusmessagedetail.UserID = objtempstatusmessagedetail.UserID

                    strstatusmessage.StatusMessageDetail(ii) = strstatusmessagedetail
                    ii += 1
                Next objtempstatusmessagedetail
                ' Resetting ii makes each status message's detail array start filling at index 0.
                ii = 0

                msErrorMessage.StatusMessage(i) = strstatusmessage
                strstatusmessage = Nothing
                i += 1
            Next objtempstatusmessage

            ' All header fields are written here.
            msErrorMessage.Header.JobNumber = mobjHeader.JobNumber
            msErrorMessage.Header.CRNumber = mobjHeader.CRNumber
            msErrorMessage.Header.UserID = mobjHeader.UserID
            msErrorMessage.Header.MessageReference = mobjHeader.MessageReference
            msErrorMessage.Header.UCRID = mobjHeader.UCRID
            msErrorMessage.Header.UCRDate = mobjHeader.UCRDate
            msErrorMessage.Header.UCRSequence = mobjHeader.UCRSequence
            msErrorMessage.Header.DeclarantID = mobjHeader.DeclarantID
            msErrorMessage.Header.IssuingAuthorityID = mobjHeader.IssuingAuthorityID
            msErrorMessage.Header.MessageType = mobjHeader.MessageType
            msErrorMessage.Header.DeclarationType = mobjHeader.DeclarationType
            msErrorMessage.Header.ApplicationType = mobjHeader.ApplicationType
            msErrorMessage.Header.DeclarationIndicator = mobjHeader.DeclarationIndicator
            msErrorMessage.Header.PreviousPermitNumber = mobjHeader.PreviousPermitNumber
            msErrorMessage.Header.CertificateAdditionalInformation1 = mobjHeader.CertificateAdditionalInformation1
            msErrorMessage.Header.CertificateAdditionalInformation2 = mobjHeader.CertificateAdditionalInformation2
            msErrorMessage.Header.CertificateAdditionalInformation3 = mobjHeader.CertificateAdditionalInformation3
            msErrorMessage.Header.CertificateAdditionalInformation4 = mobjHeader.CertificateAdditionalInformation4
            msErrorMessage.Header.CertificateAdditionalInformation5 = mobjHeader.CertificateAdditionalInformation5
            msErrorMessage.Header.AdditionalRecipientID1 = mobjHeader.AdditionalRecipientID1
            msErrorMessage.Header.AdditionalRecipientID2 = mobjHeader.AdditionalRecipientID2
            msErrorMessage.Header.AdditionalRecipientID3 = mobjHeader.AdditionalRecipientID3
            msErrorMessage.Header.BankerGuaranteeCode = mobjHeader.BankerGuaranteeCode
            msErrorMessage.Header.CancellationReasonCode = mobjHeader.CancellationReasonCode
            msErrorMessage.Header.StrategicGoodsIndicator = mobjHeader.StrategicGoodsIndicator
            msErrorMessage.Header.SeastoreGoodsIndicator = mobjHeader.SeastoreGoodsIndicator
            msErrorMessage.Header.WithCOIndicator = mobjHeader.WithCOIndicator
            msErrorMessage.Header.SubmissionDatetime = mobjHeader.SubmissionDatetime
            msErrorMessage.Header.CompleteIndicator = mobjHeader.CompleteIndicator
            msErrorMessage.Header.TaskID = mobjHeader.TaskID
            msErrorMessage.Header.TimeStamp = mobjHeader.TimeStamp

            ' A new data component receives the fully populated cache only after every object has
            ' been copied in. A failure while copying therefore stops before anything is written.
            obj = New DC.ErrorMessageDC

            obj.Save(msErrorMessage)
            obj = Nothing

            'if there are no errors then fire the Changed event
            CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))

            ' Reached only when the data component's Save and the Changed event both return
            ' without an exception. Otherwise the Catch rethrows, the flag keeps its value, and
            ' msErrorMessage still holds the copied fields.
            mblnDirty = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Deletes under the current header's keys and then writes the whole record again. If Save
    ''' throws after Delete succeeded, the stored record stays deleted, while msErrorMessage still
    ''' holds the copied data for a later Save.
    ''' </summary>
    Public Sub Update()
        Me.Delete()
        Me.Save()
    End Sub

End Class
