' Represents one transport equipment record of a cargo, identified by job number, CR number, user
' ID and sequence number. It moves that record between its private fields and the data component
' through the structure msCargoTransportEquipment. Property setters store into the fields and, for
' most properties, call Validate unless Loading is set. LoadRecord reads the structure for the
' current four key fields, and LoadObject copies it into the fields without going through the
' setters; Rollback repeats that copy. Save and Update copy the fields back into the structure and
' call the data component only while mobjRules is empty and mblnDirty is set, then raise the
' changed event and clear mblnDirty.
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports System.Data.SqlClient
Imports TradEConnectUC

Public Class CargoTransportEquipment
    Inherits BusinessBase

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Written from the data component by LoadRecord and from the fields by Save and Update.
    ''' LoadObject copies it back into the fields without touching mblnDirty.
    ''' </summary>
    Private msCargoTransportEquipment As QuareVel.Shared.Structures.structCargoTransportEquipment

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Int32 = 0
    Private mstrEquipmentID As String = ""
    Private mstrTypeCode As String = ""
    Private mstrSizeCode As String = ""
    Private mstrSizeTypeCode As String = ""
    Private mintEquipmentWeightMeasureNumeric As Int32 = 0
    Private mstrTransportEquipmentSealID As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Nothing for a Date is its default value, DateTime.MinValue, which holds until a record is
    ''' loaded or TimeStamp is set.
    ''' </summary>
    Private mdteTimeStamp As Date = Nothing
    ''' <summary>
    ''' Set by the keyed constructor or the Key property and returned by ToString. Nothing in this
    ''' class derives it from the other fields.
    ''' </summary>
    Private mstrKey As String = ""
    Private mstrUpdateType As String = ""


<Attributes.NotNullAttribute(), Attributes.MaxLengthAttribute(12), Attributes.DisplayNameAttribute("Job Number"), Attributes.NotEmptyAttribute()> _
Public Property [JobNumber]() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)

            ' Assigns and validates on every set, even when the value is unchanged, unlike the
            ' change-checked setters further down.
            mstrJobNumber = value
            If Not Loading Then
                Validate("JobNumber")
            End If

        End Set
    End Property

<Attributes.NotNullAttribute(), Attributes.DisplayNameAttribute("CR Number"), Attributes.NotEmptyAttribute(), Attributes.MaxLengthAttribute(20)> _
Public Property [CRNumber]() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)

            mstrCRNumber = value
            If Not Loading Then
                Validate("CRNumber")
            End If

        End Set
    End Property

<Attributes.MaxLengthAttribute(18), Attributes.NotEmptyAttribute(), Attributes.NotNullAttribute(), Attributes.DisplayNameAttribute("User ID")> _
Public Property [UserID]() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)

            mstrUserID = value
            If Not Loading Then
                Validate("UserID")
            End If

        End Set
    End Property

<Attributes.MaxLengthAttribute(4), Attributes.NotNullAttribute(), Attributes.DisplayNameAttribute("Sequence Number"), Attributes.NotEmptyAttribute()> _
Public Property [SequenceNumber]() As Int32
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Int32)

            ' Validate runs only when the number actually changes; setting the same value again
            ' skips it.
            If mintSequenceNumber <> Value Then
                mintSequenceNumber = Value
                If Not Loading Then
                    Validate("SequenceNumber")
                End If
            End If

        End Set
    End Property

<Attributes.DisplayNameAttribute("Equipment ID"), Attributes.MaxLengthAttribute(13)> _
Public Property [EquipmentID]() As String
        Get
            Return mstrEquipmentID
        End Get
        Set(ByVal Value As String)

            ' The stored value is trimmed before the comparison but the new one is not. Stored
            ' "ABC " and new "ABC" count as equal, so nothing is assigned and the trailing space
            ' stays. Stored "ABC" and new "ABC " differ, so the new value is stored and validated.
            If Trim(mstrEquipmentID) <> Value Then
                mstrEquipmentID = Value
                If Not Loading Then
                    Validate("EquipmentID")
                End If
            End If

        End Set
    End Property

