' Holds one permit approval condition record in memory, validating key and text properties as they
' change, and moves it to and from storage through a PermitApprovalConditionDC data component.
' LoadRecord fetches a structure using five values: job number, CR number, user ID, sequence
' number and condition type. LoadObject then copies that structure into the private fields. Save
' and Update copy the fields back into the same structure before handing it over, so the structure
' holds the last loaded or written state, which Rollback restores. Save and Update write only when
' no rules are broken and the object is dirty, then raise a change event.
Imports TradEConnectUC
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports QuareVel.Shared

Public Class PermitApprovalCondition
    Inherits BusinessBase

#Region " Events "
    Public Event Errs(ByVal obj As BusinessErrors)
#End Region

#Region " Structure for the Business Object "
    ''' <summary>
    ''' Last state exchanged with the data component. LoadRecord fills it, and Save and Update
    ''' overwrite it just before they write. LoadObject reads it back, so Rollback returns the
    ''' fields to whichever of these happened last.
    ''' </summary>
    Private msPermitApprovalCondition As Structures.structPermitApprovalCondition
#End Region

#Region " Private Instance Variables "
    ''' <summary>
    ''' Backing fields start as empty strings, zero, False and the default Date. LoadObject and the
    ''' constructors write them directly, bypassing the property setters and their validation.
    ''' </summary>
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrAgencyCode As String = ""
    Private mstrConditionCode As String = ""
    Private mstrConditionCodeDescription1 As String = ""
    Private mstrConditionCodeDescription2 As String = ""
    Private mstrConditionCodeDescription3 As String = ""
    Private mstrConditionCodeDescription4 As String = ""
    Private mstrConditionCodeDescription5 As String = ""
    Private mstrConditionCodeDescription6 As String = ""
    Private mstrConditionCodeDescription7 As String = ""
    Private mstrConditionType As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Nothing
#End Region

#Region " Properties "
    <DisplayNameAttribute("Job Number"), _
     NotNullAttribute(), _
     NotEmptyAttribute(), _
     MaxLengthAttribute(12)> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Validation runs only outside a load, so bulk assignment with Loading set skips the
            ' per-field rule check. The value is stored either way.
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <DisplayNameAttribute("CR Number"), _
     NotNullAttribute(), _
     NotEmptyAttribute(), _
     MaxLengthAttribute(20)> _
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

    <DisplayNameAttribute("User ID"), _
     NotNullAttribute(), _
     NotEmptyAttribute(), _
     MaxLengthAttribute(18)> _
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

    <DisplayNameAttribute("Sequence Number"), _
     NotNullAttribute(), _
     NotEmptyAttribute(), _
     MaxLengthAttribute(2)> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property

    <DisplayNameAttribute("Agency Code"), _
     MaxLengthAttribute(2)> _
    Public Property AgencyCode() As String
        Get
            Return mstrAgencyCode
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before comparing, so a value equal to it apart from
            ' surrounding spaces is ignored. For example, with mstrAgencyCode = "AB " and Value =
            ' "AB", Trim gives "AB", the test is False, and the field keeps "AB " with no
            ' validation. Any other change is stored and, outside a load, validated.
            If Trim(mstrAgencyCode) <> Value Then
                mstrAgencyCode = Value
                If Not Loading Then
                    Validate("AgencyCode")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code"), _
     MaxLengthAttribute(4)> _
    Public Property ConditionCode() As String
        Get
            Return mstrConditionCode
        End Get
        Set(ByVal Value As String)
            ' Same trimmed comparison as AgencyCode: an unchanged value skips both the assignment
            ' and Validate.
            If Trim(mstrConditionCode) <> Value Then
                mstrConditionCode = Value
                If Not Loading Then
                    Validate("ConditionCode")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code Description 1"), _
     MaxLengthAttribute(512)> _
    Public Property ConditionCodeDescription1() As String
        Get
            Return mstrConditionCodeDescription1
        End Get
        Set(ByVal Value As String)
            ' Description 1 allows up to 512 characters, descriptions 2 to 6 allow 80, and
            ' description 7 allows 32. Apart from those limits, every description setter follows
            ' the same trimmed-compare-then-validate pattern.
            If Trim(mstrConditionCodeDescription1) <> Value Then
                mstrConditionCodeDescription1 = Value
                If Not Loading Then
                    Validate("ConditionCodeDescription1")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code Description 2"), _
     MaxLengthAttribute(80)> _
    Public Property ConditionCodeDescription2() As String
        Get
            Return mstrConditionCodeDescription2
        End Get
        Set(ByVal Value As String)
            If Trim(mstrConditionCodeDescription2) <> Value Then
                mstrConditionCodeDescription2 = Value
                If Not Loading Then
                    Validate("ConditionCodeDescription2")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code Description 3"), _
     MaxLengthAttribute(80)> _
    Public Property ConditionCodeDescription3() As String
        Get
            Return mstrConditionCodeDescription3
        End Get
        Set(ByVal Value As String)
            If Trim(mstrConditionCodeDescription3) <> Value Then
                mstrConditionCodeDescription3 = Value
                If Not Loading Then
                    Validate("ConditionCodeDescription3")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code Description 4"), _
     MaxLengthAttribute(80)> _
    Public Property ConditionCodeDescription4() As String
        Get
            Return mstrConditionCodeDescription4
        End Get
        Set(ByVal Value As String)
            If Trim(mstrConditionCodeDescription4) <> Value Then
                mstrConditionCodeDescription4 = Value
                If Not Loading Then
                    Validate("ConditionCodeDescription4")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code Description 5"), _
     MaxLengthAttribute(80)> _
    Public Property ConditionCodeDescription5() As String
        Get
            Return mstrConditionCodeDescription5
        End Get
        Set(ByVal Value As String)
            If Trim(mstrConditionCodeDescription5) <> Value Then
                mstrConditionCodeDescription5 = Value
                If Not Loading Then
                    Validate("ConditionCodeDescription5")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code Description 6"), _
     MaxLengthAttribute(80)> _
    Public Property ConditionCodeDescription6() As String
        Get
            Return mstrConditionCodeDescription6
        End Get
        Set(ByVal Value As String)
            If Trim(mstrConditionCodeDescription6) <> Value Then
                mstrConditionCodeDescription6 = Value
                If Not Loading Then
                    Validate("ConditionCodeDescription6")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Condition Code Description 7"), _
     MaxLengthAttribute(32)> _
    Public Property ConditionCodeDescription7() As String
        Get
            Return mstrConditionCodeDescription7
        End Get
        Set(ByVal Value As String)
            If Trim(mstrConditionCodeDescription7) <> Value Then
                mstrConditionCodeDescription7 = Value
                If Not Loading Then
                    Validate("ConditionCodeDescription7")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Stored without any check, since this property carries no validation attributes and
            ' its setter never calls Validate.
            mbolCompleteIndicator = Value
        End Set
    End Property

    <DisplayNameAttribute("Task ID"), _
     MaxLengthAttribute(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    <DisplayNameAttribute("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            ' Set directly with no validation; Save and Update pass it to the data component as it
            ' is.
            mdteTimeStamp = Value
        End Set
    End Property

    Private mstrKey As String = ""
    ''' <summary>
    ''' Identifier returned by ToString and supplied by the key constructor. It is not part of the
    ''' structure, so LoadRecord, Save and Update neither read nor write it.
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
    ''' Fifth part of the record key used by LoadRecord, Delete and Update. Unlike the other key
    ''' properties, it has no attributes and its setter runs no validation.
    ''' </summary>
    Public Property ConditionType() As String
        Get
            Return mstrConditionType
        End Get
        Set(ByVal Value As String)
            mstrConditionType = Value
        End Set
    End Property

#End Region

#Region " Constructors/Destructors "
    ''' <summary>
    ''' Starts with JobNumber marked as a broken rule, so mobjRules.Count is at least one. Until
    ''' that rule is cleared, Save and Update write nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Starts with an empty broken-rules collection and the given display key; no field is
    ''' validated here.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        MyBase.New()
        mobjRules = New BrokenRules   '--- initialize the broken rules collection
        mstrKey = strKey
    End Sub

    ''' <summary>
    ''' Writes the three key values straight into their backing fields, so no setter runs and none
    ''' of them is validated.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        MyBase.New()
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub
#End Region

