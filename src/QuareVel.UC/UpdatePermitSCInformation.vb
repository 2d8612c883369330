' Holds one permit update-summary record in memory and moves it to and from storage through the
' UpdatePermitSCInformationDC data component. The record is identified by job number, CR number,
' user ID and sequence number. LoadRecord fills a cached structure from storage, and LoadObject
' copies that structure into the private fields. Save and Update copy the fields back into the
' same structure before passing it to the data component, so Rollback returns the values last
' loaded or last written. Setters validate unless the base Loading flag is set, and Save and
' Update act only when no rules are broken and the base dirty flag is set.
Option Explicit On 

Imports Business.Rules.Base
Imports TradEConnectUC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports CalnoRix.Utilities

Public Class UpdatePermitSCInformation

    Inherits BusinessBase

#Region " Variables "

    Public Event Errs(ByVal obj As Errors.BusinessErrors)

    ''' <summary>
    ''' Cached copy of the record: LoadRecord replaces it, Save and Update write into it before
    ''' persisting, and LoadObject and Rollback read from it.
    ''' </summary>
    Private msUpdatePermitSCInformation As Structures.structUpdatePermitSCInformation

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrUpdateSummaryCode1 As String = ""
    Private mstrUpdateSummaryCode2 As String = ""
    Private mstrUpdateSummaryCode3 As String = ""
    Private mstrUpdateSummaryCode4 As String = ""
    Private mstrUpdateSummaryCode5 As String = ""
    Private mstrUpdateType As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Nothing
    ''' <summary>
    ''' Identity string that ToString returns and that UpdatePermitSCInformationMgr uses as its
    ''' dictionary key. It is not part of the cached structure, so LoadObject, Save and Update
    ''' neither read nor write it.
    ''' </summary>
    Private mstrKey As String = ""

#End Region

#Region " Properties "

    <Attributes.DisplayName("Job Number"), _
    Attributes.MaxLength(12), _
    Attributes.NotEmpty(), _
    Attributes.NotNull()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Assigns on every call, unlike the optional-field setters below. Validation runs only
            ' outside a load, so filling the object from a data row does not trigger rule checks.
            mstrJobNumber = Value
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property

    <Attributes.DisplayName("CR Number"), _
    Attributes.MaxLength(20), _
    Attributes.NotEmpty(), _
    Attributes.NotNull()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property

    <Attributes.DisplayName("User ID"), _
    Attributes.MaxLength(18), _
    Attributes.NotEmpty(), _
    Attributes.NotNull()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property

    <Attributes.DisplayName("Sequence Number"), _
    Attributes.MaxLength(2), _
    Attributes.NotEmpty(), _
    Attributes.NotNull()> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then Validate("SequenceNumber")
        End Set
    End Property

    <Attributes.DisplayName("Update Summary Code1"), _
    Attributes.MaxLength(12)> _
    Public Property UpdateSummaryCode1() As String
        Get
            Return mstrUpdateSummaryCode1
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before the comparison but Value is not. So with "AB "
            ' stored, setting "AB" counts as equal: "AB " is kept and validation is skipped.
            ' Setting "AB " over a stored "AB" does count as a change and is assigned.
            If Not (mstrUpdateSummaryCode1.Trim = Value) Then
                mstrUpdateSummaryCode1 = Value
                If Not Loading Then Validate("UpdateSummaryCode1")
            End If
        End Set
    End Property

    <Attributes.DisplayName("Update Summary Code2"), _
    Attributes.MaxLength(12)> _
    Public Property UpdateSummaryCode2() As String
        Get
            Return mstrUpdateSummaryCode2
        End Get
        Set(ByVal Value As String)
            If Not (mstrUpdateSummaryCode2.Trim = Value) Then
                mstrUpdateSummaryCode2 = Value
                If Not Loading Then Validate("UpdateSummaryCode2")
            End If
        End Set
    End Property

    <Attributes.DisplayName("Update Summary Code3"), _
    Attributes.MaxLength(12)> _
    Public Property UpdateSummaryCode3() As String
        Get
            Return mstrUpdateSummaryCode3
        End Get
        Set(ByVal Value As String)
            If Not (mstrUpdateSummaryCode3.Trim = Value) Then
                mstrUpdateSummaryCode3 = Value
                If Not Loading Then Validate("UpdateSummaryCode3")
            End If
        End Set
    End Property

    <Attributes.DisplayName("Update Summary Code4"), _
    Attributes.MaxLength(12)> _
    Public Property UpdateSummaryCode4() As String
        Get
            Return mstrUpdateSummaryCode4
        End Get
        Set(ByVal Value As String)
            If Not (mstrUpdateSummaryCode4.Trim = Value) Then
                mstrUpdateSummaryCode4 = Value
                If Not Loading Then Validate("UpdateSummaryCode4")
            End If
        End Set
    End Property

    <Attributes.DisplayName("Update Summary Code5"), _
    Attributes.MaxLength(12)> _
    Public Property UpdateSummaryCode5() As String
        Get
            Return mstrUpdateSummaryCode5
        End Get
        Set(ByVal Value As String)
            If Not (mstrUpdateSummaryCode5.Trim = Value) Then
                mstrUpdateSummaryCode5 = Value
                If Not Loading Then Validate("UpdateSummaryCode5")
            End If
        End Set
    End Property

    <Attributes.DisplayName("Update Type"), _
    Attributes.MaxLength(2)> _
    Public Property UpdateType() As String
        Get
            Return mstrUpdateType
        End Get
        Set(ByVal Value As String)
            If Not (mstrUpdateType.Trim = Value) Then
                mstrUpdateType = Value
                If Not Loading Then Validate("UpdateType")
            End If
        End Set
    End Property

    <Attributes.DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Assigned without validation; no rule is checked for this flag, nor for TimeStamp or
            ' Key.
            mbolCompleteIndicator = Value
        End Set
    End Property

    <Attributes.DisplayName("Task ID"), _
    Attributes.MaxLength(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If Not (mstrTaskID.Trim = Value) Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
            End If
        End Set
    End Property

    <Attributes.DisplayName("Time Stamp")> _
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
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

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Used for a brand-new record, where JobNumber starts flagged as a broken rule. Save and
    ''' Update require mobjRules.Count = 0, so nothing is persisted while that flag stands.
    ''' </summary>
    Public Sub New()

        ' add the rules
        mobjRules = New BrokenRules()

        ' enforce custom rules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' Used by the list and manager loaders. No broken rule is registered here, and the key is
    ''' stored directly without validation.
    ''' </summary>
    Public Sub New(ByVal strKey As String)

        mobjRules = New BrokenRules()
        mstrKey = strKey
    End Sub

#End Region

#Region " ToString Override "

    ''' <summary>
    ''' Returns the composite key, so bound controls show it. Objects made with the parameterless
    ''' constructor show an empty string until Key is set.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return mstrKey

    End Function

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' JobNumber, CRNumber, UserID and SequenceNumber must be set before calling, because they are
    ''' the lookup arguments. The result replaces the cached structure, and LoadObject then
    ''' overwrites every field from it.
    ''' </summary>
    Public Sub LoadRecord()

        Try
            Dim iUpdatePermitSCInformation As IUpdatePermitSCInformation
            iUpdatePermitSCInformation = New UpdatePermitSCInformationDC

            msUpdatePermitSCInformation = iUpdatePermitSCInformation.Load(mstrJobNumber, mstrCRNumber, _
                                                    mstrUserID, mintSequenceNumber)

            iUpdatePermitSCInformation = Nothing

            LoadObject()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes straight into the fields and bypasses the setters, so no validation runs and the
    ''' trimmed comparison in the optional setters does not apply. Key is not touched.
    ''' </summary>
    Private Sub LoadObject()

        mstrJobNumber = msUpdatePermitSCInformation.JobNumber
        mstrCRNumber = msUpdatePermitSCInformation.CRNumber
        mstrUserID = msUpdatePermitSCInformation.UserID
        mintSequenceNumber = msUpdatePermitSCInformation.SequenceNumber
        mstrUpdateSummaryCode1 = msUpdatePermitSCInformation.UpdateSummaryCode1
        mstrUpdateSummaryCode2 = msUpdatePermitSCInformation.UpdateSummaryCode2
        mstrUpdateSummaryCode3 = msUpdatePermitSCInformation.UpdateSummaryCode3
        mstrUpdateSummaryCode4 = msUpdatePermitSCInformation.UpdateSummaryCode4
        mstrUpdateSummaryCode5 = msUpdatePermitSCInformation.UpdateSummaryCode5
        mstrUpdateType = msUpdatePermitSCInformation.UpdateType
        mbolCompleteIndicator = msUpdatePermitSCInformation.CompleteIndicator
        mstrTaskID = msUpdatePermitSCInformation.TaskID
        mdteTimeStamp = msUpdatePermitSCInformation.TimeStamp

    End Sub

    ''' <summary>
    ''' Restores the fields from the cached structure without contacting storage. The dirty flag is
    ''' left as it is, so a following Save or Update still sees it.
    ''' </summary>
    Public Sub Rollback()

        LoadObject()

    End Sub

    ''' <summary>
    ''' Deletes by the four current key fields; the in-memory fields and the cached structure are
    ''' left unchanged.
    ''' </summary>
    Public Sub Delete()

        Try
            Dim iUpdatePermitSCInformation As IUpdatePermitSCInformation
            iUpdatePermitSCInformation = New UpdatePermitSCInformationDC
            iUpdatePermitSCInformation.Delete(mstrJobNumber, mstrCRNumber, _
                                                mstrUserID, mintSequenceNumber)
            iUpdatePermitSCInformation = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Save()

        Try
            ' Persists as a new record, copying every field, key fields included, into the cached
            ' structure. When rules are broken or nothing is dirty, the method returns without
            ' saving and without any signal.
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                msUpdatePermitSCInformation.JobNumber = mstrJobNumber
                msUpdatePermitSCInformation.CRNumber = mstrCRNumber
                msUpdatePermitSCInformation.UserID = mstrUserID
                msUpdatePermitSCInformation.SequenceNumber = mintSequenceNumber
                msUpdatePermitSCInformation.UpdateSummaryCode1 = mstrUpdateSummaryCode1
                msUpdatePermitSCInformation.UpdateSummaryCode2 = mstrUpdateSummaryCode2
                msUpdatePermitSCInformation.UpdateSummaryCode3 = mstrUpdateSummaryCode3
                msUpdatePermitSCInformation.UpdateSummaryCode4 = mstrUpdateSummaryCode4
                msUpdatePermitSCInformation.UpdateSummaryCode5 = mstrUpdateSummaryCode5
                msUpdatePermitSCInformation.UpdateType = mstrUpdateType
                msUpdatePermitSCInformation.CompleteIndicator = mbolCompleteIndicator
                msUpdatePermitSCInformation.TaskID = mstrTaskID
                msUpdatePermitSCInformation.TimeStamp = mdteTimeStamp

                Dim iUpdatePermitSCInformation As IUpdatePermitSCInformation
                iUpdatePermitSCInformation = New UpdatePermitSCInformationDC
                iUpdatePermitSCInformation.Save(msUpdatePermitSCInformation)
                iUpdatePermitSCInformation = Nothing

                ' Listeners receive an Added change. The dirty flag is cleared only after the data
                ' component returns, so a save that throws leaves the object dirty.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Update()

        Try
            If mobjRules.Count = 0 AndAlso mblnDirty Then
                Dim iUpdatePermitSCInformation As IUpdatePermitSCInformation

                Dim strUserID As String = mstrUserID
                Dim strCRNumber As String = mstrCRNumber
                Dim strTaskID As String = mstrUserID

                ' Only SequenceNumber and the non-key fields go into the structure; its JobNumber,
                ' CRNumber and UserID keep the values from the last LoadRecord or Save. The
                ' current key values are passed to the data component as separate arguments.
                msUpdatePermitSCInformation.SequenceNumber = mintSequenceNumber
                msUpdatePermitSCInformation.UpdateSummaryCode1 = mstrUpdateSummaryCode1
                msUpdatePermitSCInformation.UpdateSummaryCode2 = mstrUpdateSummaryCode2
                msUpdatePermitSCInformation.UpdateSummaryCode3 = mstrUpdateSummaryCode3
                msUpdatePermitSCInformation.UpdateSummaryCode4 = mstrUpdateSummaryCode4
                msUpdatePermitSCInformation.UpdateSummaryCode5 = mstrUpdateSummaryCode5
                msUpdatePermitSCInformation.UpdateType = mstrUpdateType
                msUpdatePermitSCInformation.CompleteIndicator = mbolCompleteIndicator
                msUpdatePermitSCInformation.TaskID = mstrTaskID
                msUpdatePermitSCInformation.TimeStamp = mdteTimeStamp

                iUpdatePermitSCInformation = New UpdatePermitSCInformationDC
                iUpdatePermitSCInformation.Update(msUpdatePermitSCInformation, mstrJobNumber, _
                                                  mstrCRNumber, mstrUserID, mintSequenceNumber)
                iUpdatePermitSCInformation = Nothing

                ' Raises an Update change and clears the dirty flag only after storage succeeds,
                ' the same order as in Save.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))

                mblnDirty = False
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
