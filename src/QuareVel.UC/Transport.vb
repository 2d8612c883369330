' Holds one transport record for a job as a business object: typed properties over private fields,
' with per-field validation through the inherited Validate call whenever the object is not in its
' Loading state. Data access goes through QuareVel.DC.TransportDC behind the ITransport interface,
' and every load and write of the record passes through the single msTransport snapshot.
' LoadRecord fills the snapshot and copies it into the fields; Save and Update copy the fields
' back into the snapshot before writing; Rollback re-applies whatever the snapshot currently
' holds. JobNumber, CRNumber, UserID and Direction must be set before LoadRecord, Delete or
' Update, because those four values select the row.
Imports System.Data.SqlClient
Imports TradEConnectUC
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base

''' <summary>
''' Loading, Validate, mobjRules, mblnDirty and CallChangedEvent are used here but not declared in
''' this class. Validate is reached through Me, and the save paths depend on mobjRules.Count and
''' mblnDirty. A new property needs a backing field, a line in LoadObject, and a line in Save and
''' Update if it is to survive a round trip to the data component.
''' </summary>
Public Class Transport
    Inherits TradEConnectUC.BusinessBase

    Public Event Errs(ByVal obj As BusinessErrors)

    ''' <summary>
    ''' Shared snapshot exchanged with the data component. LoadRecord replaces it wholesale. Save
    ''' overwrites all of its fields and Update overwrites all but the four key fields. Rollback
    ''' reads it back into the private fields, so it reflects the last load or the last save
    ''' attempt, not the values currently being edited.
    ''' </summary>
    Private msTransport As QuareVel.Shared.Structures.structTransport

    ''' <summary>
    ''' JobNumber, CRNumber, UserID and Direction form the composite key passed to Load, Delete and
    ''' Update. These four setters assign and validate on every call, even when the value does not
    ''' change.
    ''' </summary>
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrDirection As String = ""
    Private mstrTransportModeCode As String = ""
    Private mstrTransportID As String = ""
    Private mstrVesselName As String = ""
    Private mstrMAWBOUCROBLNumber As String = ""
    Private mstrVesselLocationShortCode As String = ""
    Private mstrVesselLocationCode As String = ""
    Private mstrVesselLocationName As String = ""
    ''' <summary>
    ''' ArrivalDate and DepartureDate start at CalnoRixConstant.MinDate. TimeStamp (below) starts at
    ''' Nothing, which for a Date is the type's default value, so the three dates do not necessarily
    ''' share an initial value.
    ''' </summary>
    Private mdteArrivalDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mstrLoadingPort As String = ""
    Private mstrVesselType As String = ""
    Private mdblNetRegisterTonnage As Double = 0.0
    Private mstrVesselNationality As String = ""
    Private mstrTowingVesselID As String = ""
    Private mstrTowingVesselName As String = ""
    Private mstrLoadingNextPort As String = ""
    Private mstrLoadingFinalPort As String = ""
    Private mdteDepartureDate As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mstrDischargePort As String = ""
    Private mstrFinalDestinationCountry As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Nothing
    ''' <summary>
    ''' Key is separate from the record. It is never put into msTransport, is not copied by
    ''' Update(Transport), and reaches the data component by no path. It is set only by the keyed
    ''' constructor or the Key property, and ToString returns it.
    ''' </summary>
    Private mstrKey As String = ""


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Job Number value when populated and is mandatory
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Job Number"), _
     Business.Rules.Base.Attributes.MaxLength(12), _
     Business.Rules.Base.Attributes.NotEmpty(), _
     Business.Rules.Base.Attributes.NotNull()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            ' While the base object is Loading, the value is stored without validation, so bulk
            ' population does not produce broken rules one field at a time.
            If Not Loading Then
                Me.Validate("JobNumber")
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the CR Number value when populated and is mandatory
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("CR Number"), _
    Business.Rules.Base.Attributes.MaxLength(20), _
    Business.Rules.Base.Attributes.NotEmpty(), _
    Business.Rules.Base.Attributes.NotNull()> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            ' Mandatory fields are validated on every assignment, so assigning the same value
            ' again still re-runs the rules for CRNumber.
            If Not Loading Then
                Me.Validate("CRNumber")
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the User ID value when populated and is mandatory
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("User ID"), _
    Business.Rules.Base.Attributes.MaxLength(18), _
    Business.Rules.Base.Attributes.NotEmpty(), _
    Business.Rules.Base.Attributes.NotNull()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then
                Me.Validate("UserID")
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Sequence Number value when populated and is mandatory
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Sequence Number"), _
    Business.Rules.Base.Attributes.MaxLength(1), _
    Business.Rules.Base.Attributes.NotEmpty(), _
    Business.Rules.Base.Attributes.NotNull()> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            ' The field is an Integer starting at 0, so a record that has never been loaded and
            ' has no SequenceNumber assignment carries 0 into Save.
            mintSequenceNumber = Value
            If Not Loading Then
                Me.Validate("SequenceNumber")
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Direction Code value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Direction"), _
    Business.Rules.Base.Attributes.MaxLength(2), _
    Business.Rules.Base.Attributes.NotEmpty(), _
    Business.Rules.Base.Attributes.NotNull()> _
    Public Property Direction() As String
        Get
            Return mstrDirection
        End Get
        Set(ByVal Value As String)
            ' Direction is the last of the four key parts used by LoadRecord, Delete and Update.
            ' Changing it after a load makes those calls target a different row.
            mstrDirection = Value
            If Not Loading Then
                Me.Validate("Direction")
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Transport Mode Code value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Transport Mode Code"), _
     Business.Rules.Base.Attributes.MaxLength(1)> _
    Public Property TransportModeCode() As String
        Get
            Return mstrTransportModeCode
        End Get
        Set(ByVal Value As String)
            ' Optional string setters compare the trimmed old value with the untrimmed new one and
            ' act only when they differ. Example: with the field holding "A " and Value "A", Trim
            ' gives "A", the values match, and the stored "A " stays, with no validation. With the
            ' field holding "A" and Value "A ", they differ, so "A " is stored and validated.
            If Trim(mstrTransportModeCode) <> Value Then
                mstrTransportModeCode = Value
                If Not Loading Then
                    Me.Validate("TransportModeCode")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Transport ID value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Transport ID"), _
     Business.Rules.Base.Attributes.MaxLength(17)> _
    Public Property TransportID() As String
        Get
            Return mstrTransportID
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string, and VB string comparison treats
            ' Nothing as equal to "". So assigning "" or Nothing to a field holding either one is
            ' ignored and does not trigger validation.
            If Trim(mstrTransportID) <> Value Then
                mstrTransportID = Value
                If Not Loading Then
                    Me.Validate("TransportID")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Vessel Name value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Vessel Name"), _
     Business.Rules.Base.Attributes.MaxLength(35)> _
    Public Property VesselName() As String
        Get
            Return mstrVesselName
        End Get
        Set(ByVal Value As String)
            ' The change check comes before the Loading test. An unchanged value is skipped
            ' regardless of Loading, while a changed value is stored in both states and validated
            ' only outside Loading.
            If Trim(mstrVesselName) <> Value Then
                mstrVesselName = Value
                If Not Loading Then
                    Me.Validate("VesselName")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the MAWB/OUC/ROBL Number value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("MAWBOUCROBL Number"), _
     Business.Rules.Base.Attributes.MaxLength(35)> _
    Public Property MAWBOUCROBLNumber() As String
        Get
            Return mstrMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As String)
            If Trim(mstrMAWBOUCROBLNumber) <> Value Then
                mstrMAWBOUCROBLNumber = Value
                If Not Loading Then
                    Me.Validate("MAWBOUCROBLNumber")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Vessel Location Short Code value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Vessel Location Short Code"), _
     Business.Rules.Base.Attributes.MaxLength(10)> _
    Public Property VesselLocationShortCode() As String
        Get
            Return mstrVesselLocationShortCode
        End Get
        Set(ByVal Value As String)
            ' VesselLocationShortCode, VesselLocationCode and VesselLocationName are set and
            ' validated independently. Nothing here keeps the three consistent with each other.
            If Trim(mstrVesselLocationShortCode) <> Value Then
                mstrVesselLocationShortCode = Value
                If Not Loading Then
                    Me.Validate("VesselLocationShortCode")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Vessel Location Code value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Vessel Location Code"), _
     Business.Rules.Base.Attributes.MaxLength(6)> _
    Public Property VesselLocationCode() As String
        Get
            Return mstrVesselLocationCode
        End Get
        Set(ByVal Value As String)
            If Trim(mstrVesselLocationCode) <> Value Then
                mstrVesselLocationCode = Value
                If Not Loading Then
                    Me.Validate("VesselLocationCode")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Vessel Location Name value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Vessel Location Name"), _
     Business.Rules.Base.Attributes.MaxLength(70)> _
    Public Property VesselLocationName() As String
        Get
            Return mstrVesselLocationName
        End Get
        Set(ByVal Value As String)
            If Trim(mstrVesselLocationName) <> Value Then
                mstrVesselLocationName = Value
                If Not Loading Then
                    Me.Validate("VesselLocationName")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Arrival Date value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Arrival Date")> _
     Public Property ArrivalDate() As Date
        Get
            ' ArrivalDate has no change check and no Validate call. Every assignment is stored as
            ' given, whether or not Loading is set, and no rules are re-evaluated.
            Return mdteArrivalDate
        End Get
        Set(ByVal Value As Date)
            mdteArrivalDate = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Loading Port value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Loading Port"), _
     Business.Rules.Base.Attributes.MaxLength(5)> _
    Public Property LoadingPort() As String
        Get
            Return mstrLoadingPort
        End Get
        Set(ByVal Value As String)
            If Trim(mstrLoadingPort) <> Value Then
                mstrLoadingPort = Value
                If Not Loading Then
                    Me.Validate("LoadingPort")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Vessel Type value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Vessel Type"), _
     Business.Rules.Base.Attributes.MaxLength(2)> _
    Public Property VesselType() As String
        Get
            Return mstrVesselType
        End Get
        Set(ByVal Value As String)
            If Trim(mstrVesselType) <> Value Then
                mstrVesselType = Value
                If Not Loading Then
                    Me.Validate("VesselType")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Net Register Tonnage value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Net Register Tonnage"), _
     Business.Rules.Base.Attributes.MaxLength(15)> _
    Public Property NetRegisterTonnage() As Double
        Get
            Return mdblNetRegisterTonnage
        End Get
        Set(ByVal Value As Double)
            ' Tonnage uses an exact numeric comparison with no Trim. Starting from 0.0, assigning
            ' 0 is ignored, while assigning 12.5 stores the value and validates it outside
            ' Loading.
            If mdblNetRegisterTonnage <> Value Then
                mdblNetRegisterTonnage = Value
                If Not Loading Then
                    Me.Validate("NetRegisterTonnage")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Vessel Nationality value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Vessel Nationality"), _
     Business.Rules.Base.Attributes.MaxLength(2)> _
    Public Property VesselNationality() As String
        Get
            Return mstrVesselNationality
        End Get
        Set(ByVal Value As String)
            If Trim(mstrVesselNationality) <> Value Then
                mstrVesselNationality = Value
                If Not Loading Then
                    Me.Validate("VesselNationality")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Towing Vessel ID value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Towing Vessel ID"), _
     Business.Rules.Base.Attributes.MaxLength(17)> _
    Public Property TowingVesselID() As String
        Get
            Return mstrTowingVesselID
        End Get
        Set(ByVal Value As String)
            If Trim(mstrTowingVesselID) <> Value Then
                mstrTowingVesselID = Value
                If Not Loading Then
                    Me.Validate("TowingVesselID")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Towing Vessel Name value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Towing Vessel Name"), _
     Business.Rules.Base.Attributes.MaxLength(35)> _
    Public Property TowingVesselName() As String
        Get
            Return mstrTowingVesselName
        End Get
        Set(ByVal Value As String)
            If Trim(mstrTowingVesselName) <> Value Then
                mstrTowingVesselName = Value
                If Not Loading Then
                    Me.Validate("TowingVesselName")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Loading Next Port value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Loading Next Port"), _
     Business.Rules.Base.Attributes.MaxLength(5)> _
    Public Property LoadingNextPort() As String
        Get
            Return mstrLoadingNextPort
        End Get
        Set(ByVal Value As String)
            If Trim(mstrLoadingNextPort) <> Value Then
                mstrLoadingNextPort = Value
                If Not Loading Then
                    Me.Validate("LoadingNextPort")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Loading Final Port value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Loading Final Port"), _
     Business.Rules.Base.Attributes.MaxLength(5)> _
    Public Property LoadingFinalPort() As String
        Get
            Return mstrLoadingFinalPort
        End Get
        Set(ByVal Value As String)
            If Trim(mstrLoadingFinalPort) <> Value Then
                mstrLoadingFinalPort = Value
                If Not Loading Then
                    Me.Validate("LoadingFinalPort")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Departure Date value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Departure Date")> _
     Public Property DepartureDate() As Date
        Get
            Return mdteDepartureDate
        End Get
        Set(ByVal Value As Date)
            ' Like ArrivalDate, DepartureDate is stored without validation or a change check. No
            ' ordering between arrival and departure is enforced in this class.
            mdteDepartureDate = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Discharge Port value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Discharge Port"), _
     Business.Rules.Base.Attributes.MaxLength(5)> _
    Public Property DischargePort() As String
        Get
            Return mstrDischargePort
        End Get
        Set(ByVal Value As String)
            If Trim(mstrDischargePort) <> Value Then
                mstrDischargePort = Value
                If Not Loading Then
                    Me.Validate("DischargePort")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Final Destination Country value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Final Destination Country"), _
     Business.Rules.Base.Attributes.MaxLength(2)> _
    Public Property FinalDestinationCountry() As String
        Get
            Return mstrFinalDestinationCountry
        End Get
        Set(ByVal Value As String)
            If Trim(mstrFinalDestinationCountry) <> Value Then
                mstrFinalDestinationCountry = Value
                If Not Loading Then
                    Me.Validate("FinalDestinationCountry")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Complete Indicator value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Complete Indicator")> _
        Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' The flag is stored directly with no validation. Save and Update copy it into the
            ' snapshot like any other field.
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Task ID value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Task ID"), _
     Business.Rules.Base.Attributes.MaxLength(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' TaskID follows the optional-string pattern: a trimmed comparison first, then
            ' validation only when the value changed and the object is not Loading.
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then
                    Me.Validate("TaskID")
                End If
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Represents the Time Stamp value when populated
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <Business.Rules.Base.Attributes.DisplayName("Time Stamp")> _
     Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            ' TimeStamp is stored unvalidated. LoadObject fills it from the snapshot, and Save and
            ' Update send it back in msTransport unchanged unless a caller assigned a new value.
            mdteTimeStamp = Value
        End Set
    End Property

    Public Property Key() As String
        Get
            Return mstrKey
        End Get
        Set(ByVal Value As String)
            ' The key is stored unvalidated and is independent of the record fields, so changing
            ' it has no effect on which row is loaded or written.
            mstrKey = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameterless constructor starts a fresh rule list and calls BrokenRule for JobNumber
    ''' with True before any value exists. Save and Update write only while mobjRules.Count is 0.
    ''' </summary>
    Public Sub New()
        MyBase.new()
        mobjRules = New BrokenRules()
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' The keyed constructor creates an empty rule list without the JobNumber entry the
    ''' parameterless constructor adds. It then sets Key, which ToString returns.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        MyBase.new()
        mobjRules = New BrokenRules()
        Me.Key = strKey
    End Sub

    ''' <summary>
    ''' Returns Key, not any record field. An object built with the parameterless constructor
    ''' therefore shows "" until Key is assigned.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Key
    End Function

    ''' <summary>
    ''' Fetches one record by its four key fields and replaces both the snapshot and the private
    ''' fields with the result. Exceptions from the data component are rethrown to the caller. When
    ''' that happens, LoadObject is not reached and the fields keep their previous values.
    ''' </summary>
    Public Sub LoadRecord()
        Dim daTransport As ITransport
        Try
            daTransport = New QuareVel.DC.TransportDC()
            ' Load receives the current backing-field values directly, so the key fields must
            ' already hold the wanted row's key. An empty key is passed through as-is, with no
            ' check here.
            msTransport = daTransport.Load(mstrJobNumber, mstrCRNumber, mstrUserID, mstrDirection)
            daTransport = Nothing
            ' The snapshot has to be in place before LoadObject runs, because LoadObject reads
            ' only from msTransport.
            LoadObject()
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies every record field from msTransport into the backing fields, bypassing the property
    ''' setters. No change checks, Loading test or Validate calls run, and neither mobjRules nor
    ''' mblnDirty is touched, so any broken rules and the dirty flag stay as they were.
    ''' </summary>
    Private Sub LoadObject()
        mstrJobNumber = msTransport.JobNumber
        mstrCRNumber = msTransport.CRNumber
        mstrUserID = msTransport.UserID
        mintSequenceNumber = msTransport.SequenceNumber
        mstrDirection = msTransport.Direction
        mstrTransportModeCode = msTransport.TransportModeCode
        mstrTransportID = msTransport.TransportID
        mstrVesselName = msTransport.VesselName
        mstrMAWBOUCROBLNumber = msTransport.MAWBOUCROBLNumber
        mstrVesselLocationShortCode = msTransport.VesselLocationShortCode
        mstrVesselLocationCode = msTransport.VesselLocationCode
        mstrVesselLocationName = msTransport.VesselLocationName
        mdteArrivalDate = msTransport.ArrivalDate
        mstrLoadingPort = msTransport.LoadingPort
        mstrVesselType = msTransport.VesselType
        mdblNetRegisterTonnage = msTransport.NetRegisterTonnage
        mstrVesselNationality = msTransport.VesselNationality
        mstrTowingVesselID = msTransport.TowingVesselID
        mstrTowingVesselName = msTransport.TowingVesselName
        mstrLoadingNextPort = msTransport.LoadingNextPort
        mstrLoadingFinalPort = msTransport.LoadingFinalPort
        mdteDepartureDate = msTransport.DepartureDate
        mstrDischargePort = msTransport.DischargePort
        mstrFinalDestinationCountry = msTransport.FinalDestinationCountry
        mbolCompleteIndicator = msTransport.CompleteIndicator
        mstrTaskID = msTransport.TaskID
        mdteTimeStamp = msTransport.TimeStamp
    End Sub

    ''' <summary>
    ''' Reverts the fields to the snapshot. That snapshot reflects the last LoadRecord, or the
    ''' values written into it by the last Save or Update, even if that write then failed in the
    ''' data component. The dirty flag and broken rules are left untouched.
    ''' </summary>
    Public Sub Rollback()
        Me.LoadObject()
    End Sub

    ''' <summary>
    ''' Removes the row identified by the four current key fields. Unlike Save and Update, it runs
    ''' regardless of broken rules or the dirty flag, raises no changed event, and leaves the fields
    ''' and snapshot as they were.
    ''' </summary>
    Public Sub Delete()
        Dim daTransport As ITransport
        Try
            daTransport = New QuareVel.DC.TransportDC()
            daTransport.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, mstrDirection)
            daTransport = Nothing
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the whole record, key fields included, as an addition through the data component's
    ''' Save.
    ''' </summary>
    Public Sub Save()
        Dim daTransport As ITransport
        Try
            ' Both conditions are required. With any broken rule or a clean object, Save returns
            ' without writing, raising an event or throwing, so callers cannot tell from the call
            ' alone whether anything was written.
            If mobjRules.Count = 0 AndAlso mblnDirty = True Then
                ' Unlike Update, Save copies the four key fields into the snapshot, so the data
                ' component receives the key inside the structure rather than as separate
                ' arguments.
                msTransport.JobNumber = mstrJobNumber
                msTransport.CRNumber = mstrCRNumber
                msTransport.UserID = mstrUserID
                msTransport.SequenceNumber = mintSequenceNumber
                msTransport.Direction = mstrDirection
                msTransport.TransportModeCode = mstrTransportModeCode
                msTransport.TransportID = mstrTransportID
                msTransport.VesselName = mstrVesselName
                msTransport.MAWBOUCROBLNumber = mstrMAWBOUCROBLNumber
                msTransport.VesselLocationShortCode = mstrVesselLocationShortCode
                msTransport.VesselLocationCode = mstrVesselLocationCode
                msTransport.VesselLocationName = mstrVesselLocationName
                msTransport.ArrivalDate = mdteArrivalDate
                msTransport.LoadingPort = mstrLoadingPort
                msTransport.VesselType = mstrVesselType
                msTransport.NetRegisterTonnage = mdblNetRegisterTonnage
                msTransport.VesselNationality = mstrVesselNationality
                msTransport.TowingVesselID = mstrTowingVesselID
                msTransport.TowingVesselName = mstrTowingVesselName
                msTransport.LoadingNextPort = mstrLoadingNextPort
                msTransport.LoadingFinalPort = mstrLoadingFinalPort
                msTransport.DepartureDate = mdteDepartureDate
                msTransport.DischargePort = mstrDischargePort
                msTransport.FinalDestinationCountry = mstrFinalDestinationCountry
                msTransport.CompleteIndicator = mbolCompleteIndicator
                msTransport.TaskID = mstrTaskID
                msTransport.TimeStamp = mdteTimeStamp
                daTransport = New QuareVel.DC.TransportDC()
                ' The changed event and the dirty-flag reset come only after this call returns. If
                ' Save throws, the object stays dirty and no Add event is raised, but the snapshot
                ' already holds the attempted values.
                daTransport.Save(msTransport)
                daTransport = Nothing
                ' Listeners are told the change is an Add. Update raises the same event with
                ' Update, so listeners can tell the two write paths apart.
                Me.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Add))
                mblnDirty = False
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the record through the data component's Update under the same guard as Save: no
    ''' broken rules and the dirty flag set. Otherwise it returns silently.
    ''' </summary>
    Public Sub Update()
        Dim daTransport As ITransport
        Try
            If mobjRules.Count = 0 AndAlso mblnDirty = True Then
                ' The four key fields are deliberately left out of the snapshot here. The snapshot
                ' keeps the key it was loaded or saved with, while the target row is given
                ' separately below.
                msTransport.SequenceNumber = mintSequenceNumber
                msTransport.TransportModeCode = mstrTransportModeCode
                msTransport.TransportID = mstrTransportID
                msTransport.VesselName = mstrVesselName
                msTransport.MAWBOUCROBLNumber = mstrMAWBOUCROBLNumber
                msTransport.VesselLocationShortCode = mstrVesselLocationShortCode
                msTransport.VesselLocationCode = mstrVesselLocationCode
                msTransport.VesselLocationName = mstrVesselLocationName
                msTransport.ArrivalDate = mdteArrivalDate
                msTransport.LoadingPort = mstrLoadingPort
                msTransport.VesselType = mstrVesselType
                msTransport.NetRegisterTonnage = mdblNetRegisterTonnage
                msTransport.VesselNationality = mstrVesselNationality
                msTransport.TowingVesselID = mstrTowingVesselID
                msTransport.TowingVesselName = mstrTowingVesselName
                msTransport.LoadingNextPort = mstrLoadingNextPort
                msTransport.LoadingFinalPort = mstrLoadingFinalPort
                msTransport.DepartureDate = mdteDepartureDate
                msTransport.DischargePort = mstrDischargePort
                msTransport.FinalDestinationCountry = mstrFinalDestinationCountry
                msTransport.CompleteIndicator = mbolCompleteIndicator
                msTransport.TaskID = mstrTaskID
                msTransport.TimeStamp = mdteTimeStamp
                daTransport = New QuareVel.DC.TransportDC()
                ' The row is chosen by the current key fields, not by the snapshot's. If JobNumber
                ' was changed after loading, for example, this updates the row matching the new
                ' value.
                daTransport.Update(msTransport, mstrJobNumber, mstrCRNumber, mstrUserID, mstrDirection)
                daTransport = Nothing
                ' As in Save, the event and the dirty reset follow the write, so a failed Update
                ' leaves the object dirty and silent.
                Me.CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Update))
                mblnDirty = False
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies every record field from another Transport into this one's backing fields, read
    ''' through its getters. Nothing is validated or persisted, msTransport is not touched, and
    ''' mblnDirty, the rule list and Key keep their values. A later Rollback therefore discards what
    ''' this copied.
    ''' </summary>
    Public Sub Update(ByVal objTransport As Transport)
        ' Passing Nothing fails with a NullReferenceException at the first member access inside
        ' the With block, before any field of this object has changed.
        With objTransport
            mstrJobNumber = .JobNumber
            mstrCRNumber = .CRNumber
            mstrUserID = .UserID
            mintSequenceNumber = .SequenceNumber
            mstrDirection = .Direction
            mstrTransportModeCode = .TransportModeCode
            mstrTransportID = .TransportID
            mstrVesselName = .VesselName
            mstrMAWBOUCROBLNumber = .MAWBOUCROBLNumber
            mstrVesselLocationShortCode = .VesselLocationShortCode
            mstrVesselLocationCode = .VesselLocationCode
            mstrVesselLocationName = .VesselLocationName
            mdteArrivalDate = .ArrivalDate
            mstrLoadingPort = .LoadingPort
            mstrVesselType = .VesselType
            mdblNetRegisterTonnage = .NetRegisterTonnage
            mstrVesselNationality = .VesselNationality
            mstrTowingVesselID = .TowingVesselID
            mstrTowingVesselName = .TowingVesselName
            mstrLoadingNextPort = .LoadingNextPort
            mstrLoadingFinalPort = .LoadingFinalPort
            mdteDepartureDate = .DepartureDate
            mstrDischargePort = .DischargePort
            mstrFinalDestinationCountry = .FinalDestinationCountry
            mbolCompleteIndicator = .CompleteIndicator
            mstrTaskID = .TaskID
            ' This is the last field copied. Key is not among them, so ToString on this object
            ' still returns its own key after the copy.
            mdteTimeStamp = .TimeStamp
        End With
    End Sub

End Class
