' Holds one TradeNet message record as an editable business object and moves it to and from the
' data layer through ITradeNetMessage, implemented by DC.TradeNetMessageDC. LoadRecord or
' LoadRecords fills the private structure msTradeNetMessage, and LoadObject then copies that
' structure into the backing fields. Save, Update and Update_MessageType copy the fields back into
' the same structure before handing it to the data layer. Property setters run attribute-driven
' validation only while Loading is False. Save writes only when the rule set is empty and the
' object is dirty.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectUC
Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities

Public Class TradeNetMessage
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
    ''' <summary>
    ''' Last structure exchanged with the data layer. The load methods fill it, and Save, Update and
    ''' Update_MessageType overwrite it, so it is what Rollback restores rather than necessarily the
    ''' stored row.
    ''' </summary>
    Private msTradeNetMessage As structTradeNetMessage
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrMessageType As String = ""
    Private mstrMessageStatus As String = ""
    Private mstrDocumentStatus As String = ""
    Private mstrSentInterchangeNumber As String = ""
    Private mstrReceivedInterchangeNumber As String = ""
    ''' <summary>
    ''' Unset dates default to CalnoRixConstant.MinDate, the same value the manager stores for a
    ''' null Date_Created. TimeStamp uses DateTime.MinValue instead.
    ''' </summary>
    Private mdteDateCreated As Date = CalnoRixConstant.MinDate
    Private mdteDateSubmitted As Date = CalnoRixConstant.MinDate
    Private mdteDateReceived As Date = CalnoRixConstant.MinDate
    Private mdteDateLastSaved As Date = CalnoRixConstant.MinDate
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = System.DateTime.MinValue
    Private mstrKey As String = ""
    Private mbolPermitPrintIndicator As Boolean = False
    Private mstrDocTypeRef As String = ""

    ''' <summary>
    ''' The attributes drive the Validate call below: the value must be non-null, non-empty and at
    ''' most 12 characters. Unlike the optional string properties, the key properties assign and
    ''' validate on every set, even when the value is unchanged.
    ''' </summary>
    <NotNull(), NotEmpty(), MaxLength(12), DisplayName("Job Number")> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal strJobNumber As String)
            mstrJobNumber = strJobNumber
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <NotNull(), NotEmpty(), MaxLength(20), DisplayName("CR Number")> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal strCRNumber As String)
            mstrCRNumber = strCRNumber
            If Not Loading Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    <NotNull(), NotEmpty(), MaxLength(18), DisplayName("User ID")> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal strUserID As String)
            mstrUserID = strUserID
            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property

    <MaxLength(7), DisplayName("Message Type")> _
    Public Property MessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal strMessageType As String)
            ' Compares the trimmed stored value with the untrimmed new one. Setting "AB" over "AB
            ' " therefore changes nothing and keeps the trailing space, while setting "AB " over
            ' "AB" stores it and validates. Concatenating with "" turns a Nothing field into an
            ' empty string before Trim.
            If Not (mstrMessageType & "").Trim() = strMessageType Then
                mstrMessageType = strMessageType
                If Not Loading Then
                    Validate("MessageType")
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Same trimmed-compare pattern as MessageType: MaxLength(2) is checked only when the value
    ''' actually differs and Loading is False.
    ''' </summary>
    <MaxLength(2), DisplayName("Message Status")> _
    Public Property MessageStatus() As String
        Get
            Return mstrMessageStatus
        End Get
        Set(ByVal strMessageStatus As String)
            If Not (mstrMessageStatus & "").Trim() = strMessageStatus Then
                mstrMessageStatus = strMessageStatus
                If Not Loading Then
                    Validate("MessageStatus")
                End If
            End If
        End Set
    End Property

    <MaxLength(2), DisplayName("Document Status")> _
    Public Property DocumentStatus() As String
        Get
            Return mstrDocumentStatus
        End Get
        Set(ByVal strDocumentStatus As String)
            If Not (mstrDocumentStatus & "").Trim() = strDocumentStatus Then
                mstrDocumentStatus = strDocumentStatus
                If Not Loading Then
                    Validate("DocumentStatus")
                End If
            End If
        End Set
    End Property

    <MaxLength(2), DisplayName("Sent Interchange Number")> _
    Public Property SentInterchangeNumber() As String
        Get
            Return mstrSentInterchangeNumber
        End Get
        Set(ByVal strSentInterchangeNumber As String)
            If Not (mstrSentInterchangeNumber & "").Trim() = strSentInterchangeNumber Then
                mstrSentInterchangeNumber = strSentInterchangeNumber
                If Not Loading Then
                    Validate("SentInterchangeNumber")
                End If
            End If
        End Set
    End Property

    <MaxLength(14), DisplayName("Received Interchange Number")> _
    Public Property ReceivedInterchangeNumber() As String
        Get
            Return mstrReceivedInterchangeNumber
        End Get
        Set(ByVal strReceivedInterchangeNumber As String)
            If Not (mstrReceivedInterchangeNumber & "").Trim() = strReceivedInterchangeNumber Then
                mstrReceivedInterchangeNumber = strReceivedInterchangeNumber
                If Not Loading Then
                    Validate("ReceivedInterchangeNumber")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The date properties carry no validation attributes beyond the display name, and they assign
    ''' without comparing or validating.
    ''' </summary>
    <DisplayName("Date Created")> _
    Public Property DateCreated() As Date
        Get
            Return mdteDateCreated
        End Get
        Set(ByVal dteDateCreated As Date)
            mdteDateCreated = dteDateCreated
        End Set
    End Property

    <DisplayName("Date Submitted")> _
    Public Property DateSubmitted() As Date
        Get
            Return mdteDateSubmitted
        End Get
        Set(ByVal dteDateSubmitted As Date)
            mdteDateSubmitted = dteDateSubmitted
        End Set
    End Property

    <DisplayName("Date Received")> _
    Public Property DateReceived() As Date
        Get
            Return mdteDateReceived
        End Get
        Set(ByVal dteDateReceived As Date)
            mdteDateReceived = dteDateReceived
        End Set
    End Property

    <DisplayName("Date Last Saved")> _
    Public Property DateLastSaved() As Date
        Get
            Return mdteDateLastSaved
        End Get
        Set(ByVal dteDateLastSaved As Date)
            mdteDateLastSaved = dteDateLastSaved
        End Set
    End Property

    <MaxLength(10), DisplayName("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal strTaskID As String)
            If Not (mstrTaskID & "").Trim() = strTaskID Then
                mstrTaskID = strTaskID
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal dteTimeStamp As Date)
            mdteTimeStamp = dteTimeStamp
        End Set
    End Property

    ''' <summary>
    ''' Key identifies the object in TradeNetMessageMgr's dictionary and is what ToString returns.
    ''' LoadObject never copies it and Save never writes it, so it stays unchanged through loads and
    ''' rollbacks.
    ''' </summary>
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal strKey As String)
            mstrKey = strKey
        End Set
    End Property
    <DisplayName("Permit Print Indicator")> _
    Public Property PermitPrintIndicator() As Boolean
        Get
            Return mbolPermitPrintIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolPermitPrintIndicator = value
        End Set
    End Property

    ''' <summary>
    ''' DocTypeRef lives only in memory here: no load, save or update method reads or writes it.
    ''' </summary>
    Public Property DocTypeRef() As String
        Get
            Return mstrDocTypeRef
        End Get
        Set(ByVal value As String)
            mstrDocTypeRef = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh rule set and calls BrokenRule("JobNumber", True) before any value exists.
    ''' Save proceeds only once mobjRules.Count is zero.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjRules = New BrokenRules()
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Writes the key fields directly, bypassing the setters and their validation. The message type
    ''' stays empty, and LoadRecord and Delete then pass that empty value to the data layer.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        mobjRules = New BrokenRules()
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub

    ''' <summary>
    ''' As above, but also sets the message type, the fourth key field that LoadRecord, Delete and
    ''' Update send to the data layer.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        mobjRules = New BrokenRules()
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mstrMessageType = strMessageType
    End Sub

    ''' <summary>
    ''' Sets only the key. The manager uses this form and then fills every other field with Loading
    ''' set to True.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        MyBase.New()
        mobjRules = New BrokenRules()
        mstrKey = strKey
    End Sub

    ''' <summary>
    ''' Returns the dictionary key, so the displayed string and the lookup key are the same.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

    ''' <summary>
    ''' Reads one record using the current job number, CR number, user ID and message type, so those
    ''' fields must be set before the call. The result replaces msTradeNetMessage and then, through
    ''' LoadObject, every persisted field. Data-layer exceptions reach the caller.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim objInterface As ITradeNetMessage = New DC.TradeNetMessageDC
            msTradeNetMessage = objInterface.Load(mstrJobNumber, mstrCRNumber, _
                                                  mstrUserID, mstrMessageType)
            objInterface = Nothing
            LoadObject()
        Catch objException As Exception

            Throw objException
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as LoadRecord, but the lookup leaves out the user ID. The single structure
    ''' returned replaces the current one and all persisted fields, including UserID.
    ''' </summary>
    Public Sub LoadRecords()
        Try
            Dim objInterface As ITradeNetMessage = New DC.TradeNetMessageDC
            msTradeNetMessage = objInterface.LoadRecords(mstrJobNumber, mstrCRNumber, mstrMessageType)
            objInterface = Nothing
            LoadObject()
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Copies every persisted field from msTradeNetMessage straight into the backing fields.
    ''' Because the setters are bypassed, no trimming, change comparison or validation happens and
    ''' Loading need not be set.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msTradeNetMessage.JobNumber
        mstrCRNumber = msTradeNetMessage.CRNumber
        mstrUserID = msTradeNetMessage.UserID
        mstrMessageType = msTradeNetMessage.MessageType
        mstrMessageStatus = msTradeNetMessage.MessageStatus
        mstrDocumentStatus = msTradeNetMessage.DocumentStatus
        mstrSentInterchangeNumber = msTradeNetMessage.SentInterchangeNumber
        mstrReceivedInterchangeNumber = msTradeNetMessage.ReceivedInterchangeNumber
        mdteDateCreated = msTradeNetMessage.DateCreated
        mdteDateSubmitted = msTradeNetMessage.DateSubmitted
        mdteDateReceived = msTradeNetMessage.DateReceived
        mdteDateLastSaved = msTradeNetMessage.DateLastSaved
        mstrTaskID = msTradeNetMessage.TaskID
        mdteTimeStamp = msTradeNetMessage.TimeStamp
        mbolPermitPrintIndicator = msTradeNetMessage.PermitPrintIndicator
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by copying msTradeNetMessage into the fields again. After a
    ''' successful Save or Update, that structure holds the values just written, so Rollback returns
    ''' to them.
    ''' </summary>
    Public Overloads Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Deletes by the four key fields currently held in this object.
    ''' </summary>
    Public Sub Delete()
        Try
            Dim objInterface As ITradeNetMessage = New DC.TradeNetMessageDC
            objInterface.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mstrMessageType)
            objInterface = Nothing
        Catch objException As Exception

            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Deletes using the parameters rather than this object's fields, so any instance can issue it
    ''' for any record.
    ''' </summary>
    Public Sub Delete_By_Message_Type(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                              ByVal strUserID As String, ByVal strMessageType As String)
        Try
            Dim objInterface As ITradeNetMessage = New DC.TradeNetMessageDC
            objInterface.Delete_By_Message_Type(strJobNumber, strCRNumber, strUserID, strMessageType)
            objInterface = Nothing
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Writes only when mobjRules is empty and mblnDirty is set; otherwise it returns without
    ''' raising an error. The Added change event fires before mblnDirty is cleared. An exception
    ''' from the data layer leaves mblnDirty True, so a later call still writes.
    ''' </summary>
    Public Sub Save()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    With msTradeNetMessage
                        .JobNumber = mstrJobNumber
                        .CRNumber = mstrCRNumber
                        .UserID = mstrUserID
                        .MessageType = mstrMessageType
                        .MessageStatus = mstrMessageStatus
                        .DocumentStatus = mstrDocumentStatus
                        .SentInterchangeNumber = mstrSentInterchangeNumber
                        .ReceivedInterchangeNumber = mstrReceivedInterchangeNumber
                        .DateCreated = mdteDateCreated
                        .DateSubmitted = mdteDateSubmitted
                        .DateReceived = mdteDateReceived
                        .DateLastSaved = mdteDateLastSaved
                        .TaskID = mstrTaskID
                        .TimeStamp = mdteTimeStamp
                        .PermitPrintIndicator = mbolPermitPrintIndicator
                    End With
                    Dim objInterface As ITradeNetMessage = New DC.TradeNetMessageDC
                    objInterface.Save(msTradeNetMessage)
                    objInterface = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            End If
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Save, writes without checking the rule count or the dirty flag. It passes the four
    ''' key fields as separate arguments alongside the structure, and both come from the current
    ''' fields. The Update change event fires before mblnDirty is cleared.
    ''' </summary>
    Public Sub Update()
        Try
            Dim strJOB_NUMBER As String = mstrJobNumber
            Dim strCR_NUMBER As String = mstrCRNumber
            Dim strUSER_ID As String = mstrUserID
            Dim strMESSAGE_TYPE As String = mstrMessageType
            With msTradeNetMessage
                .JobNumber = mstrJobNumber
                .CRNumber = mstrCRNumber
                .UserID = mstrUserID
                .MessageType = mstrMessageType
                .MessageStatus = mstrMessageStatus
                .DocumentStatus = mstrDocumentStatus
                .SentInterchangeNumber = mstrSentInterchangeNumber
                .ReceivedInterchangeNumber = mstrReceivedInterchangeNumber
                .DateCreated = mdteDateCreated
                .DateSubmitted = mdteDateSubmitted
                .DateReceived = mdteDateReceived
                .DateLastSaved = mdteDateLastSaved
                .TaskID = mstrTaskID
                .TimeStamp = mdteTimeStamp
                .PermitPrintIndicator = mbolPermitPrintIndicator
            End With
            Dim objInterface As ITradeNetMessage = New DC.TradeNetMessageDC
            objInterface.Update(msTradeNetMessage, mstrJobNumber, mstrCRNumber, mstrUserID, mstrMessageType)
            objInterface = Nothing
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
            mblnDirty = False
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Same as Update, but calls the three-key overload of ITradeNetMessage.Update. The message
    ''' type is not passed as a separate key argument, though it is still sent inside the structure.
    ''' </summary>
    Public Sub Update_MessageType()
        Try
            Dim strJOB_NUMBER As String = mstrJobNumber
            Dim strCR_NUMBER As String = mstrCRNumber
            Dim strUSER_ID As String = mstrUserID

            With msTradeNetMessage
                .JobNumber = mstrJobNumber
                .CRNumber = mstrCRNumber
                .UserID = mstrUserID
                .MessageType = mstrMessageType
                .MessageStatus = mstrMessageStatus
                .DocumentStatus = mstrDocumentStatus
                .SentInterchangeNumber = mstrSentInterchangeNumber
                .ReceivedInterchangeNumber = mstrReceivedInterchangeNumber
                .DateCreated = mdteDateCreated
                .DateSubmitted = mdteDateSubmitted
                .DateReceived = mdteDateReceived
                .DateLastSaved = mdteDateLastSaved
                .TaskID = mstrTaskID
                .TimeStamp = mdteTimeStamp
                .PermitPrintIndicator = mbolPermitPrintIndicator
            End With
            Dim objInterface As ITradeNetMessage = New DC.TradeNetMessageDC
            objInterface.Update(msTradeNetMessage, mstrJobNumber, mstrCRNumber, mstrUserID)
            objInterface = Nothing
            CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
            mblnDirty = False
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

End Class
