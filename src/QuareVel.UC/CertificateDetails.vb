' Holds one certificate-details row, identified by job number, CR number, user ID and sequence
' number, as an editable business object. Property setters run the base class Validate for the
' named property unless Loading is set, and the broken-rule set mobjRules decides whether Save and
' Update act at all. LoadRecord, Save, Update and Delete each create a DC.CertificateDetailsDC and
' pass it the current key fields or the snapshot structure msCertificateDetails. Rollback refills
' the fields from that snapshot. The key fields must be set before LoadRecord or Delete is called.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports TradEConnectUC.BusinessBase
Public Class CertificateDetails
    Inherits TradEConnectUC.BusinessBase

#Region " Events "
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region " Private Variables "
    ''' <summary>
    ''' Snapshot of the last loaded or persisted values. LoadRecord fills it from the data
    ''' component, Save and Update write the fields back into it, and Rollback copies it over the
    ''' editable fields.
    ''' </summary>
    Private msCertificateDetails As QuareVel.Shared.Structures.structCertificateDetails

' Business Objects properties

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrCertificateType As String = ""
    Private mintCopiesNumeric As Integer = 0
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Nothing

    ''' <summary>
    ''' Identity string that the caller sets and ToString returns. Certificates.Load builds it from
    ''' the trimmed job number, CR number and user ID followed by the sequence number, e.g. "J1"
    ''' &amp; "CR9" &amp; "U1" &amp; "3" gives "J1CR9U13".
    ''' </summary>
    Private mstrKey As String = ""

#End Region

#Region " Properties "

