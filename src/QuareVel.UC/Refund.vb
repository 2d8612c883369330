Imports Business.Rules.Base.Attributes
Imports System
Imports System.Collections.Generic
''' <summary>
''' Refund record. Setters validate only while Loading is False, so bulk loaders set Loading first.
''' Save writes only when there are no broken rules and the object is dirty.
''' </summary>
Public Class Refund
            Inherits TradEConnectUC.BusinessBase
            Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
        ''' <summary>
        ''' Snapshot of the last values loaded by LoadRecord or written by Save or Update. Rollback
        ''' restores the fields from it, so after a Save it returns to the saved values, not the
        ''' loaded ones.
        ''' </summary>
        Private msRefund As QuareVel.Shared.Structures.structRefund
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrRefundReferenceNumber As String = ""
    Private mstrReasonCode As String = ""
    Private mstrReason1 As String = ""
    Private mstrReason2 As String = ""
    Private mstrReason3 As String = ""
    Private mstrReason4 As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Nothing
    ''' <returns>NotNullAttribute, NotEmptyAttribute, MaxLengthAttribute(12)</returns>
    <NotEmptyAttribute()> _
    <MaxLengthAttribute(12)> _
      <DisplayNameAttribute("Job Number")> _
      <NotNullAttribute()> _
      Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' This key field is assigned and validated on every set, even when the value is
            ' unchanged.
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property
    ''' <returns>NotNullAttribute, NotEmptyAttribute, MaxLengthAttribute(20)</returns>
    <NotEmptyAttribute()> _
    <MaxLengthAttribute(20)> _
      <DisplayNameAttribute("CR Number")> _
      <NotNullAttribute()> _
      Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then
                Validate("CRNumber")
            End If
        End Set
    End Property
    ''' <returns>NotNullAttribute, NotEmptyAttribute, MaxLengthAttribute(18)</returns>
    <NotEmptyAttribute()> _
    <MaxLengthAttribute(18)> _
      <DisplayNameAttribute("User ID")> _
      <NotNullAttribute()> _
      Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then
                Validate("UserID")
            End If
        End Set
    End Property
    ''' <returns>MaxLengthAttribute(13)</returns>
    <MaxLengthAttribute(13)> _
      <DisplayNameAttribute("Refund Reference Number")> _
      Public Property RefundReferenceNumber() As String
        Get
            Return mstrRefundReferenceNumber
        End Get
        Set(ByVal Value As String)
            ' The check compares the trimmed stored value with the new one. Stored "AB  " followed
            ' by setting "AB" changes nothing and skips validation, so the trailing spaces stay.
            If Not Trim(mstrRefundReferenceNumber) = Value Then
                mstrRefundReferenceNumber = Value
                If Not Loading Then
                    Validate("RefundReferenceNumber")
                End If
            End If
        End Set
    End Property
    ''' <returns>MaxLengthAttribute(4)</returns>
    <MaxLengthAttribute(4)> _
      <DisplayNameAttribute("Reason Code")> _
      Public Property ReasonCode() As String
        Get
            Return mstrReasonCode
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrReasonCode) = Value Then
                mstrReasonCode = Value
                If Not Loading Then
                    Validate("ReasonCode")
                End If
            End If
        End Set
    End Property
    ''' <returns>MaxLengthAttribute(70)</returns>
    <MaxLengthAttribute(70)> _
      <DisplayNameAttribute("Reason 1")> _
      Public Property Reason1() As String
        Get
            Return mstrReason1
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrReason1) = Value Then
                mstrReason1 = Value
                If Not Loading Then
                    Validate("Reason1")
                End If
            End If
        End Set
    End Property
    ''' <returns>MaxLengthAttribute(70)</returns>
    <MaxLengthAttribute(70)> _
      <DisplayNameAttribute("Reason 2")> _
      Public Property Reason2() As String
        Get
            Return mstrReason2
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrReason2) = Value Then
                mstrReason2 = Value
                If Not Loading Then
                    Validate("Reason2")
                End If
            End If
        End Set
    End Property
    ''' <returns>MaxLengthAttribute(70)</returns>
    <MaxLengthAttribute(70)> _
      <DisplayNameAttribute("Reason 3")> _
      Public Property Reason3() As String
        Get
            Return mstrReason3
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrReason3) = Value Then
                mstrReason3 = Value
                If Not Loading Then
                    Validate("Reason3")
                End If
            End If
        End Set
    End Property
    ''' <returns>MaxLengthAttribute(70)</returns>
    <MaxLengthAttribute(70)> _
      <DisplayNameAttribute("Reason 4")> _
      Public Property Reason4() As String
        Get
            Return mstrReason4
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrReason4) = Value Then
                mstrReason4 = Value
                If Not Loading Then
                    Validate("Reason4")
                End If
            End If
        End Set
    End Property
    ''' <returns>Boolean</returns>
      <DisplayNameAttribute("Complete Indicator")> _
      Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' No validation runs for this field.
            mbolCompleteIndicator = Value
        End Set
    End Property
    ''' <returns>MaxLengthAttribute(10)</returns>
    <MaxLengthAttribute(10)> _
      <DisplayNameAttribute("Task ID")> _
      Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrTaskID) = Value Then
                mstrTaskID = Value
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property
    ''' <returns>DateTime</returns>
      <DisplayNameAttribute("Time Stamp")> _
      Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property
    Private mstrKey As String = ""
        Public Property Key() As String
            Get
                Return mstrKey
            End Get
            Set(ByVal value As String)
                mstrKey = value
            End Set
    End Property
    ''' <summary>
    ''' Only this constructor seeds a rule entry for JobNumber. The other two start with an empty
    ''' BrokenRules, and Save proceeds only when mobjRules.Count is 0.
    ''' </summary>
    Public Sub New()
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)

    End Sub

        ''' <summary>
        ''' Used by the collection loaders, which then set Loading and fill the fields.
        ''' </summary>
        Public Sub New(ByVal strKey As String)
            mobjRules = New TradEConnectUC.BrokenRules
            mstrKey = strKey
        End Sub

    ''' <summary>
    ''' Key fields are assigned directly with no validation and Key stays "". Call LoadRecord to
    ''' fetch the rest by these three values.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        mobjRules = New TradEConnectUC.BrokenRules
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        End Sub
        ''' <summary>
        ''' Bound lists display this text, so objects built without a key show as empty.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mstrKey
        End Function
    Public Sub LoadRecord()
        Try
            Dim objDC As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
            ' Values are copied into the fields untrimmed. The collection loaders trim them
            ' instead.
            msRefund = objDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
            objDC = Nothing
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
        ''' <summary>
        ''' Writes the fields directly, bypassing the setters, so no validation runs and Loading
        ''' does not matter.
        ''' </summary>
        Private Sub LoadObject()
            mstrJobNumber = msRefund.JobNumber
            mstrCRNumber = msRefund.CRNumber
            mstrUserID = msRefund.UserID
            mstrRefundReferenceNumber = msRefund.RefundReferenceNumber
            mstrReasonCode = msRefund.ReasonCode
            mstrReason1 = msRefund.Reason1
            mstrReason2 = msRefund.Reason2
            mstrReason3 = msRefund.Reason3
            mstrReason4 = msRefund.Reason4
            mbolCompleteIndicator = msRefund.CompleteIndicator
            mstrTaskID = msRefund.TaskID
            mdteTimeStamp = msRefund.TimeStamp
        End Sub
        Public Sub Rollback()
            LoadObject()
        End Sub
        Public Sub Delete()
            Try
                Dim objDC As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                ' Deletes by the current key fields, not by the snapshot. Changing JobNumber
                ' before calling Delete targets a different record.
                objDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
                objDC = Nothing
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        Public Sub Save()
            Try
                ' When rules are broken or nothing is dirty, Save returns without writing or
                ' raising an error.
                If mobjRules.Count = 0 AndAlso mblnDirty Then
                    msRefund.JobNumber = mstrJobNumber
                    msRefund.CRNumber = mstrCRNumber
                    msRefund.UserID = mstrUserID
                    msRefund.RefundReferenceNumber = mstrRefundReferenceNumber
                    msRefund.ReasonCode = mstrReasonCode
                    msRefund.Reason1 = mstrReason1
                    msRefund.Reason2 = mstrReason2
                    msRefund.Reason3 = mstrReason3
                    msRefund.Reason4 = mstrReason4
                    msRefund.CompleteIndicator = mbolCompleteIndicator
                    msRefund.TaskID = mstrTaskID
                    msRefund.TimeStamp = mdteTimeStamp
                    Dim objDC As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objDC.Save(msRefund)
                    objDC = Nothing
                    ' The Added event and the dirty reset happen only after objDC.Save returns. If
                    ' Save throws, mblnDirty stays True and a retry is possible.
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                    mblnDirty = False

                End If
            Catch ex As Exception
                Throw ex
        End Try
    End Sub
    Public Sub [Update]()
        ' Unlike Save, this writes without checking mobjRules or mblnDirty.
        Try
                Dim objDC As QuareVel.Shared.Interfaces.IRefund
                Dim strJobNumber As String = mstrUserID
                Dim strCRNumber As String = mstrCRNumber
                Dim strUserID As String = mstrUserID


                    msRefund.JobNumber = mstrJobNumber
                msRefund.CRNumber = mstrCRNumber
                msRefund.UserID = mstrUserID
                msRefund.RefundReferenceNumber = mstrRefundReferenceNumber
                msRefund.ReasonCode = mstrReasonCode
                msRefund.Reason1 = mstrReason1
                msRefund.Reason2 = mstrReason2
                msRefund.Reason3 = mstrReason3
                msRefund.Reason4 = mstrReason4
                msRefund.CompleteIndicator = mbolCompleteIndicator
                msRefund.TaskID = mstrTaskID
                msRefund.TimeStamp = mdteTimeStamp
                objDC = New QuareVel.DC.RefundDC
                    ' The current key fields go both inside msRefund and as the separate lookup
                    ' arguments.
                    objDC.Update(msRefund, mstrJobNumber, mstrCRNumber, mstrUserID)
                    objDC = Nothing
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                mblnDirty = False

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
'----------------------------------------------------------------------------------------------------------------------------------
Public Class RefundMgr
    Inherits System.Collections.DictionaryBase
    ''' <summary>
    ''' One shared instance for the whole process.
    ''' </summary>
    Private Shared mobjRefundMgr As RefundMgr
    ''' <summary>
    ''' Only the first call's arguments are used to load. Later calls return the same instance
    ''' whatever is passed, so use Refresh to load a different record.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As RefundMgr
        If (mobjRefundMgr Is Nothing) Then
            mobjRefundMgr = New RefundMgr(strJobNumber, strCRNumber, strUserID)
        End If
        Return mobjRefundMgr
    End Function
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.New()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
    Public Sub Add(ByVal obj As Refund)
        ' Dictionary.Add throws on a duplicate key and on a Nothing key.
        Me.Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As Refund
        ' A missing key yields Nothing rather than an exception.
        Return CType(Me.Dictionary.Item(Key), Refund)
    End Function
    Public Sub Remove(ByVal Key As Object)
        Me.Dictionary.Remove(Key)
    End Sub
    ''' <summary>
    ''' One data call produces exactly one Refund. Its key is the trimmed JobNumber, CRNumber and
    ''' UserID joined with no separator, e.g. "J1", "CR9", "U7" gives "J1CR9U7".
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim objDC As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
            Dim sData As QuareVel.Shared.Structures.structRefund = objDC.Load(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing
            ' Trim throws if the returned data holds a Nothing string, and then nothing is added.
            Dim obj As New Refund(sData.JobNumber.Trim + sData.CRNumber.Trim + sData.UserID.Trim)
            With obj
                ' Loading suppresses Validate in each setter while the fields are filled.
                .Loading = True
                .Key = sData.JobNumber.Trim + sData.CRNumber.Trim + sData.UserID.Trim
                .JobNumber = sData.JobNumber.Trim
                .CRNumber = sData.CRNumber.Trim
                .UserID = sData.UserID.Trim
                .RefundReferenceNumber = sData.RefundReferenceNumber.Trim
                .ReasonCode = sData.ReasonCode.Trim
                .Reason1 = sData.Reason1.Trim
                .Reason2 = sData.Reason2.Trim
                .Reason3 = sData.Reason3.Trim
                .Reason4 = sData.Reason4.Trim
                .CompleteIndicator = sData.CompleteIndicator
                .TaskID = sData.TaskID.Trim
                .TimeStamp = sData.TimeStamp
                .Loading = False
            End With
            Add(obj)
            sData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Cleared before loading, so if Load throws the collection is left empty.
        Me.Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

End Class
'----------------------------------------------------------------------------------------------------------------------------------
Public Class RefundList
    Inherits System.ComponentModel.BindingList(Of Refund)
    ''' <summary>
    ''' Bindable list of Refund records. When blnLoad is False the list starts empty.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If (blnLoad) Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim objDC As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
            Dim sData As QuareVel.Shared.Structures.structRefund = objDC.Load(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing
            ' Same loading rules as RefundMgr.Load: one record, with trimmed values and a key made
            ' from the three key fields.
            Dim obj As New Refund(sData.JobNumber.Trim + sData.CRNumber.Trim + sData.UserID.Trim)
            With obj
                .Loading = True
                .Key = sData.JobNumber.Trim + sData.CRNumber.Trim + sData.UserID.Trim
                .JobNumber = sData.JobNumber.Trim
                .CRNumber = sData.CRNumber.Trim
                .UserID = sData.UserID.Trim
                .RefundReferenceNumber = sData.RefundReferenceNumber.Trim
                .ReasonCode = sData.ReasonCode.Trim
                .Reason1 = sData.Reason1.Trim
                .Reason2 = sData.Reason2.Trim
                .Reason3 = sData.Reason3.Trim
                .Reason4 = sData.Reason4.Trim
                .CompleteIndicator = sData.CompleteIndicator
                .TaskID = sData.TaskID.Trim
                .TimeStamp = sData.TimeStamp
                .Loading = False
            End With
            Add(obj)
            sData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Cleared before loading, so if Load throws the list is left empty.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Returning True lets BindingList.Find reach FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is ignored. The key is matched case-insensitively against JobNumber, CRNumber and
    ''' UserID joined untrimmed, and the method returns -1 when nothing matches. A Nothing key
    ''' throws once the list has items.
    ''' </summary>
    Protected Overrides Function FindCore(prop As System.ComponentModel.PropertyDescriptor, key As Object) As Integer
        Try
            Dim intIndex As Integer
            While (intIndex < Me.Count)
                If Me.Items(intIndex).JobNumber.ToLower & Me.Items(intIndex).CRNumber.ToLower & Me.Items(intIndex).UserID.ToLower = CStr(key).ToLower Then
                    Return intIndex
                End If
                intIndex += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns a new Refund copied from the match, so edits to the result do not reach the list.
    ''' With no match it returns a blank Refund, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Refund
        Try
            ' Built with the default constructor, so the copy carries the JobNumber rule entry and
            ' an empty Key.
            Dim objClass As New Refund
            For Each obj As Refund In Me
                ' Here the fields are trimmed before comparing, whereas FindCore compares them
                ' untrimmed.
                If String.Concat(Trim(obj.JobNumber.ToLower), Trim(obj.CRNumber.ToLower), Trim(obj.UserID.ToLower)) = CStr(key).ToLower Then
                    ' Loading is False on the copy, so each of these sets runs Validate.
                    objClass.JobNumber = obj.JobNumber.Trim
                    objClass.CRNumber = obj.CRNumber.Trim
                    objClass.UserID = obj.UserID.Trim
                    objClass.RefundReferenceNumber = obj.RefundReferenceNumber.Trim
                    objClass.ReasonCode = obj.ReasonCode.Trim
                    objClass.Reason1 = obj.Reason1.Trim
                    objClass.Reason2 = obj.Reason2.Trim
                    objClass.Reason3 = obj.Reason3.Trim
                    objClass.Reason4 = obj.Reason4.Trim
                    objClass.CompleteIndicator = obj.CompleteIndicator
                    objClass.TaskID = obj.TaskID.Trim
                    objClass.TimeStamp = obj.TimeStamp
                    Exit For
                End If
            Next
            Return objClass
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
'----------------------------------------------------------------------------------------------------------------------------------
Public Class Refunds
    Inherits List(Of Refund)
    ''' <summary>
    ''' Plain list of Refund records. When blnLoad is False the list starts empty.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If (blnLoad) Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim objDC As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
            Dim sData As QuareVel.Shared.Structures.structRefund = objDC.Load(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing
            ' Same loading rules as RefundMgr.Load: one record, with trimmed values and a key made
            ' from the three key fields.
            Dim obj As New Refund(sData.JobNumber.Trim + sData.CRNumber.Trim + sData.UserID.Trim)
            With obj
                .Loading = True
                .Key = sData.JobNumber.Trim + sData.CRNumber.Trim + sData.UserID.Trim
                .JobNumber = sData.JobNumber.Trim
                .CRNumber = sData.CRNumber.Trim
                .UserID = sData.UserID.Trim
                .RefundReferenceNumber = sData.RefundReferenceNumber.Trim
                .ReasonCode = sData.ReasonCode.Trim
                .Reason1 = sData.Reason1.Trim
                .Reason2 = sData.Reason2.Trim
                .Reason3 = sData.Reason3.Trim
                .Reason4 = sData.Reason4.Trim
                .CompleteIndicator = sData.CompleteIndicator
                .TaskID = sData.TaskID.Trim
                .TimeStamp = sData.TimeStamp
                .Loading = False
            End With
            Add(obj)
            sData = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Cleared before loading, so if Load throws the list is left empty.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Matches case-insensitively on the untrimmed key fields and returns -1 when nothing matches.
    ''' </summary>
    Protected Function FindCore(prop As System.ComponentModel.PropertyDescriptor, key As Object) As Integer
        Try
            Dim intIndex As Integer
            While (intIndex < Me.Count)
                If Item(intIndex).JobNumber.ToLower & Item(intIndex).CRNumber.ToLower & Item(intIndex).UserID.ToLower = CStr(key).ToLower Then
                    Return intIndex
                End If
                intIndex += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns a copy of the match, or a blank Refund when none matches. Nothing entries in the
    ''' list are skipped.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Refund
        Try
            Dim objClass As New Refund
            For Each obj As Refund In Me
                ' Unlike RefundList.GetItem, the fields are not trimmed before comparing.
                If obj IsNot Nothing AndAlso CStr(obj.JobNumber.ToLower & obj.CRNumber.ToLower & obj.UserID.ToLower) = CStr(key).ToLower Then
                    objClass.JobNumber = obj.JobNumber.Trim
                    objClass.CRNumber = obj.CRNumber.Trim
                    objClass.UserID = obj.UserID.Trim
                    objClass.RefundReferenceNumber = obj.RefundReferenceNumber.Trim
                    objClass.ReasonCode = obj.ReasonCode.Trim
                    objClass.Reason1 = obj.Reason1.Trim
                    objClass.Reason2 = obj.Reason2.Trim
                    objClass.Reason3 = obj.Reason3.Trim
                    objClass.Reason4 = obj.Reason4.Trim
                    objClass.CompleteIndicator = obj.CompleteIndicator
                    objClass.TaskID = obj.TaskID.Trim
                    objClass.TimeStamp = obj.TimeStamp
                    Exit For
                End If
            Next
            Return objClass
        Catch ex As Exception
            Throw ex
        End Try
    End Function

        End Class
