' Represents one "others" detail row of a certificate, identified by job number, CR number, user
' ID, details type and sequence number, and relies on BusinessBase for rule and dirty tracking.
' Property setters store the value and call Validate unless Loading is set. LoadRecord reads a
' structure through CertificateDetailsOthersDC and copies it into the fields. Save and Update copy
' the fields back into that same structure before writing it, and Rollback restores the fields
' from it. Writes happen only when no rule is broken and the object is dirty; afterwards a Changed
' event is raised and the dirty flag is cleared.
Option Explicit On
Option Strict On

Imports Business.Rules.Base.Attributes
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities

Public Class CertificateDetailsOthers
    Inherits TradEConnectUC.BusinessBase

#Region " Business Methods "
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    ''' <summary>
    ''' Snapshot of the record shared by LoadRecord, Rollback, Save and Update. It holds the values
    ''' of the last load or write, and Rollback returns the fields to them.
    ''' </summary>
    Private msCertificateDetailsOthers As QuareVel.Shared.Structures.structCertificateDetailsOthers
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mstrDetailsType As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrDetailsItem As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' CDate(Nothing) gives the default Date value, the same as an unset Date field.
    ''' </summary>
    Private mdteTimeStamp As Date = CDate(Nothing)
    Private mstrKey As String = ""

    Public Sub New()
        ' Marking JobNumber broken makes Save and Update refuse to write until a later Validate
        ' removes that rule.
        mobjRules = New TradEConnectUC.BrokenRules
        '     Initialise rule broken on new.
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    ''' <summary>
    ''' This constructor marks no rule as broken, so the object starts with an empty rule set. The
    ''' key it receives is also what ToString returns.
    ''' </summary>
    Public Sub New(ByVal strKey As String)
        mobjRules = New TradEConnectUC.BrokenRules
        mstrKey = strKey
    End Sub

    ''' <summary>
    ''' Returns an empty string for objects made with the parameterless constructor, unless Key is
    ''' set later.
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return mstrKey
    End Function

    <DisplayName("Job Number"), NotNull(), NotEmpty(), MaxLength(12)> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            mstrJobNumber = Value
            If Not Loading Then Validate("JobNumber")
        End Set
    End Property

    <DisplayName("CR Number"), NotNull(), NotEmpty(), MaxLength(20)> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If Not Loading Then Validate("CRNumber")
        End Set
    End Property

    <DisplayName("User ID"), NotNull(), NotEmpty(), MaxLength(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property

    <DisplayName("Details Type"), NotNull(), NotEmpty(), MaxLength(3)> _
    Public Property DetailsType() As String
        Get
            Return mstrDetailsType
        End Get
        Set(ByVal Value As String)
            mstrDetailsType = Value
            If Not Loading Then Validate("DetailsType")
        End Set
    End Property

    <DisplayName("Sequence Number"), NotNull(), NotEmpty(), MaxLength(1)> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If Not Loading Then Validate("SequenceNumber")
        End Set
    End Property

    <DisplayName("Details Item"), MaxLength(35)> _
    Public Property DetailsItem() As String
        Get
            Return mstrDetailsItem
        End Get
        Set(ByVal Value As String)
            ' The new value is compared with the trimmed stored value. Storing "AB" over "AB  " is
            ' skipped along with its validation, while storing "AB  " over "AB" goes ahead.
            If Trim(mstrDetailsItem) <> Value Then
                mstrDetailsItem = Value
                If Not Loading Then Validate("DetailsItem")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The CompleteIndicator and TimeStamp setters run no validation and store every value they
    ''' receive.
    ''' </summary>
    <DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    <DisplayName("Task ID"), MaxLength(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' Uses the same trimmed comparison as DetailsItem, so a value equal to the trimmed
            ' stored text leaves the field and its rules untouched.
            If Trim(mstrTaskID) <> Value Then
                mstrTaskID = Value
                If Not Loading Then Validate("TaskID")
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

    ''' <summary>
    ''' The current key fields select the record, so JobNumber, CRNumber, UserID, DetailsType and
    ''' SequenceNumber must be set first. All fields, the key fields included, are then overwritten
    ''' from the loaded structure.
    ''' </summary>
    Public Sub LoadRecord()
        Dim objCertificateDetailsOthers As ICertificateDetailsOthers
        Dim objException As Exception

        Try
            objCertificateDetailsOthers = New DC.CertificateDetailsOthersDC
            msCertificateDetailsOthers = objCertificateDetailsOthers.Load(mstrJobNumber, mstrCRNumber, _
                        mstrUserID, mstrDetailsType, mintSequenceNumber)
            objCertificateDetailsOthers = Nothing
            Call LoadObject()
        Catch objException
            Throw objException
        End Try
    End Sub


    ''' <summary>
    ''' Assigns the backing fields directly and bypasses the setters, so no Validate runs during the
    ''' copy.
    ''' </summary>
    Private Sub LoadObject()
        With msCertificateDetailsOthers
            mstrJobNumber = .JobNumber
            mstrCRNumber = .CRNumber
            mstrUserID = .UserID
            mstrDetailsType = .DetailsType
            mintSequenceNumber = .SequenceNumber
            mstrDetailsItem = .DetailsItem
            mbolCompleteIndicator = .CompleteIndicator
            mstrTaskID = .TaskID
            mdteTimeStamp = .TimeStamp
        End With
    End Sub

    ''' <summary>
    ''' Restores the last loaded or written values. Before any LoadRecord, Save or Update, the
    ''' structure still holds its default member values, so the fields are reset to those.
    ''' </summary>
    Public Sub Rollback()
        Call LoadObject()
    End Sub

    ''' <summary>
    ''' Deletes by the current key field values, which may differ from the loaded ones if they were
    ''' edited. The object's fields, dirty flag and events are left unchanged.
    ''' </summary>
    Public Sub Delete()
        Dim objCertificateDetailsOthers As ICertificateDetailsOthers
        Dim objException As Exception

        Try
            objCertificateDetailsOthers = New DC.CertificateDetailsOthersDC
            objCertificateDetailsOthers.Delete(mstrJobNumber, mstrCRNumber, mstrUserID, _
                                mstrDetailsType, mintSequenceNumber)
            objCertificateDetailsOthers = Nothing
        Catch objException
            Throw objException
        End Try
    End Sub

    Public Sub Save()
        Dim objCertificateDetailsOthers As ICertificateDetailsOthers
        Dim objException As Exception

        Try
            ' A broken rule or a clean object makes Save return silently without writing.
            If mobjRules.Count = 0 Then
                ' Only allow save if object is dirty
                If mblnDirty Then

                    With msCertificateDetailsOthers
                        .JobNumber = mstrJobNumber
                        .CRNumber = mstrCRNumber
                        .UserID = mstrUserID
                        .DetailsType = mstrDetailsType
                        .SequenceNumber = mintSequenceNumber
                        .DetailsItem = mstrDetailsItem
                        .CompleteIndicator = mbolCompleteIndicator
                        .TaskID = mstrTaskID
                        .TimeStamp = mdteTimeStamp
                    End With
                    objCertificateDetailsOthers = New DC.CertificateDetailsOthersDC
                    objCertificateDetailsOthers.Save(msCertificateDetailsOthers)

                    objCertificateDetailsOthers = Nothing
                    ' The event reports Added, while Update reports UPDATE for its write.
                    Call CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.Added))
                    ' Cleared only after the write returns, so an exception from the data layer
                    ' leaves the object dirty.
                    mblnDirty = False
                End If
            End If
        Catch objException
            Throw objException
        End Try
    End Sub

    Public Sub Update()
        Dim intSequenceNumber As Integer
        Dim objCertificateDetailsOthers As ICertificateDetailsOthers
        Dim strCRNumber As String
        Dim strDetailsType As String
        Dim strJobNumber As String
        Dim strUserID As String
        Dim objException As Exception

        Try
            If mobjRules.Count = 0 Then
                ' Only allow save if object is dirty
                If mblnDirty Then
                    strJobNumber = mstrUserID
                    strCRNumber = mstrCRNumber
                    strUserID = mstrUserID
                    strDetailsType = mstrDetailsType
                    intSequenceNumber = mintSequenceNumber
                    ' The key fields are also passed separately and pick the row to rewrite.
                    With msCertificateDetailsOthers
                        .JobNumber = mstrJobNumber
                        .CRNumber = mstrCRNumber
                        .UserID = mstrUserID
                        .DetailsType = mstrDetailsType
                        .SequenceNumber = mintSequenceNumber
                        .DetailsItem = mstrDetailsItem
                        .CompleteIndicator = mbolCompleteIndicator
                        .TaskID = mstrTaskID
                        .TimeStamp = mdteTimeStamp
                    End With
                    objCertificateDetailsOthers = New DC.CertificateDetailsOthersDC
                    ' The separate key arguments take the current field values, so the row is
                    ' located by the edited key fields rather than by those originally loaded.
                    objCertificateDetailsOthers.Update(msCertificateDetailsOthers, _
                                mstrJobNumber, mstrCRNumber, mstrUserID, _
                                mstrDetailsType, mintSequenceNumber)
                    objCertificateDetailsOthers = Nothing
                    Call CallChangedEvent(Me, New TradEConnectUC.ChangedEventArgs(TradEConnectUC.ChangedEventArgs.eChange.UPDATE))
                    ' As in Save, an exception skips this line and the object stays dirty.
                    mblnDirty = False
                End If
            End If
        Catch objException
            Throw objException
        End Try
    End Sub
#End Region
End Class