'Business Object Properties
    <Business.Rules.Base.Attributes.MaxLengthAttribute(12), _
    Business.Rules.Base.Attributes.DisplayNameAttribute("Job Number"), _
    Business.Rules.Base.Attributes.NotEmptyAttribute(), _
    Business.Rules.Base.Attributes.NotNullAttribute()> _
        Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' Loaders set Loading to True before assigning properties, so bulk assignment skips
            ' per-property validation. Each of the other validating setters follows the same
            ' pattern.
            If Me.Loading = False Then Me.Validate("JobNumber")
        End Set
    End Property


    <Business.Rules.Base.Attributes.NotNullAttribute(), _
    Business.Rules.Base.Attributes.NotEmptyAttribute(), _
    Business.Rules.Base.Attributes.DisplayNameAttribute("CR Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(20)> _
        Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Me.Loading = False Then Me.Validate("CRNumber")
        End Set
    End Property


    <Business.Rules.Base.Attributes.NotEmptyAttribute(), _
    Business.Rules.Base.Attributes.NotNullAttribute(), _
    Business.Rules.Base.Attributes.DisplayNameAttribute("User ID"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(18)> _
        Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Me.Loading = False Then Me.Validate("UserID")
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Sequence Number"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(1), _
    Business.Rules.Base.Attributes.NotNullAttribute(), _
    Business.Rules.Base.Attributes.NotEmptyAttribute()> _
        Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Me.Loading = False Then Me.Validate("SequenceNumber")
        End Set
    End Property


    <Business.Rules.Base.Attributes.MaxLengthAttribute(2), _
    Business.Rules.Base.Attributes.DisplayNameAttribute("Certificate Type")> _
    Public Property CertificateType() As String
        Get
            Return mstrCertificateType
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed but the incoming one is not. If the stored value is "A "
            ' and Value is "A", nothing is assigned, no validation runs, and the trailing space
            ' stays.
            If Not Trim(mstrCertificateType) = Value Then
                mstrCertificateType = Value
                If Me.Loading = False Then Me.Validate("CertificateType")
            End If
        End Set

    End Property

    <Business.Rules.Base.Attributes.MaxLengthAttribute(2), _
    Business.Rules.Base.Attributes.DisplayNameAttribute("Copies Numeric")> _
Public Property CopiesNumeric() As Integer
        Get
            Return mintCopiesNumeric
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the value it already holds neither stores it nor triggers validation.
            If mintCopiesNumeric <> Value Then
                mintCopiesNumeric = Value
                If Me.Loading = False Then Me.Validate("CopiesNumeric")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Complete Indicator")> _
                    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' No validation runs here, so changing this value alone never adds or clears a broken
            ' rule.
            mbolCompleteIndicator = Value
        End Set
    End Property


    <Business.Rules.Base.Attributes.DisplayNameAttribute("Task ID"), _
    Business.Rules.Base.Attributes.MaxLengthAttribute(10)> _
Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            If Not Trim(mstrTaskID) = Value Then
                mstrTaskID = Value
                If Me.Loading = False Then Me.Validate("TaskID")
            End If
        End Set

    End Property

    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> _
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

    Public Sub New()

        ' A parameterless instance starts with JobNumber flagged in the rule set. Save and Update
        ' need mobjRules.Count to be zero, so they do nothing until JobNumber has been validated.
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)

    End Sub

    Public Sub New(ByVal strKey As String)

        mobjRules = New TradEConnectUC.BrokenRules
        ' Unlike the parameterless constructor, this one flags no rule, so loaders that fill the
        ' properties with Loading set start with an empty rule set.
        mstrKey = strKey
    End Sub

#End Region

#Region " Methods "

    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

    Public Sub LoadRecord()
        Dim objDC As QuareVel.Shared.Interfaces.ICertificateDetails
        Dim objError As Exception

        Try
            objDC = New DC.CertificateDetailsDC
            ' The lookup uses whatever key fields are set at call time. LoadObject then overwrites
            ' every field, including the keys, with the values returned.
            msCertificateDetails = objDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objDC = Nothing
            LoadObject()

        Catch objError
            Throw (objError)
        End Try

    End Sub

    ''' <summary>
    ''' Assigns the private fields directly instead of going through the setters, so no validation
    ''' runs and Loading does not need to be set.
    ''' </summary>
    Private Sub LoadObject()

        'Load the mutable "display" objects
        With msCertificateDetails
            mstrJobNumber = .JobNumber
            mstrCRNumber = .CRNumber
            mstrUserID = .UserID
            mintSequenceNumber = .SequenceNumber
            mstrCertificateType = .CertificateType
            mintCopiesNumeric = .CopiesNumeric
            mbolCompleteIndicator = .CompleteIndicator
            mstrTaskID = .TaskID
            mdteTimeStamp = .TimeStamp
        End With

    End Sub

    ''' <summary>
    ''' Restores the fields from msCertificateDetails and leaves mblnDirty unchanged. Values are
    ''' meaningful only after LoadRecord, Save or Update has filled the snapshot; otherwise the
    ''' structure's default field values are copied.
    ''' </summary>
    Public Sub Rollback()

        'Rollback to original values
        LoadObject()

    End Sub

    Public Sub Delete()
        Dim objDC As QuareVel.Shared.Interfaces.ICertificateDetails
        Dim objError As Exception

        Try
            objDC = New DC.CertificateDetailsDC
            ' Identifies the row only by the four key fields, so any unsaved edits to other fields
            ' have no effect on the call.
            objDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)
            objDC = Nothing

        Catch objError
            Throw (objError)
        End Try

    End Sub

    Public Sub Save()
        Dim objDC As QuareVel.Shared.Interfaces.ICertificateDetails
        Dim objError As Exception

        Try

            'Save if valid and dirty
            If mobjRules.Count = 0 AndAlso mblnDirty Then

                ' The snapshot is overwritten before the data component is called. If the call
                ' throws, the snapshot already holds the new values, while mblnDirty stays True
                ' and no event is raised.
                With msCertificateDetails
                    .JobNumber = mstrJobNumber
                    .CRNumber = mstrCRNumber
                    .UserID = mstrUserID
                    .SequenceNumber = mintSequenceNumber
                    .CertificateType = mstrCertificateType
                    .CopiesNumeric = mintCopiesNumeric
                    .CompleteIndicator = mbolCompleteIndicator
                    .TaskID = mstrTaskID
                    .TimeStamp = mdteTimeStamp
                End With

                'Use DC
                objDC = New DC.CertificateDetailsDC
                ' The Added change event and the reset of the dirty flag follow only after this
                ' call returns without an exception.
                objDC.Save(msCertificateDetails)
                objDC = Nothing

                'Raise saved and changed (new) events
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs( _
                                 TradEConnectUC.ChangedEventArgs.eChange.Added))

                'Reset dirty flag
                mblnDirty = False

            End If

        Catch objError
            Throw (objError)
        End Try

    End Sub

    ''' <summary>
    ''' Only the non-key fields are copied into the snapshot. The current key values are passed
    ''' separately to identify the record, and the key fields inside the snapshot are set from them
    ''' after the update.
    ''' </summary>
    Public Sub Update()
        Dim objDC As QuareVel.Shared.Interfaces.ICertificateDetails
        Dim objError As Exception

        Try

            'Update if valid and dirty
            If mobjRules.Count = 0 AndAlso mblnDirty Then

                With msCertificateDetails
                    .CertificateType = mstrCertificateType
                    .CopiesNumeric = mintCopiesNumeric
                    .CompleteIndicator = mbolCompleteIndicator
                    .TaskID = mstrTaskID
                    .TimeStamp = mdteTimeStamp
                End With

                'Use DC
                objDC = New DC.CertificateDetailsDC
                ' At this point the snapshot still holds the key values from the previous load or
                ' save, while the parameters carry the current keys. The DC receives both.
                objDC.Update(msCertificateDetails, mstrJobNumber, _
                             mstrCRNumber, mstrUserID, mintSequenceNumber)
                objDC = Nothing

                ' The snapshot's keys are brought up to date only after a successful update. If
                ' the call throws, the snapshot holds new non-key values alongside the old keys.
                With msCertificateDetails
                    .JobNumber = mstrJobNumber
                    .CRNumber = mstrCRNumber
                    .UserID = mstrUserID
                    .SequenceNumber = mintSequenceNumber
                End With

                'Raise changed (updated) event
                CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs( _
                                 TradEConnectUC.ChangedEventArgs.eChange.Update))

                'Reset dirty flag
                mblnDirty = False

            End If

        Catch objError
            Throw (objError)
        End Try

    End Sub

#End Region

End Class
