Imports TradEConnectUC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC
Imports Business.Rules.Base.Attributes

''' <summary>
''' Business object for one amendment reason record, identified by job number, CR number, user ID
''' and sequence number. It keeps a structure snapshot that is used by LoadRecord, Rollback, Save
''' and Update.
''' </summary>
Public Class AmendmentReasons
    Inherits BusinessBase

    ''' <summary>
    ''' Holds the values from the last LoadRecord or Save. Rollback restores from it. Update reuses
    ''' it, so its key fields stay as they were last loaded or saved.
    ''' </summary>
    Private msAmendmentReasons As structAmendmentReasons


#Region "Raise Permit Errors"
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)
#End Region

#Region "Properties"
    <DisplayNameAttribute("Job Number"), MaxLengthAttribute(12), _
    NotEmptyAttribute(), NotNullAttribute()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Validation is skipped while Loading, so filling the object from a data row does not
            ' run the rules field by field.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property
    Private mstrJobNumber As String = ""

    <NotEmptyAttribute(), _
    DisplayNameAttribute("CR Number"), _
    MaxLengthAttribute(20), _
    NotNullAttribute()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property
    Private mstrCRNumber As String = ""

    <NotEmptyAttribute(), _
    DisplayNameAttribute("User ID"), _
    MaxLengthAttribute(18), _
    NotNullAttribute()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property
    Private mstrUserID As String = ""

    <DisplayNameAttribute("Sequence Number"), MaxLengthAttribute(3), _
        NotNullAttribute(), NotEmptyAttribute()> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then Validate("SequenceNumber")
        End Set
    End Property
    Private mintSequenceNumber As Integer = 0

    <MaxLengthAttribute(3), DisplayNameAttribute("Qualifier")> _
    Public Property Qualifier() As String
        Get
            Return mstrQualifier
        End Get
        Set(ByVal Value As String)
            ' The trimmed stored value is compared with the untrimmed new value. Assigning text
            ' equal to the trimmed stored value is ignored and the stored padding is kept: stored
            ' "EXT  " stays "EXT  " when "EXT" is assigned.
            If Not Trim(mstrQualifier) = Value Then
                mstrQualifier = Value
                If Not Loading Then Validate("Qualifier")
            End If
        End Set
    End Property
    Private mstrQualifier As String = ""

    <MaxLengthAttribute(70), DisplayNameAttribute("Reason")> _
    Public Property Reason() As String
        Get
            Return mstrReason
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrReason) = Value Then
                mstrReason = Value
                If Not Loading Then Validate("Reason")
            End If
        End Set
    End Property
    Private mstrReason As String = ""

    <MaxLengthAttribute(1), DisplayNameAttribute("New Segment")> _
    Public Property NewSegment() As Boolean
        Get
            Return mbolNewSegment
        End Get
        Set(ByVal Value As Boolean)
            ' This setter never validates, and neither do the CompleteIndicator and TimeStamp
            ' setters.
            mbolNewSegment = Value
        End Set
    End Property
    Private mbolNewSegment As Boolean = False

    <MaxLengthAttribute(3), DisplayNameAttribute("Approval Code")> _
    Public Property ApprovalCode() As String
        Get
            Return mstrApprovalCode
        End Get
        Set(ByVal Value As String)
            ' Unlike the other string setters, this compares without trimming, so "AB " and "AB"
            ' count as different.
            If Not mstrApprovalCode = Value Then
                mstrApprovalCode = Value
                If Not Loading Then Validate("ApprovalCode")
            End If
        End Set
    End Property
    Private mstrApprovalCode As String = ""

    <DisplayNameAttribute("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property
    Private mbolCompleteIndicator As Boolean = False

    <MaxLengthAttribute(10), DisplayNameAttribute("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrTaskID) = Value Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property
    Private mstrTaskID As String = ""

    <DisplayNameAttribute("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property
    Private mdteTimeStamp As Date = System.DateTime.MinValue

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            mstrKey = Value
        End Set
    End Property
    Private mstrKey As String = ""

#End Region

#Region "Constructors"
    Public Sub New()
        ' use this constructor for new objects
        mobjRules = New TradEConnectUC.BrokenRules()
        ' A new object starts with JobNumber marked broken. Save and Update do nothing while any
        ' rule is broken, so this stays unsaved until that rule is cleared.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' No broken rule is seeded here, so a record built with this constructor can be saved without
    ''' setting JobNumber again.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        ' use this constructor to load existing object
        mobjRules = New TradEConnectUC.BrokenRules()
        mstrKey = strKey
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns the key as it was assigned, for example the concatenated key built in
    ''' Amendments.Load.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' return the primary key
        Return mstrKey
    End Function

    ''' <summary>
    ''' Looks up the record by the current four key fields, so set those first. Loaded values
    ''' replace every field without validation.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim iAmendmentReasons As IAmendmentReasons
            iAmendmentReasons = New QuareVel.DC.AmendmentReasonsDC

            msAmendmentReasons = iAmendmentReasons.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            iAmendmentReasons = Nothing

            LoadObject()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes the fields directly rather than through the setters, so no validation runs and the
    ''' dirty flag is not touched.
    ''' </summary>
    Private Sub LoadObject()

        mstrJobNumber = msAmendmentReasons.JobNumber
        mstrCRNumber = msAmendmentReasons.CRNumber
        mstrUserID = msAmendmentReasons.UserID
        mintSequenceNumber = msAmendmentReasons.SequenceNumber
        mstrQualifier = msAmendmentReasons.Qualifier
        mstrReason = msAmendmentReasons.Reason
        mbolNewSegment = msAmendmentReasons.NewSegment
        mstrApprovalCode = msAmendmentReasons.ApprovalCode
        mbolCompleteIndicator = msAmendmentReasons.CompleteIndicator
        mstrTaskID = msAmendmentReasons.TaskID
        mdteTimeStamp = msAmendmentReasons.TimeStamp

    End Sub

    ''' <summary>
    ''' Restores the last loaded or saved values. On an object that was never loaded or saved, the
    ''' fields get the structure's default values.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub

    ''' <summary>
    ''' Removes the row matching the current four key fields. Local fields, the dirty flag and the
    ''' snapshot are left unchanged, and no changed event is raised.
    ''' </summary>
    Public Sub Delete()

        Try
            Dim item As IAmendmentReasons
            item = New QuareVel.DC.AmendmentReasonsDC

            item.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)

            item = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Save()
        Try
            ' With broken rules or no pending change, Save returns silently without an error.
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    'Structure
                    msAmendmentReasons.JobNumber = mstrJobNumber
                    msAmendmentReasons.CRNumber = mstrCRNumber
                    msAmendmentReasons.UserID = mstrUserID
                    msAmendmentReasons.SequenceNumber = mintSequenceNumber
                    msAmendmentReasons.Qualifier = mstrQualifier
                    msAmendmentReasons.Reason = mstrReason
                    msAmendmentReasons.NewSegment = mbolNewSegment
                    msAmendmentReasons.ApprovalCode = mstrApprovalCode
                    msAmendmentReasons.CompleteIndicator = mbolCompleteIndicator
                    msAmendmentReasons.TaskID = mstrTaskID
                    msAmendmentReasons.TimeStamp = mdteTimeStamp

                    'table
                    Dim iAmendmentReasons As QuareVel.Shared.Interfaces.IAmendmentReasons
                    iAmendmentReasons = New QuareVel.DC.AmendmentReasonsDC

                    iAmendmentReasons.Save(msAmendmentReasons)
                    iAmendmentReasons = Nothing

                    ' The event and the clearing of the dirty flag happen only after the data
                    ' layer call returns. If that call throws, the object stays dirty.
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

                    mblnDirty = False
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The row is found by the current key field values passed alongside the snapshot.
    ''' </summary>
    Public Sub Update()
        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then

                    'table
                    Dim oJobNumber, oCRNumber, oUserID As String, oSequenceNumber As Integer
                    oJobNumber = mstrJobNumber
                    oCRNumber = mstrCRNumber
                    oUserID = mstrUserID
                    oSequenceNumber = mintSequenceNumber

                    'structure
                    msAmendmentReasons.JobNumber = mstrJobNumber
                    msAmendmentReasons.CRNumber = mstrCRNumber
                    msAmendmentReasons.UserID = mstrUserID
                    msAmendmentReasons.SequenceNumber = mintSequenceNumber
                    msAmendmentReasons.Qualifier = mstrQualifier
                    msAmendmentReasons.Reason = mstrReason
                    msAmendmentReasons.NewSegment = mbolNewSegment
                    msAmendmentReasons.ApprovalCode = mstrApprovalCode
                    msAmendmentReasons.CompleteIndicator = mbolCompleteIndicator
                    msAmendmentReasons.TaskID = mstrTaskID
                    msAmendmentReasons.TimeStamp = mdteTimeStamp

                    'table
                    Dim iAmendmentReasons As QuareVel.Shared.Interfaces.IAmendmentReasons
                    iAmendmentReasons = New QuareVel.DC.AmendmentReasonsDC

                    iAmendmentReasons.Update(msAmendmentReasons, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
                    iAmendmentReasons = Nothing

                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))

                    mblnDirty = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Rules"

#End Region
End Class
