' Business object for one status header record identified by job number, CR number and user ID,
' stored through StatusHeaderDC. Property setters store their value and, unless Loading is set,
' call Validate with the property name, while the attributes carry the length and emptiness
' limits. A private structure holds the values last loaded or saved: LoadRecord and Rollback copy
' it into the fields, and Save and Update copy the fields back into it before handing it to the
' data layer. Save and Update act only when no rules are broken and the object is dirty, then
' raise the Changed event and clear the dirty flag.
Imports TradEConnectUC
Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports System.Convert


Public Class StatusHeader
    Inherits TradEConnectUC.BusinessBase

    Public Event Errs(ByVal obj As BusinessErrors)
    ''' <summary>
    ''' This structure is a snapshot of the last loaded or saved values. It is the source for
    ''' Rollback and the payload sent to the data layer.
    ''' </summary>
    Private msStatusHeader As structStatusHeader

    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrStatusType As String = ""
    Private mstrPermitNumber As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    Private mdteTimeStamp As Date = Date.MinValue

    ''' <summary>
    ''' The key is only stored and returned by ToString; nothing in this class builds it from the
    ''' other fields.
    ''' </summary>
    Private mstrKey As String = ""

#Region "Properties"

    <DisplayName("Job Number")> <MaxLength(12)> <NotEmpty()> <NotNull()> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' The three key setters assign every time, unlike StatusType, PermitNumber and TaskID,
            ' which skip a value they see as unchanged.
            mstrJobNumber = Value
            If Not Loading Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <DisplayName("CR Number")> <NotNull()> <MaxLength(20)> <NotEmpty()> _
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

    <NotNull()> <DisplayName("User ID")> <MaxLength(18)> <NotEmpty()> _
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

    <MaxLength(3)> <DisplayName("Status Type")> _
        Public Property StatusType() As String
        Get
            Return mstrStatusType
        End Get
        Set(ByVal Value As String)
            ' The old value is trimmed before the compare but the new one is not. With 'AB '
            ' stored, setting 'AB' counts as unchanged and keeps 'AB '. With 'AB' stored, setting
            ' 'AB ' assigns the new value and validates it.
            If Trim(mstrStatusType) <> Value Then
                mstrStatusType = Value
                If Not Loading Then
                    Validate("StatusType")
                End If
            End If
        End Set
    End Property

    <MaxLength(12)> <DisplayName("Permit Number")> _
        Public Property PermitNumber() As String
        Get
            Return mstrPermitNumber
        End Get
        Set(ByVal Value As String)
            If Trim(mstrPermitNumber) <> Value Then
                mstrPermitNumber = Value
                If Not Loading Then
                    Validate("PermitNumber")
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
            ' This setter has no change check and no Validate call, so its attribute only supplies
            ' the display name.
            mbolCompleteIndicator = Value
        End Set
    End Property

    <MaxLength(10)> <DisplayName("Task ID")> _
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

    <DisplayName("Time Stamp")> _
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
        MyBase.New()
        mobjRules = New BrokenRules
        ' Only this constructor flags JobNumber in the new rule set, while Save and Update go
        ' ahead only when mobjRules.Count is 0.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        mobjRules = New BrokenRules
        ' These assignments go straight to the fields, bypassing the setters and Validate.
        ' LoadRecord is needed to fetch the rest of the record for these keys.
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub
    Public Sub New(ByVal strKey As String)
        MyBase.New()
        mobjRules = New BrokenRules
        ' Only the key string is set, and every record field keeps its initial default.
        mstrKey = strKey
    End Sub
#End Region

    Public Overrides Function ToString() As String
        Return mstrKey
    End Function

    Public Sub LoadRecord()

        Try
            Dim objStatusHeader As IStatusHeader = New StatusHeaderDC
            ' Load the data into the Structure
            msStatusHeader = objStatusHeader.Load(mstrJobNumber, mstrCRNumber, mstrUserID)
            objStatusHeader = Nothing
            ' Load the Structure into the Object
            LoadObject()

        Catch excpt As Exception
            Throw excpt
        End Try

    End Sub

    ''' <summary>
    ''' Loads the object based upon existing values in the
    ''' structure.  This is called by the LoadRecord() method above
    ''' and the Rollback() method.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadObject()

        ' Fields are assigned directly rather than through the properties, so no Validate runs and
        ' no compare with the old values takes place.
        With msStatusHeader
            mstrJobNumber = .JobNumber
            mstrCRNumber = .CRNumber
            mstrUserID = .UserID
            mstrStatusType = .StatusType
            mstrPermitNumber = .PermitNumber
            mbolCompleteIndicator = .CompleteIndicator
            mstrTaskID = .TaskID
            mdteTimeStamp = .TimeStamp
        End With

    End Sub

    ''' <summary>
    ''' This sub will restore the values in the object to those
    ''' currently in the structure
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Rollback()
        ' Discards unsaved edits, key fields included. Before any LoadRecord or Save the structure
        ' holds its default values, and Rollback copies those in.
        LoadObject()
    End Sub

    Public Sub Delete()
        Try
            Dim objStatusHeader As IStatusHeader = New StatusHeaderDC
            ' Deletes by the current key fields, which can differ from those last loaded if the
            ' properties were changed since. The in-memory fields are left as they are.
            objStatusHeader.Delete(mstrJobNumber, mstrCRNumber, mstrUserID)
            objStatusHeader = Nothing
            ' An Object should be created and destroyed 
            ' within the scope of the method
        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    Public Sub Save()

        Try
            ' When rules are broken or nothing is dirty, Save returns without touching the data
            ' layer or raising any event.
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    ' Load Structure with Object Values
                    With msStatusHeader
                        ' Every field, keys included, goes into the structure, so after a
                        ' successful save it is the new baseline for Rollback.
                        .JobNumber = mstrJobNumber

                        .CRNumber = mstrCRNumber

                        .UserID = mstrUserID

                        .StatusType = mstrStatusType

                        .PermitNumber = mstrPermitNumber

                        .CompleteIndicator = mbolCompleteIndicator

                        .TaskID = mstrTaskID

                        .TimeStamp = mdteTimeStamp

                    End With
                    Dim objStatusHeader As IStatusHeader = New StatusHeaderDC
                    objStatusHeader.Save(msStatusHeader)
                    objStatusHeader = Nothing
                    ' Call the Changed Event so clients can synchronize
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                    mblnDirty = False
                End If
            End If

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    Public Sub Update()

        Try
            If mobjRules.Count = 0 Then
                If mblnDirty Then
                    ' Save Current Criteria
                    Dim strJobNumber As String = mstrUserID
                    Dim strCRNumber As String = mstrCRNumber
                    Dim strUserID As String = mstrUserID

                    ' Load Structure with Object Values

                    With msStatusHeader
                        ' Only non-key fields are copied into the structure, and the current key
                        ' fields are passed separately to identify the record. The structure keeps
                        ' the keys last loaded or saved, so a Rollback after Update restores those
                        ' keys.
                        .StatusType = mstrStatusType

                        .PermitNumber = mstrPermitNumber

                        .CompleteIndicator = mbolCompleteIndicator

                        .TaskID = mstrTaskID

                        .TimeStamp = mdteTimeStamp

                    End With
                    Dim objStatusHeader As IStatusHeader = New StatusHeaderDC
                    objStatusHeader.Update(msStatusHeader, mstrJobNumber, mstrCRNumber, mstrUserID)
                    objStatusHeader = Nothing
                    ' Call the Changed Event so clients can synchronize
                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))
                    mblnDirty = False
                End If
            End If

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub


End Class