#Region " Overrides "
    ''' <summary>
    ''' Returns the display key, so lists bound to this object show Key rather than the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mstrKey
    End Function
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' JobNumber, CRNumber, UserID, SequenceNumber and ConditionType must be set first, because
    ''' these five values select the record. The fields are refreshed only after the data
    ''' component's Load returns. Any exception reaches the caller and leaves the fields as they
    ''' were.
    ''' </summary>
    Public Sub LoadRecord()
        Dim objPermitApprovalConditionDC As Interfaces.IPermitApprovalCondition

        Try
            objPermitApprovalConditionDC = New DC.PermitApprovalConditionDC
            msPermitApprovalCondition = objPermitApprovalConditionDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber, mstrConditionType)
            objPermitApprovalConditionDC = Nothing
            LoadObject()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Copies every field from the stored structure except SequenceNumber, which keeps the value
    ''' used as a load key. The private fields are written directly so no validation runs; only
    ''' ConditionType is assigned through its property.
    ''' </summary>
    Private Sub LoadObject()

        mstrJobNumber = msPermitApprovalCondition.JobNumber
        mstrCRNumber = msPermitApprovalCondition.CRNumber
        mstrUserID = msPermitApprovalCondition.UserID
        mstrAgencyCode = msPermitApprovalCondition.AgencyCode
        mstrConditionCode = msPermitApprovalCondition.ConditionCode
        mstrConditionCodeDescription1 = msPermitApprovalCondition.ConditionCodeDescription1
        mstrConditionCodeDescription2 = msPermitApprovalCondition.ConditionCodeDescription2
        mstrConditionCodeDescription3 = msPermitApprovalCondition.ConditionCodeDescription3
        mstrConditionCodeDescription4 = msPermitApprovalCondition.ConditionCodeDescription4
        mstrConditionCodeDescription5 = msPermitApprovalCondition.ConditionCodeDescription5
        mstrConditionCodeDescription6 = msPermitApprovalCondition.ConditionCodeDescription6
        mstrConditionCodeDescription7 = msPermitApprovalCondition.ConditionCodeDescription7
        mbolCompleteIndicator = msPermitApprovalCondition.CompleteIndicator
        mstrTaskID = msPermitApprovalCondition.TaskID
        mdteTimeStamp = msPermitApprovalCondition.TimeStamp
        ConditionType = (msPermitApprovalCondition.ConditionType)
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by reapplying the stored structure. If none of LoadRecord, Save or
    ''' Update has run yet, the fields take the structure's default values.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Removes the stored record selected by the same five key values LoadRecord uses. The
    ''' in-memory fields, the structure and the dirty flag are left as they were, and no change
    ''' event is raised.
    ''' </summary>
    Public Sub Delete()
        Dim objPermitApprovalConditionDC As Interfaces.IPermitApprovalCondition

        Try
            objPermitApprovalConditionDC = New DC.PermitApprovalConditionDC
            objPermitApprovalConditionDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber, mstrConditionType)
            objPermitApprovalConditionDC = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes a new record only when there are no broken rules and the inherited mblnDirty flag is
    ''' set; otherwise it returns without error. After the data component's Save returns, it raises
    ''' an Added change and clears the dirty flag, so a second call with no edits in between writes
    ''' nothing.
    ''' </summary>
    Public Sub Save()
        Dim objPermitApprovalConditionDC As Interfaces.IPermitApprovalCondition

        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    msPermitApprovalCondition.JobNumber = mstrJobNumber
                    msPermitApprovalCondition.CRNumber = mstrCRNumber
                    msPermitApprovalCondition.UserID = mstrUserID
                    msPermitApprovalCondition.SequenceNumber = mintSequenceNumber
                    msPermitApprovalCondition.AgencyCode = mstrAgencyCode
                    msPermitApprovalCondition.ConditionCode = mstrConditionCode
                    msPermitApprovalCondition.ConditionCodeDescription1 = mstrConditionCodeDescription1
                    msPermitApprovalCondition.ConditionCodeDescription2 = mstrConditionCodeDescription2
                    msPermitApprovalCondition.ConditionCodeDescription3 = mstrConditionCodeDescription3
                    msPermitApprovalCondition.ConditionCodeDescription4 = mstrConditionCodeDescription4
                    msPermitApprovalCondition.ConditionCodeDescription5 = mstrConditionCodeDescription5
                    msPermitApprovalCondition.ConditionCodeDescription6 = mstrConditionCodeDescription6
                    msPermitApprovalCondition.ConditionCodeDescription7 = mstrConditionCodeDescription7
                    msPermitApprovalCondition.CompleteIndicator = mbolCompleteIndicator
                    msPermitApprovalCondition.TaskID = mstrTaskID
                    msPermitApprovalCondition.TimeStamp = mdteTimeStamp
                    msPermitApprovalCondition.ConditionType = mstrConditionType
                    objPermitApprovalConditionDC = New DC.PermitApprovalConditionDC
                    ' If this call throws, the event is not raised and mblnDirty stays True, so
                    ' the same Save can be tried again.
                    objPermitApprovalConditionDC.Save(msPermitApprovalCondition)
                    objPermitApprovalConditionDC = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites an existing record by passing the filled structure plus the five key values that
    ''' locate it. Those key arguments are read from the current key properties at call time, so
    ''' whatever the key fields hold when Update runs is what the data component uses to find the
    ''' record. Success raises an Updated change and clears the dirty flag.
    ''' </summary>
    Public Sub Update()
        Dim objPermitApprovalConditionDC As Interfaces.IPermitApprovalCondition
        Dim strCRNumber As String
        Dim strUserID As String

        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    strUserID = mstrUserID
                    strCRNumber = mstrCRNumber
                    Dim strAlternateUserID As String = mstrUserID

                    msPermitApprovalCondition.JobNumber = mstrJobNumber
                    msPermitApprovalCondition.CRNumber = mstrCRNumber
                    msPermitApprovalCondition.UserID = mstrUserID
                    msPermitApprovalCondition.AgencyCode = mstrAgencyCode
                    msPermitApprovalCondition.ConditionCode = mstrConditionCode
                    msPermitApprovalCondition.ConditionCodeDescription1 = mstrConditionCodeDescription1
                    msPermitApprovalCondition.ConditionCodeDescription2 = mstrConditionCodeDescription2
                    msPermitApprovalCondition.ConditionCodeDescription3 = mstrConditionCodeDescription3
                    msPermitApprovalCondition.ConditionCodeDescription4 = mstrConditionCodeDescription4
                    msPermitApprovalCondition.ConditionCodeDescription5 = mstrConditionCodeDescription5
                    msPermitApprovalCondition.ConditionCodeDescription6 = mstrConditionCodeDescription6
                    msPermitApprovalCondition.ConditionCodeDescription7 = mstrConditionCodeDescription7
                    msPermitApprovalCondition.ConditionType = mstrConditionType
                    msPermitApprovalCondition.CompleteIndicator = mbolCompleteIndicator
                    msPermitApprovalCondition.TaskID = mstrTaskID
                    msPermitApprovalCondition.TimeStamp = mdteTimeStamp
                    objPermitApprovalConditionDC = New DC.PermitApprovalConditionDC
                    ' If this call throws, the Updated event and the dirty-flag reset are both
                    ' skipped, leaving the object dirty for another attempt.
                    objPermitApprovalConditionDC.Update(msPermitApprovalCondition, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber, mstrConditionType)
                    objPermitApprovalConditionDC = Nothing
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region


End Class
