' Represents one status message record, identified by job number, CR number, user ID and sequence
' number, together with its detail rows, and moves it to and from StatusMessageDC. LoadRecord
' fetches the record for the current key fields into the msStatusMessage snapshot. LoadObject then
' copies that snapshot into the fields and rebuilds the details, and Rollback replays the same
' snapshot. Setters validate through the base class unless Loading is set. Save and Update reach
' the data component only when no rule is broken and the object is dirty; they then raise the
' changed event and clear the dirty flag.
Option Strict On
Option Explicit On

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes

Public Class StatusMessage
    Inherits TradEConnectUC.BusinessBase

#Region "Declarations"

    Public Event Errs(ByVal obj As Errors.BusinessErrors)

    ''' <summary>
    ''' Snapshot of the last record loaded, saved or updated. Rollback restores from it, and Update
    ''' sends it back with its non-key fields refreshed.
    ''' </summary>
    Private msStatusMessage As structStatusMessage
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    ''' <summary>
    ''' Part of the record key along with job, CR and user. LoadRecord and Delete use it as it
    ''' stands, so it is 0 unless assigned first.
    ''' </summary>
    Private mintSequenceNumber As Integer = 0
    Private mstrStatusType As String = ""
    Private mstrErrorID As String = ""
    Private mstrConditionCode As String = ""
    Private mstrMessageDescription1 As String = ""
    Private mstrMessageDescription2 As String = ""
    Private mintErrorSequence As Integer = 0
    Private mstrErrorTrace1 As String = ""
    Private mstrErrorTrace2 As String = ""
    Private mstrErrorTrace3 As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Assigning Nothing to a DateTime stores DateTime.MinValue, since DateTime is a value type.
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing

    Private mobjStatusMessageDetails As StatusMessageDetails
    ''' <summary>
    ''' Returned by ToString. Only the key constructor or the Key setter fill it.
    ''' </summary>
    Private mstrKey As String = ""


#End Region

#Region "Constructors"
    Public Sub New()
        'This constructor is necessary for databinding with the Object DataSource feature to work.
        mobjStatusMessageDetails = New StatusMessageDetails()
        Me.mobjRules = New TradEConnectUC.BrokenRules
        ' A blank object starts with JobNumber marked as a broken rule; Save and Update proceed
        ' only when mobjRules.Count is 0.
        Me.mobjRules.BrokenRule("JobNumber", True)

    End Sub

    ''' <summary>
    ''' Key fields are written to the backing fields, which skips validation. The record itself is
    ''' fetched later by LoadRecord.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        Me.mobjRules = New TradEConnectUC.BrokenRules

        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID

        mobjStatusMessageDetails = New StatusMessageDetails(strJobNumber, strCRNumber, strUserID, 0, False)

    End Sub

    ''' <summary>
    ''' Only the key is set; the other fields keep their defaults until a load.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        Me.mobjRules = New TradEConnectUC.BrokenRules

        mstrKey = strKey
        mobjStatusMessageDetails = New StatusMessageDetails()

    End Sub

#End Region

