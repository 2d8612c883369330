' Wraps one amendment record, keyed by job number, CR number and user ID, as an editable business
' object. It is backed by the structAmendment structure and the AmendmentDC data class. LoadRecord
' fetches the structure through the IAmendment interface, and LoadObject copies it into private
' fields and three child collections: extension reasons, amendment reasons and SC update
' information. Save and Update run the reverse path, rebuilding the structure's arrays from the
' collections before handing it to the data class and raising a change event. The structure held
' in msAmendment also serves as the snapshot Rollback restores from, so it reflects whichever of
' load, save or update ran last.
Imports TradEConnectUC
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports QuareVel.Shared.Structures
Imports Business.Rules.Base.Errors

''' <summary>
''' Loading, Validate, mobjRules, CallChangedEvent and mblnDirty come from BusinessBase and are not
''' declared here, so how validation, broken rules and change notification behave is decided in the
''' base class.
''' </summary>
Public Class Amendment
    'Declaration
    Inherits BusinessBase


    'Declarations
    Private msAmendment As structAmendment
    'Fields
    Private mstrJobNumber As String = ""

    Private mstrCRNumber As String = ""

    Private mstrUserID As String = ""

    ''' <summary>
    ''' Copied to and from the structure as is; nothing in this class counts the amended fields or
    ''' keeps this value in step with the reason collections.
    ''' </summary>
    Private mintNumberOfAmendedFields As Integer = 0

    Private mbolPermitValidityExtensionIndicator As Boolean = False

    ''' <summary>
    ''' The indicator, task ID and timestamp are persisted with the header and are also carried
    ''' separately on each child item.
    ''' </summary>
    Private mbolCompleteIndicator As Boolean = False

    Private mstrTaskID As String = ""

    ''' <summary>
    ''' Nothing for a Date is its default value, midnight on 1 January of year 1, not a null, so an
    ''' unloaded record still has a real date here.
    ''' </summary>
    Private mdteTimeStamp As Date = Nothing

    ''' <summary>
    ''' Child collections are created here and again in each constructor. LoadObject clears and
    ''' refills whichever instance is current rather than replacing it.
    ''' </summary>
    Private mobjExtensionReasonsS As New AmendmentReasonsS()

    Private mobjAmendmentReasonsS As New AmendmentReasonsS()

    Private mobjSCUpdateInformations As New UpdatePermitSCInformations()

    ''' <summary>
    ''' Only read by ToString; it plays no part in loading, saving, updating or deleting.
    ''' </summary>
    Private mstrKey As String = ""

    'Events
    Public Event Errs(ByVal obj As BusinessErrors)
    'Properties
    <DisplayName("Job Number"), MaxLength(12)> _
    <NotEmpty()> _
    <NotNull()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            mstrJobNumber = value
            ' Validation is skipped while the base class reports Loading; otherwise the JobNumber
            ' rules run on every assignment, even when the value is unchanged.
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property
    ''' <summary>
    ''' The CR number and user ID setters follow the same pattern as JobNumber: they always assign
    ''' and then validate unless loading.
    ''' </summary>
    <NotEmpty()> _
    <MaxLength(20)> _
    <DisplayName("CR Number")> _
    <NotNull()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            mstrCRNumber = value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property
    <MaxLength(18), DisplayName("User ID")> _
     <NotEmpty()> _
    <NotNull()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            mstrUserID = value
            If Not Loading Then Validate("UserID")
        End Set
    End Property
    ''' <summary>
    ''' Unlike the string properties, assigning the current value again is a no-op here, so
    ''' validation only runs on a real change.
    ''' </summary>
    <MaxLength(4), DisplayName("Number Of Amended Fields")> _
    Public Property NumberOfAmendedFields() As Integer
        Get
            Return mintNumberOfAmendedFields
        End Get
        Set(ByVal value As Integer)
            If Not mintNumberOfAmendedFields = value Then
                mintNumberOfAmendedFields = value
                If Not Loading Then Validate("NumberOfAmendedFields")
            End If
        End Set
    End Property
    <DisplayName("Permit Validity Extension Indicator")> _
    Public Property PermitValidityExtensionIndicator() As Boolean
        Get
            Return mbolPermitValidityExtensionIndicator
        End Get
        Set(ByVal value As Boolean)
            ' The indicator, timestamp and collection properties store what they are given with no
            ' validation call.
            mbolPermitValidityExtensionIndicator = value

        End Set
    End Property
    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolCompleteIndicator = value

        End Set
    End Property
    ''' <summary>
    ''' The task ID setter only assigns when the new value differs from the trimmed stored value.
    ''' </summary>
    <MaxLength(10), DisplayName("Task ID")> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal value As String)
            ' The stored value is trimmed before comparing but the new one is not. With "T1 "
            ' stored, setting "T1" is ignored; with "T1" stored, setting "T1 " assigns it and
            ' validates.
            If Not Trim(mstrTaskID) = value Then
                mstrTaskID = value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property
    <DisplayName("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As Date)
            mdteTimeStamp = value

        End Set
    End Property

    ''' <summary>
    ''' The collection setters replace the whole instance, and later loads, saves and updates work
    ''' on whichever instance is current at that moment.
    ''' </summary>
    Public Property ExtensionReasonsS() As AmendmentReasonsS
        Get
            Return mobjExtensionReasonsS
        End Get
        Set(ByVal value As AmendmentReasonsS)
            mobjExtensionReasonsS = value

        End Set
    End Property
    Public Property AmendmentReasonsS() As AmendmentReasonsS
        Get
            Return mobjAmendmentReasonsS
        End Get
        Set(ByVal value As AmendmentReasonsS)
            mobjAmendmentReasonsS = value

        End Set
    End Property
    Public Property SCUpdateInformations() As UpdatePermitSCInformations
        Get
            Return mobjSCUpdateInformations
        End Get
        Set(ByVal value As UpdatePermitSCInformations)
            mobjSCUpdateInformations = value

        End Set
    End Property
    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal value As String)
            mstrKey = value

        End Set
    End Property
    'Construction
    Public Sub New()
        ' Starts a blank record with empty key fields; they must be assigned through the
        ' properties before any load, delete, save or update.
        mobjExtensionReasonsS = New AmendmentReasonsS
        mobjAmendmentReasonsS = New AmendmentReasonsS
        mobjSCUpdateInformations = New UpdatePermitSCInformations
        ' BrokenRules must exist before the JobNumber entry is registered; only this constructor
        ' calls BrokenRule for JobNumber with True, so the other two start without that entry.
        mobjRules = New BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub
    Public Sub New(ByVal strKey As String)
        ' Key-only constructor: sets the value ToString returns and leaves the record fields at
        ' their empty defaults.
        mobjRules = New BrokenRules
        mobjExtensionReasonsS = New AmendmentReasonsS
        mobjAmendmentReasonsS = New AmendmentReasonsS
        mobjSCUpdateInformations = New UpdatePermitSCInformations
        mstrKey = strKey
    End Sub
    Public Sub New(ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String, _
             Optional ByVal blnLoad As Boolean = True)
        mobjRules = New BrokenRules
        mobjExtensionReasonsS = New AmendmentReasonsS
        mobjAmendmentReasonsS = New AmendmentReasonsS
        mobjSCUpdateInformations = New UpdatePermitSCInformations
        ' Writes straight into the backing fields, so no validation runs. LoadRecord still has to
        ' be called to fetch the rest of the record.
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub
    Public Overrides Function ToString() As String
        ' Returns the key given to the key constructor, or an empty string for objects built any
        ' other way.
        Return mstrKey
    End Function
    'Loading
    Public Sub LoadRecord()
        Try
            ' Uses the current key fields as the lookup, so they must be set first. If the data
            ' class throws, msAmendment is not reassigned, LoadObject is not reached, and the
            ' exception goes to the caller.
            Dim objClass As IAmendment = New AmendmentDC
            msAmendment = objClass.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
            objClass = Nothing
            LoadObject()
        Catch ex As Exception

            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Copies msAmendment into the backing fields directly, bypassing the property setters, so no
    ''' validation runs and no Loading flag is needed for these assignments.
    ''' </summary>
    Private Sub LoadObject()

        mstrJobNumber = msAmendment.JobNumber
        mstrCRNumber = msAmendment.CRNumber
        mstrUserID = msAmendment.UserID
        mintNumberOfAmendedFields = msAmendment.NumberOfAmendedFields
        mbolPermitValidityExtensionIndicator = msAmendment.PermitValidityExtensionIndicator
        mbolCompleteIndicator = msAmendment.CompleteIndicator
        mstrTaskID = msAmendment.TaskID
        mdteTimeStamp = msAmendment.TimeStamp
        Dim objExtensionReason As AmendmentReasons = Nothing
        ' Cleared first so that a reload or rollback replaces the collection's contents instead of
        ' appending to them. A Nothing array leaves the collection empty.
        mobjExtensionReasonsS.Clear()
        If Not msAmendment.ExtensionReason Is Nothing Then
            ' Array order is kept: element i becomes the i-th item added. For example, a 3-element
            ' array runs the loop for indexes 0 to 2 and adds three items.
            For intIndex As Integer = 0 To CInt(msAmendment.ExtensionReason.Length) - 1
                objExtensionReason = New AmendmentReasons
                objExtensionReason.JobNumber = msAmendment.ExtensionReason(intIndex).JobNumber
                objExtensionReason.CRNumber = msAmendment.ExtensionReason(intIndex).CRNumber
                objExtensionReason.UserID = msAmendment.ExtensionReason(intIndex).UserID
                objExtensionReason.SequenceNumber = msAmendment.ExtensionReason(intIndex).SequenceNumber
                objExtensionReason.Qualifier = msAmendment.ExtensionReason(intIndex).Qualifier
                objExtensionReason.Reason = msAmendment.ExtensionReason(intIndex).Reason
                objExtensionReason.NewSegment = msAmendment.ExtensionReason(intIndex).NewSegment
                objExtensionReason.ApprovalCode = msAmendment.ExtensionReason(intIndex).ApprovalCode
                objExtensionReason.CompleteIndicator = msAmendment.ExtensionReason(intIndex).CompleteIndicator
                objExtensionReason.TaskID = msAmendment.ExtensionReason(intIndex).TaskID
                objExtensionReason.TimeStamp = msAmendment.ExtensionReason(intIndex).TimeStamp
                Me.mobjExtensionReasonsS.Add(objExtensionReason)
                objExtensionReason = Nothing
            Next intIndex
        End If
        objExtensionReason = Nothing

        Dim objAmendmentReasons As AmendmentReasons = Nothing
        ' Same field-by-field mapping as the extension reasons, into the second collection; both
        ' collections hold the same AmendmentReasons item type.
        mobjAmendmentReasonsS.Clear()
        If Not msAmendment.AmendmentReason Is Nothing Then
            For intIndex As Integer = 0 To CInt(msAmendment.AmendmentReason.Length) - 1
                objAmendmentReasons = New AmendmentReasons
                objAmendmentReasons.JobNumber = msAmendment.AmendmentReason(intIndex).JobNumber
                objAmendmentReasons.CRNumber = msAmendment.AmendmentReason(intIndex).CRNumber
                objAmendmentReasons.UserID = msAmendment.AmendmentReason(intIndex).UserID
                objAmendmentReasons.SequenceNumber = msAmendment.AmendmentReason(intIndex).SequenceNumber
                objAmendmentReasons.Qualifier = msAmendment.AmendmentReason(intIndex).Qualifier
                objAmendmentReasons.Reason = msAmendment.AmendmentReason(intIndex).Reason
                objAmendmentReasons.NewSegment = msAmendment.AmendmentReason(intIndex).NewSegment
                objAmendmentReasons.ApprovalCode = msAmendment.AmendmentReason(intIndex).ApprovalCode
                objAmendmentReasons.CompleteIndicator = msAmendment.AmendmentReason(intIndex).CompleteIndicator
                objAmendmentReasons.TaskID = msAmendment.AmendmentReason(intIndex).TaskID
                objAmendmentReasons.TimeStamp = msAmendment.AmendmentReason(intIndex).TimeStamp
                mobjAmendmentReasonsS.Add(objAmendmentReasons)
                objAmendmentReasons = Nothing
            Next intIndex
        End If
        objAmendmentReasons = Nothing

        Dim objSCInfo As UpdatePermitSCInformation = Nothing
        mobjSCUpdateInformations.Clear()
        ' Each SC update item carries five summary codes and an update type along with the shared
        ' key, sequence, indicator, task and timestamp fields.
        If Not msAmendment.SCUpdateInformation Is Nothing Then
            For intIndex As Integer = 0 To CInt(msAmendment.SCUpdateInformation.Length) - 1
                objSCInfo = New UpdatePermitSCInformation
                objSCInfo.JobNumber = msAmendment.SCUpdateInformation(intIndex).JobNumber
                objSCInfo.CRNumber = msAmendment.SCUpdateInformation(intIndex).CRNumber
                objSCInfo.UserID = msAmendment.SCUpdateInformation(intIndex).UserID
                objSCInfo.SequenceNumber = msAmendment.SCUpdateInformation(intIndex).SequenceNumber
                objSCInfo.UpdateSummaryCode1 = msAmendment.SCUpdateInformation(intIndex).UpdateSummaryCode1
                objSCInfo.UpdateSummaryCode2 = msAmendment.SCUpdateInformation(intIndex).UpdateSummaryCode2
                objSCInfo.UpdateSummaryCode3 = msAmendment.SCUpdateInformation(intIndex).UpdateSummaryCode3
                objSCInfo.UpdateSummaryCode4 = msAmendment.SCUpdateInformation(intIndex).UpdateSummaryCode4
                objSCInfo.UpdateSummaryCode5 = msAmendment.SCUpdateInformation(intIndex).UpdateSummaryCode5
                objSCInfo.UpdateType = msAmendment.SCUpdateInformation(intIndex).UpdateType
                objSCInfo.CompleteIndicator = msAmendment.SCUpdateInformation(intIndex).CompleteIndicator
                objSCInfo.TaskID = msAmendment.SCUpdateInformation(intIndex).TaskID
                objSCInfo.TimeStamp = msAmendment.SCUpdateInformation(intIndex).TimeStamp


                Me.mobjSCUpdateInformations.Add(objSCInfo)
                objSCInfo = Nothing

            Next intIndex
        End If
        objSCInfo = Nothing

    End Sub

    'Rollback 
    Public Sub Rollback()
        ' Discards edits by re-copying msAmendment. After a successful Save or Update that
        ' structure holds the saved values, so Rollback returns to the last save, not the last
        ' load.
        LoadObject()

    End Sub

    'Delete
    Public Sub Delete()
        Try
            ' Deletes by the current key fields only. The in-memory object, its collections and
            ' the dirty flag are left as they are, and no change event is raised.
            Dim objClass As IAmendment = New AmendmentDC
            objClass.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
            objClass = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Save

    Public Sub Save()
        Try

            ' Scalars are written into msAmendment before the data class call, so the snapshot
            ' Rollback uses is already overwritten even if the save later fails.
            msAmendment.JobNumber = mstrJobNumber
            msAmendment.CRNumber = mstrCRNumber
            msAmendment.UserID = mstrUserID
            msAmendment.NumberOfAmendedFields = mintNumberOfAmendedFields
            msAmendment.PermitValidityExtensionIndicator = mbolPermitValidityExtensionIndicator
            msAmendment.CompleteIndicator = mbolCompleteIndicator
            msAmendment.TaskID = mstrTaskID
            msAmendment.TimeStamp = mdteTimeStamp




            Dim objExtensionReason As AmendmentReasons = Nothing
            Dim sExtensionReason As structAmendmentReasons = Nothing
            ' The array is sized from the collection count: 3 reasons give ReDim(2), indexes 0 to
            ' 2. An empty collection gives ReDim(-1), a zero-length array rather than Nothing.
            ReDim msAmendment.ExtensionReason(Me.mobjExtensionReasonsS.Count - 1)
            Dim intIndex As Integer = 0
            ' intIndex follows enumeration order, so array position matches collection order. It
            ' is reset to 0 before each later loop so every array starts at its first slot.
            For Each objExtensionReason In mobjExtensionReasonsS
                sExtensionReason = New structAmendmentReasons
                sExtensionReason.JobNumber = objExtensionReason.JobNumber
                sExtensionReason.CRNumber = objExtensionReason.CRNumber
                sExtensionReason.UserID = objExtensionReason.UserID
                sExtensionReason.SequenceNumber = objExtensionReason.SequenceNumber
                sExtensionReason.Qualifier = objExtensionReason.Qualifier
                sExtensionReason.Reason = objExtensionReason.Reason
                sExtensionReason.NewSegment = objExtensionReason.NewSegment
                sExtensionReason.ApprovalCode = objExtensionReason.ApprovalCode
                sExtensionReason.CompleteIndicator = objExtensionReason.CompleteIndicator
                sExtensionReason.TaskID = objExtensionReason.TaskID
                sExtensionReason.TimeStamp = objExtensionReason.TimeStamp
                msAmendment.ExtensionReason(intIndex) = sExtensionReason
                sExtensionReason = Nothing
                intIndex += 1
            Next
            objExtensionReason = Nothing
            sExtensionReason = Nothing
            Dim objAmendmentReasons As AmendmentReasons = Nothing
            Dim sAmendmentRegions As structAmendmentReasons = Nothing
            ' Amendment reasons get the same sizing and copying; a field added to AmendmentReasons
            ' must be mapped here, in Update and in LoadObject to round-trip.
            ReDim msAmendment.AmendmentReason(mobjAmendmentReasonsS.Count - 1)
            intIndex = 0
            For Each objAmendmentReasons In Me.mobjAmendmentReasonsS
                sAmendmentRegions = New structAmendmentReasons
                sAmendmentRegions.JobNumber = objAmendmentReasons.JobNumber
                sAmendmentRegions.CRNumber = objAmendmentReasons.CRNumber
                sAmendmentRegions.UserID = objAmendmentReasons.UserID
                sAmendmentRegions.SequenceNumber = objAmendmentReasons.SequenceNumber
                sAmendmentRegions.Qualifier = objAmendmentReasons.Qualifier
                sAmendmentRegions.Reason = objAmendmentReasons.Reason
                sAmendmentRegions.NewSegment = objAmendmentReasons.NewSegment
                sAmendmentRegions.ApprovalCode = objAmendmentReasons.ApprovalCode
                sAmendmentRegions.CompleteIndicator = objAmendmentReasons.CompleteIndicator
                sAmendmentRegions.TaskID = objAmendmentReasons.TaskID
                sAmendmentRegions.TimeStamp = objAmendmentReasons.TimeStamp
                msAmendment.AmendmentReason(intIndex) = sAmendmentRegions
                sAmendmentRegions = Nothing
                intIndex += 1
            Next
            objAmendmentReasons = Nothing
            sAmendmentRegions = Nothing
            Dim objSCInfo As UpdatePermitSCInformation = Nothing
            Dim sSCInfo As structUpdatePermitSCInformation = Nothing
            ' SC information is rebuilt the same way; its structure type differs from the reason
            ' structure, so both mappings must be kept in step with their own types.
            ReDim msAmendment.SCUpdateInformation(mobjSCUpdateInformations.Count - 1)
            intIndex = 0
            For Each objSCInfo In Me.mobjSCUpdateInformations
                sSCInfo = New structUpdatePermitSCInformation
                sSCInfo.JobNumber = objSCInfo.JobNumber
                sSCInfo.CRNumber = objSCInfo.CRNumber
                sSCInfo.UserID = objSCInfo.UserID
                sSCInfo.SequenceNumber = objSCInfo.SequenceNumber
                sSCInfo.UpdateSummaryCode1 = objSCInfo.UpdateSummaryCode1
                sSCInfo.UpdateSummaryCode2 = objSCInfo.UpdateSummaryCode2
                sSCInfo.UpdateSummaryCode3 = objSCInfo.UpdateSummaryCode3
                sSCInfo.UpdateSummaryCode4 = objSCInfo.UpdateSummaryCode4
                sSCInfo.UpdateSummaryCode5 = objSCInfo.UpdateSummaryCode5
                sSCInfo.UpdateType = objSCInfo.UpdateType
                sSCInfo.CompleteIndicator = objSCInfo.CompleteIndicator
                sSCInfo.TaskID = objSCInfo.TaskID
                sSCInfo.TimeStamp = objSCInfo.TimeStamp
                msAmendment.SCUpdateInformation(intIndex) = sSCInfo
                sSCInfo = Nothing
                intIndex += 1
            Next
            objSCInfo = Nothing
            sSCInfo = Nothing

            Dim objClass As IAmendment = New AmendmentDC
            ' The data class receives the fully rebuilt structure. The Add change event and
            ' clearing mblnDirty only happen after it returns, so a failure leaves the object
            ' dirty with no event.
            objClass.Save(msAmendment)
            objClass = Nothing
            CallChangedEvent(Me, New ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Add))
            mblnDirty = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    'Update
    Public Sub Update()
        Dim objClass As IAmendment
        Try

            Dim strJobNumber As String = mstrJobNumber
            Dim strCRNumber As String = mstrCRNumber
            Dim strUserID As String = mstrUserID

            ' Builds msAmendment exactly as Save does. The two methods differ only in the data
            ' class call and the change kind they report.
            msAmendment.JobNumber = mstrJobNumber
            msAmendment.CRNumber = mstrCRNumber
            msAmendment.UserID = mstrUserID
            msAmendment.NumberOfAmendedFields = mintNumberOfAmendedFields
            msAmendment.PermitValidityExtensionIndicator = mbolPermitValidityExtensionIndicator
            msAmendment.CompleteIndicator = mbolCompleteIndicator
            msAmendment.TaskID = mstrTaskID
            msAmendment.TimeStamp = mdteTimeStamp




            Dim objExtensionReason As AmendmentReasons = Nothing
            Dim sExtensionReason As structAmendmentReasons = Nothing
            ' As in Save, an empty collection produces a zero-length array, so the data class
            ' always receives arrays rather than Nothing.
            ReDim msAmendment.ExtensionReason(Me.mobjExtensionReasonsS.Count - 1)
            Dim intIndex As Integer = 0
            For Each objExtensionReason In mobjExtensionReasonsS
                sExtensionReason = New structAmendmentReasons
                sExtensionReason.JobNumber = objExtensionReason.JobNumber
                sExtensionReason.CRNumber = objExtensionReason.CRNumber
                sExtensionReason.UserID = objExtensionReason.UserID
                sExtensionReason.SequenceNumber = objExtensionReason.SequenceNumber
                sExtensionReason.Qualifier = objExtensionReason.Qualifier
                sExtensionReason.Reason = objExtensionReason.Reason
                sExtensionReason.NewSegment = objExtensionReason.NewSegment
                sExtensionReason.ApprovalCode = objExtensionReason.ApprovalCode
                sExtensionReason.CompleteIndicator = objExtensionReason.CompleteIndicator
                sExtensionReason.TaskID = objExtensionReason.TaskID
                sExtensionReason.TimeStamp = objExtensionReason.TimeStamp
                msAmendment.ExtensionReason(intIndex) = sExtensionReason
                sExtensionReason = Nothing
                intIndex += 1
            Next
            objExtensionReason = Nothing
            sExtensionReason = Nothing
            Dim objAmendmentReasons As AmendmentReasons = Nothing
            Dim sAmendmentRegions As structAmendmentReasons = Nothing
            ReDim msAmendment.AmendmentReason(mobjAmendmentReasonsS.Count - 1)
            intIndex = 0
            For Each objAmendmentReasons In Me.mobjAmendmentReasonsS
                sAmendmentRegions = New structAmendmentReasons
                sAmendmentRegions.JobNumber = objAmendmentReasons.JobNumber
                sAmendmentRegions.CRNumber = objAmendmentReasons.CRNumber
                sAmendmentRegions.UserID = objAmendmentReasons.UserID
                sAmendmentRegions.SequenceNumber = objAmendmentReasons.SequenceNumber
                sAmendmentRegions.Qualifier = objAmendmentReasons.Qualifier
                sAmendmentRegions.Reason = objAmendmentReasons.Reason
                sAmendmentRegions.NewSegment = objAmendmentReasons.NewSegment
                sAmendmentRegions.ApprovalCode = objAmendmentReasons.ApprovalCode
                sAmendmentRegions.CompleteIndicator = objAmendmentReasons.CompleteIndicator
                sAmendmentRegions.TaskID = objAmendmentReasons.TaskID
                sAmendmentRegions.TimeStamp = objAmendmentReasons.TimeStamp
                msAmendment.AmendmentReason(intIndex) = sAmendmentRegions
                sAmendmentRegions = Nothing
                intIndex += 1
            Next
            objAmendmentReasons = Nothing
            sAmendmentRegions = Nothing
            Dim objSCInfo As UpdatePermitSCInformation = Nothing
            Dim sSCInfo As structUpdatePermitSCInformation = Nothing
            ReDim msAmendment.SCUpdateInformation(mobjSCUpdateInformations.Count - 1)
            intIndex = 0
            For Each objSCInfo In Me.mobjSCUpdateInformations
                sSCInfo = New structUpdatePermitSCInformation
                sSCInfo.JobNumber = objSCInfo.JobNumber
                sSCInfo.CRNumber = objSCInfo.CRNumber
                sSCInfo.UserID = objSCInfo.UserID
                sSCInfo.SequenceNumber = objSCInfo.SequenceNumber
                sSCInfo.UpdateSummaryCode1 = objSCInfo.UpdateSummaryCode1
                sSCInfo.UpdateSummaryCode2 = objSCInfo.UpdateSummaryCode2
                sSCInfo.UpdateSummaryCode3 = objSCInfo.UpdateSummaryCode3
                sSCInfo.UpdateSummaryCode4 = objSCInfo.UpdateSummaryCode4
                sSCInfo.UpdateSummaryCode5 = objSCInfo.UpdateSummaryCode5
                sSCInfo.UpdateType = objSCInfo.UpdateType
                sSCInfo.CompleteIndicator = objSCInfo.CompleteIndicator
                sSCInfo.TaskID = objSCInfo.TaskID
                sSCInfo.TimeStamp = objSCInfo.TimeStamp
                msAmendment.SCUpdateInformation(intIndex) = sSCInfo
                sSCInfo = Nothing
                intIndex += 1
            Next
            objSCInfo = Nothing
            sSCInfo = Nothing

            objClass = New AmendmentDC
            ' Passes the current key fields alongside the structure. They are the same fields just
            ' copied into it, so the key sent matches the structure's own key.
            objClass.Update(msAmendment, mstrJobNumber, mstrCRNumber, mstrUserID)
            objClass = Nothing
            ' Reports an Update change rather than Add. As in Save, this runs only after the data
            ' class returns, and a failure skips both the event and clearing the dirty flag.
            CallChangedEvent(Me, New ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Update))
            mblnDirty = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