<Attributes.DisplayNameAttribute("Type Code"), Attributes.MaxLengthAttribute(3)> _
Public Property [TypeCode]() As String
        Get
            Return mstrTypeCode
        End Get
        Set(ByVal Value As String)

            ' Uses the same trimmed-old versus untrimmed-new comparison as EquipmentID, and the
            ' setters of SizeCode, SizeTypeCode, TransportEquipmentSealID and TaskID follow it
            ' too.
            If Trim(mstrTypeCode) <> Value Then
                mstrTypeCode = Value
                If Not Loading Then
                    Validate("TypeCode")
                End If
            End If

        End Set
    End Property

<Attributes.DisplayNameAttribute("Size Code"), Attributes.MaxLengthAttribute(2)> _
Public Property [SizeCode]() As String
        Get
            Return mstrSizeCode
        End Get
        Set(ByVal Value As String)

            If Trim(mstrSizeCode) <> Value Then
                mstrSizeCode = Value
                If Not Loading Then
                    Validate("SizeCode")
                End If
            End If

        End Set
    End Property

<Attributes.MaxLengthAttribute(5), Attributes.DisplayNameAttribute("Size Type Code")> _
Public Property [SizeTypeCode]() As String
        Get
            Return mstrSizeTypeCode
        End Get
        Set(ByVal Value As String)

            If Trim(mstrSizeTypeCode) <> Value Then
                mstrSizeTypeCode = Value
                If Not Loading Then
                    Validate("SizeTypeCode")
                End If
            End If

        End Set
    End Property

<Attributes.MaxLengthAttribute(3), Attributes.DisplayNameAttribute("Equipment Weight MeasureNumeric")> _
Public Property [EquipmentWeightMeasureNumeric]() As Int32
        Get
            Return mintEquipmentWeightMeasureNumeric
        End Get
        Set(ByVal Value As Int32)

            ' This is a plain integer comparison, so unlike the string properties no trimming
            ' decides whether validation runs.
            If mintEquipmentWeightMeasureNumeric <> Value Then
                mintEquipmentWeightMeasureNumeric = Value
                If Not Loading Then
                    Validate("EquipmentWeightMeasureNumeric")
                End If
            End If

        End Set
    End Property

<Attributes.MaxLengthAttribute(35), Attributes.DisplayNameAttribute("Transport Equipment Seal ID")> _
Public Property [TransportEquipmentSealID]() As String
        Get
            Return mstrTransportEquipmentSealID
        End Get
        Set(ByVal Value As String)

            If Trim(mstrTransportEquipmentSealID) <> Value Then
                mstrTransportEquipmentSealID = Value
                If Not Loading Then
                    Validate("TransportEquipmentSealID")
                End If
            End If

        End Set
    End Property

<Attributes.DisplayNameAttribute("Complete Indicator")> _
Public Property [CompleteIndicator]() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)

            ' No validation or change check runs for this flag or for TimeStamp; both setters
            ' simply store the value.
            mbolCompleteIndicator = Value

        End Set
    End Property

<Attributes.MaxLengthAttribute(10), Attributes.DisplayNameAttribute("Task ID")> _
Public Property [TaskID]() As String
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

<Attributes.DisplayNameAttribute("Time Stamp")> _
Public Property [TimeStamp]() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)

            mdteTimeStamp = Value

        End Set
    End Property