#Region "Properties"

    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(12)> _
    <DisplayName("Job Number")> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Validation runs on every assignment, even of an unchanged value, unless Loading is
            ' set.
            If Not Me.Loading Then Me.Validate("JobNumber")
        End Set
    End Property

    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(20)> _
    <DisplayName("CR Number")> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Me.Loading Then Me.Validate("CRNumber")
        End Set
    End Property


    <NotNull()> _
    <NotEmpty()> _
    <MaxLength(18)> _
    <DisplayName("User ID")> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Me.Loading Then Me.Validate("UserID")
        End Set
    End Property


    <NotNull()> _
     <NotEmpty()> _
    <MaxLength(2)> _
    <DisplayName("Sequence Number")> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Me.Loading Then Me.Validate("SequenceNumber")
        End Set
    End Property


    <MaxLength(2)> _
       <DisplayName("Status Type")> _
    Public Property StatusType() As String
        Get
            Return mstrStatusType
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before comparing but the new one is not. Stored "AB "
            ' and new "AB" count as equal, so the trailing space stays and no validation runs.
            ' Stored "AB" and new "AB " differ, so the value is replaced.
            If mstrStatusType Is Nothing OrElse mstrStatusType.Trim <> Value Then
                mstrStatusType = Value
                If Not Me.Loading Then
                    Me.Validate("StatusType")
                End If
            End If
        End Set
    End Property

    <MaxLength(8)> _
       <DisplayName("Error ID")> _
    Public Property ErrorID() As String
        Get
            Return mstrErrorID
        End Get
        Set(ByVal Value As String)
            If mstrErrorID Is Nothing OrElse mstrErrorID.Trim <> Value Then
                mstrErrorID = Value
                If Not Me.Loading Then
                    Me.Validate("ErrorID")
                End If
            End If
        End Set
    End Property

    <MaxLength(4)> _
     <DisplayName("Condition Code")> _
    Public Property ConditionCode() As String
        Get
            Return mstrConditionCode
        End Get
        Set(ByVal Value As String)
            If mstrConditionCode Is Nothing OrElse mstrConditionCode.Trim <> Value Then
                mstrConditionCode = Value
                If Not Me.Loading Then
                    Me.Validate("ConditionCode")
                End If
            End If
        End Set
    End Property

    <MaxLength(512)> _
   <DisplayName("Message Description 1")> _
  Public Property MessageDescription1() As String
        Get
            Return mstrMessageDescription1
        End Get
        Set(ByVal Value As String)
            If mstrMessageDescription1 Is Nothing OrElse mstrMessageDescription1.Trim <> Value Then
                mstrMessageDescription1 = Value
                If Not Me.Loading Then
                    Me.Validate("MessageDescription1")
                End If
            End If
        End Set
    End Property


    <MaxLength(512)> _
  <DisplayName("Message Description 2")> _
 Public Property MessageDescription2() As String
        Get
            Return mstrMessageDescription2
        End Get
        Set(ByVal Value As String)
            If mstrMessageDescription2 Is Nothing OrElse mstrMessageDescription2.Trim <> Value Then
                mstrMessageDescription2 = Value
                If Not Me.Loading Then
                    Me.Validate("MessageDescription2")
                End If
            End If
        End Set
    End Property

    <MaxLength(4)> _
       <DisplayName("Error Sequence")> _
    Public Property ErrorSequence() As Integer
        Get
            Return mintErrorSequence
        End Get
        Set(ByVal Value As Integer)
            ' An integer comparison, so assigning the current value skips validation.
            If mintErrorSequence <> Value Then
                mintErrorSequence = Value
                If Not Me.Loading Then
                    Me.Validate("ErrorSequence")
                End If
            End If
        End Set
    End Property


    <MaxLength(512)> _
        <DisplayName("Error Trace 1")> _
    Public Property ErrorTrace1() As String
        Get
            Return mstrErrorTrace1
        End Get
        Set(ByVal Value As String)
            If mstrErrorTrace1 Is Nothing OrElse mstrErrorTrace1.Trim <> Value Then
                mstrErrorTrace1 = Value
                If Not Me.Loading Then
                    Me.Validate("ErrorTrace1")
                End If
            End If
        End Set
    End Property


    <MaxLength(512)> _
       <DisplayName("Error Trace 2")> _
    Public Property ErrorTrace2() As String
        Get
            Return mstrErrorTrace2
        End Get
        Set(ByVal Value As String)
            If mstrErrorTrace2 Is Nothing OrElse mstrErrorTrace2.Trim <> Value Then
                mstrErrorTrace2 = Value
                If Not Me.Loading Then
                    Me.Validate("ErrorTrace2")
                End If
            End If
        End Set
    End Property

    <MaxLength(512)> _
     <DisplayName("Error Trace 3")> _
    Public Property ErrorTrace3() As String
        Get
            Return mstrErrorTrace3
        End Get
        Set(ByVal Value As String)
            If mstrErrorTrace3 Is Nothing OrElse mstrErrorTrace3.Trim <> Value Then
                mstrErrorTrace3 = Value
                If Not Me.Loading Then
                    Me.Validate("ErrorTrace3")
                End If
            End If
        End Set
    End Property


    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Assigned with no change check and no validation, as are TimeStamp, Key and
            ' StatusMessageDetails.
            mbolCompleteIndicator = Value
        End Set
    End Property


    <MaxLength(10)> _
    <DisplayName("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If mstrTaskID Is Nothing OrElse mstrTaskID.Trim <> Value Then
                mstrTaskID = Value
                If Not Me.Loading Then
                    Me.Validate("TaskID")
                End If
            End If
        End Set
    End Property


    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property


    Public Property StatusMessageDetails() As StatusMessageDetails
        Get
            Return mobjStatusMessageDetails
        End Get
        Set(ByVal Value As StatusMessageDetails)
            ' After a replacement, later LoadObject calls clear and fill the new collection rather
            ' than the old one.
            mobjStatusMessageDetails = Value
        End Set
    End Property


#End Region

#Region "Methods"

    Public Overrides Function ToString() As String
        ' Gives bound lists the key as display text; this is empty unless a key was supplied.
        Return mstrKey
    End Function


    Public Sub LoadRecord()

        Dim objIBus As IStatusMessage

        Try

            objIBus = New StatusMessageDC
            ' Fetches by the four key fields as they stand now, so they must be set before the
            ' call.
            msStatusMessage = CType(objIBus.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber), structStatusMessage)
            objIBus = Nothing

            ' Overwrites every field and rebuilds the details from the fetched snapshot.
            LoadObject()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Fields are written directly, bypassing the setters, so no validation runs and the rule
    ''' set is unchanged. The detail collection is cleared first, so a reload or rollback does not
    ''' append to the rows already held.
    ''' </summary>
    Private Sub LoadObject()

        Dim i As Integer
        Dim objStatusMessageDetail As StatusMessageDetail

        ' Values are copied as returned, without the trimming the header collections apply.
        mstrJobNumber = msStatusMessage.JobNumber
        mstrCRNumber = msStatusMessage.CRNumber
        mstrUserID = msStatusMessage.UserID
        mintSequenceNumber = msStatusMessage.SequenceNumber
        mstrStatusType = msStatusMessage.StatusType
        mstrErrorID = msStatusMessage.ErrorID
        mstrConditionCode = msStatusMessage.ConditionCode
        mstrMessageDescription1 = msStatusMessage.MessageDescription1
        mstrMessageDescription2 = msStatusMessage.MessageDescription2
        mintErrorSequence = msStatusMessage.ErrorSequence
        mstrErrorTrace1 = msStatusMessage.ErrorTrace1
        mstrErrorTrace2 = msStatusMessage.ErrorTrace2
        mstrErrorTrace3 = msStatusMessage.ErrorTrace3
        mbolCompleteIndicator = msStatusMessage.CompleteIndicator
        mstrTaskID = msStatusMessage.TaskID
        mdteTimeStamp = msStatusMessage.TimeStamp

        ' A record with no detail array leaves the detail collection empty.
        mobjStatusMessageDetails.Clear()
        If Not msStatusMessage.StatusMessageDetail Is Nothing Then
            ' Each array entry becomes a new detail object in the same order. A three-element
            ' array yields three rows, with i running from 0 to 2.
            For i = 0 To msStatusMessage.StatusMessageDetail.Length - 1

                objStatusMessageDetail = New StatusMessageDetail()

                objStatusMessageDetail.CRNumber = msStatusMessage.StatusMessageDetail(i).CRNumber
                objStatusMessageDetail.JobNumber = msStatusMessage.StatusMessageDetail(i).JobNumber
                objStatusMessageDetail.UserID = msStatusMessage.StatusMessageDetail(i).UserID
                objStatusMessageDetail.ErrorID = msStatusMessage.StatusMessageDetail(i).ErrorID
                objStatusMessageDetail.SequenceNumber = msStatusMessage.StatusMessageDetail(i).SequenceNumber
                objStatusMessageDetail.ErrorTrace = msStatusMessage.StatusMessageDetail(i).ErrorTrace
                objStatusMessageDetail.TaskID = msStatusMessage.StatusMessageDetail(i).TaskID
                objStatusMessageDetail.CompleteIndicator = msStatusMessage.StatusMessageDetail(i).CompleteIndicator
                objStatusMessageDetail.TimeStamp = msStatusMessage.StatusMessageDetail(i).TimeStamp


                mobjStatusMessageDetails.Add(objStatusMessageDetail)
                objStatusMessageDetail = Nothing
            Next

        End If

        objStatusMessageDetail = Nothing

    End Sub

    Public Sub Rollback()
        ' Save and Update write their field values into the snapshot but never its detail array.
        ' Rollback therefore restores the last saved fields, while the details come back as last
        ' loaded.
        Me.LoadObject()
    End Sub

    Public Sub Delete()
        Dim objIBus As IStatusMessage

        Try

            objIBus = New StatusMessageDC
            ' Deletes by the current key fields whatever the broken rules or the dirty flag; the
            ' in-memory fields are left unchanged.
            objIBus.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objIBus = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Save()
        Dim objIBus As IStatusMessage

        Try
            ' While any rule is broken or nothing has changed, the call returns without saving or
            ' raising an event.
            If CInt(mobjRules.Count) = 0 AndAlso mblnDirty Then


                ' Every field, key included, goes into the snapshot, so a later Rollback returns
                ' to these values.
                msStatusMessage.JobNumber = mstrJobNumber
                msStatusMessage.CRNumber = mstrCRNumber
                msStatusMessage.UserID = mstrUserID
                msStatusMessage.SequenceNumber = mintSequenceNumber
                msStatusMessage.StatusType = mstrStatusType
                msStatusMessage.ErrorID = mstrErrorID
                msStatusMessage.ConditionCode = mstrConditionCode
                msStatusMessage.MessageDescription1 = mstrMessageDescription1
                msStatusMessage.MessageDescription2 = mstrMessageDescription2
                msStatusMessage.ErrorSequence = mintErrorSequence
                msStatusMessage.ErrorTrace1 = mstrErrorTrace1
                msStatusMessage.ErrorTrace2 = mstrErrorTrace2
                msStatusMessage.ErrorTrace3 = mstrErrorTrace3
                msStatusMessage.CompleteIndicator = mbolCompleteIndicator
                msStatusMessage.TaskID = mstrTaskID
                msStatusMessage.TimeStamp = mdteTimeStamp


                objIBus = New StatusMessageDC
                ' If the data component throws, no event is raised and mblnDirty stays True, so
                ' the save can be attempted again.
                objIBus.Save(msStatusMessage)
                objIBus = Nothing

                Me.CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Add))
                mblnDirty = False
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Update()
        Dim objIBus As IStatusMessage
        Dim strJobNumber As String
        Dim strCRNumber As String
        Dim strUserID As String
        Dim intSequenceNumber As Integer

        Try
            ' The same gate as Save: nothing happens unless no rule is broken and the object is
            ' dirty.
            If CInt(mobjRules.Count) = 0 AndAlso mblnDirty Then
                strJobNumber = (mstrUserID)
                strCRNumber = (mstrCRNumber)
                strUserID = (mstrUserID)
                intSequenceNumber = (mintSequenceNumber)

                ' Key fields are not copied into the snapshot. The current key values are passed
                ' to Update as separate arguments instead.
                msStatusMessage.StatusType = mstrStatusType
                msStatusMessage.ErrorID = mstrErrorID
                msStatusMessage.ConditionCode = mstrConditionCode
                msStatusMessage.MessageDescription1 = mstrMessageDescription1
                msStatusMessage.MessageDescription2 = mstrMessageDescription2
                msStatusMessage.ErrorSequence = mintErrorSequence
                msStatusMessage.ErrorTrace1 = mstrErrorTrace1
                msStatusMessage.ErrorTrace2 = mstrErrorTrace2
                msStatusMessage.ErrorTrace3 = mstrErrorTrace3
                msStatusMessage.CompleteIndicator = mbolCompleteIndicator
                msStatusMessage.TaskID = mstrTaskID
                msStatusMessage.TimeStamp = mdteTimeStamp


                objIBus = New StatusMessageDC
                objIBus.Update(msStatusMessage, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
                objIBus = Nothing

                ' Signals the Update change kind, where Save signals Add. The dirty flag is
                ' cleared only after the data component returns.
                Me.CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Update))
                mblnDirty = False
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#End Region


End Class