''' <summary>
''' Key and UpdateType store whatever they are given, with no validation and no change check.
''' </summary>
Public Property [Key]() As String
       Get
           Return mstrKey
       End Get
       Set(ByVal Value As String)
           mstrKey = Value
       End Set
   End Property

   Public Property UpdateType() As String
       Get
           Return mstrUpdateType
       End Get
       Set(ByVal value As String)
           mstrUpdateType = value
       End Set
   End Property
     
    ''' <summary>
    ''' Marks JobNumber as a broken rule from the start, so mobjRules.Count is at least one. Save
    ''' and Update do nothing until that rule is removed from mobjRules.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        mobjRules = New TradEConnectUC.BrokenRules

        mobjRules.BrokenRule("JobNumber", True)

    End Sub

    ''' <summary>
    ''' Sets only the key that ToString returns and, unlike the parameterless constructor, registers
    ''' no broken rule. Every data field keeps its default until LoadRecord or the properties fill
    ''' it.
    ''' </summary>
    Public Sub New(ByVal strKey As String)

        MyBase.New()

        mobjRules = New TradEConnectUC.BrokenRules

        mstrKey = strKey

    End Sub

   ''' <summary>
   ''' Returns the key from the keyed constructor or the Key property. For an object made with the
   ''' parameterless constructor this stays empty unless Key is set.
   ''' </summary>
   Public Overrides Function ToString() As String
       Return mstrKey
   End Function


    ''' <summary>
    ''' Reads by the current JobNumber, CRNumber, UserID and SequenceNumber fields, so these must be
    ''' set first. The result replaces the snapshot structure and is then copied into every field.
    ''' </summary>
    Public Sub LoadRecord()

        Dim objCargoTransportEquipmentDC As QuareVel.Shared.Interfaces.ICargoTransportEquipment

        Try

            objCargoTransportEquipmentDC = New DC.CargoTransportEquipmentDC

            msCargoTransportEquipment = objCargoTransportEquipmentDC.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)

            objCargoTransportEquipmentDC = Nothing

            LoadObject()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Assigns the fields directly rather than through the properties. No Validate call or change
    ''' comparison happens, and values from the structure are kept untrimmed.
    ''' </summary>
    Private Sub LoadObject()

        mstrJobNumber = msCargoTransportEquipment.JobNumber
        mstrCRNumber = msCargoTransportEquipment.CRNumber
        mstrUserID = msCargoTransportEquipment.UserID
        mintSequenceNumber = msCargoTransportEquipment.SequenceNumber
        mstrEquipmentID = msCargoTransportEquipment.EquipmentID
        mstrTypeCode = msCargoTransportEquipment.TypeCode
        mstrSizeCode = msCargoTransportEquipment.SizeCode
        mstrSizeTypeCode = msCargoTransportEquipment.SizeTypeCode
        mintEquipmentWeightMeasureNumeric = msCargoTransportEquipment.EquipmentWeightMeasureNumeric
        mstrTransportEquipmentSealID = msCargoTransportEquipment.TransportEquipmentSealID
        mbolCompleteIndicator = msCargoTransportEquipment.CompleteIndicator
        mstrTaskID = msCargoTransportEquipment.TaskID
        mdteTimeStamp = msCargoTransportEquipment.TimeStamp

    End Sub

    ''' <summary>
    ''' Restores the snapshot: the values of the last load, Save or Update.
    ''' </summary>
    Public Sub Rollback()

        ' Copies the structure back over every field, discarding changes made through the
        ' properties since it was last filled. mblnDirty and mobjRules are left as they were.
        LoadObject()

    End Sub

    ''' <summary>
    ''' Deletes by the four key fields as they currently are. It checks no broken rules or dirty
    ''' flag, raises no changed event and does not clear the object's fields.
    ''' </summary>
    Public Sub Delete()

        Dim objCargoTransportEquipmentDC As QuareVel.Shared.Interfaces.ICargoTransportEquipment

        Try

            objCargoTransportEquipmentDC = New DC.CargoTransportEquipmentDC

            objCargoTransportEquipmentDC.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)

            objCargoTransportEquipmentDC = Nothing

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Sub Save()

        Dim objCargoTransportEquipmentDC As QuareVel.Shared.Interfaces.ICargoTransportEquipment

        Try

            ' Both guards fail silently: with any broken rule, or with mblnDirty not set, Save
            ' returns without calling the data component or raising an event.
            If mobjRules.Count = 0 Then
                If mblnDirty Then

                    ' The fields are written into the structure before the data component call.
                    ' After a successful save, Rollback therefore restores these values rather
                    ' than the previously loaded ones.
                    msCargoTransportEquipment.JobNumber = mstrJobNumber
                    msCargoTransportEquipment.CRNumber = mstrCRNumber
                    msCargoTransportEquipment.UserID = mstrUserID
                    msCargoTransportEquipment.SequenceNumber = mintSequenceNumber
                    msCargoTransportEquipment.EquipmentID = mstrEquipmentID
                    msCargoTransportEquipment.TypeCode = mstrTypeCode
                    msCargoTransportEquipment.SizeCode = mstrSizeCode
                    msCargoTransportEquipment.SizeTypeCode = mstrSizeTypeCode
                    msCargoTransportEquipment.EquipmentWeightMeasureNumeric = mintEquipmentWeightMeasureNumeric
                    msCargoTransportEquipment.TransportEquipmentSealID = mstrTransportEquipmentSealID
                    msCargoTransportEquipment.CompleteIndicator = mbolCompleteIndicator
                    msCargoTransportEquipment.TaskID = mstrTaskID
                    msCargoTransportEquipment.TimeStamp = mdteTimeStamp

                    objCargoTransportEquipmentDC = New DC.CargoTransportEquipmentDC

                    objCargoTransportEquipmentDC.Save(msCargoTransportEquipment)

                    objCargoTransportEquipmentDC = Nothing

                    ' Listeners receive an Added change. mblnDirty is cleared only after both the
                    ' data component call and the event return without an exception, so a failure
                    ' leaves the object dirty.
                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))

                    mblnDirty = False

                End If
            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same guards and structure copy as Save. The data component's Update, however,
    ''' receives the structure together with the current key fields, and listeners are told of an
    ''' Update change instead of Added.
    ''' </summary>
    Public Sub Update()

        Dim objCargoTransportEquipmentDC As QuareVel.Shared.Interfaces.ICargoTransportEquipment

        Try

            If mobjRules.Count = 0 Then
                If mblnDirty Then

                    Dim strJobNumber As String = mstrUserID
                    Dim strCRNumber As String = mstrCRNumber
                    Dim strUserID As String = mstrUserID
                    Dim intSequenceNumber As Int32 = mintSequenceNumber

                    msCargoTransportEquipment.JobNumber = mstrJobNumber
                    msCargoTransportEquipment.CRNumber = mstrCRNumber
                    msCargoTransportEquipment.UserID = mstrUserID
                    msCargoTransportEquipment.SequenceNumber = mintSequenceNumber
                    msCargoTransportEquipment.EquipmentID = mstrEquipmentID
                    msCargoTransportEquipment.TypeCode = mstrTypeCode
                    msCargoTransportEquipment.SizeCode = mstrSizeCode
                    msCargoTransportEquipment.SizeTypeCode = mstrSizeTypeCode
                    msCargoTransportEquipment.EquipmentWeightMeasureNumeric = mintEquipmentWeightMeasureNumeric
                    msCargoTransportEquipment.TransportEquipmentSealID = mstrTransportEquipmentSealID
                    msCargoTransportEquipment.CompleteIndicator = mbolCompleteIndicator
                    msCargoTransportEquipment.TaskID = mstrTaskID
                    msCargoTransportEquipment.TimeStamp = mdteTimeStamp

                    objCargoTransportEquipmentDC = New DC.CargoTransportEquipmentDC

                    objCargoTransportEquipmentDC.Update(msCargoTransportEquipment, mstrJobNumber, mstrCRNumber, mstrUserID, mintSequenceNumber)

                    objCargoTransportEquipmentDC = Nothing

                    CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Update))

                    ' mblnDirty is reached only after the data component call and the event both
                    ' complete, so an exception from either keeps the object dirty for a retry.
                    mblnDirty = False

                End If
            End If

        Catch ex As Exception

            Throw ex

        End Try

    End Sub


End Class
