' Holds one description line of an item, identified by job number, CR number, user ID, item number
' and sequence number, plus its description type, text, completion flag, task ID and time stamp.
' Each validated setter stores the value first and then, unless the inherited Loading flag is set,
' calls the inherited Validate with the property's name. A loader should therefore raise Loading
' while filling fields and lower it afterwards. The parameterless constructor is for a standalone
' object and the keyed one for items held in a collection, where ToString and Key expose the same
' key string.
#Region " Imports "

Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.DC.DataFramework
Imports TradEConnectUC

#End Region

#Region " ItemGridDescription "

Public Class ItemGridDescription
    Inherits TradEConnectUC.BusinessBase

#Region " Declarations "

    Private msItemDescription As QuareVel.Shared.Structures.structItemDescription
    Private mstrJobNumber As String = ""
    Private mstrCRNumber As String = ""
    Private mstrUserID As String = ""
    Private mintItemNumber As Integer = 0
    Private mstrDescriptionType As String = ""
    Private mintSequenceNumber As Integer = 0
    Private mstrDescription As String = ""
    Private mbolCompleteIndicator As Boolean = False
    Private mstrTaskID As String = ""
    ''' <summary>
    ''' Assigning Nothing to a DateTime gives DateTime.MinValue, so a time stamp that was never set
    ''' reads as that value.
    ''' </summary>
    Private mdteTimeStamp As DateTime = Nothing
    ''' <summary>
    ''' Lookup key for collection use; it stays empty for objects made by the parameterless
    ''' constructor, so ToString then returns an empty string.
    ''' </summary>
    Private mstrKey As String = ""

    'Events
    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

#End Region

#Region " Constructors "

    'Object
    Public Sub New()
        ' Both constructors create a fresh BrokenRules set, but only this one calls BrokenRule for
        ' JobNumber with True, before any value has been assigned.
        mobjRules = New TradEConnectUC.BrokenRules
        mobjRules.BrokenRule("JobNumber", True)
    End Sub

    'Collection
    Public Sub New(ByVal strKey As String)
        mobjRules = New TradEConnectUC.BrokenRules
        ' The key is only stored here and no field is filled from it, so the identifying
        ' properties still have to be set one by one.
        mstrKey = strKey
    End Sub

    Public Overrides Function ToString() As String
        ' Lists or grids that show the object through ToString will display this key string.
        Return mstrKey
    End Function

#End Region

#Region " Properties "

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("Job Number")> _
    <Business.Rules.Base.Attributes.MaxLength(12)> _
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' The value is stored before validation so that Validate sees the new value; while
            ' Loading is true the check is skipped entirely.
            mstrJobNumber = Value
            If (Not Loading) Then
                Validate("JobNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("CR Number")> _
    <Business.Rules.Base.Attributes.MaxLength(20)> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            mstrCRNumber = Value
            If (Not Loading) Then
                Validate("CRNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("User ID")> _
    <Business.Rules.Base.Attributes.MaxLength(18)> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
            If (Not Loading) Then
                Validate("UserID")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("Item Number")> _
    <Business.Rules.Base.Attributes.MaxLength(2)> _
    Public Property ItemNumber() As Integer
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)
            mintItemNumber = Value
            If (Not Loading) Then
                Validate("ItemNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("Description Type")> _
    <Business.Rules.Base.Attributes.MaxLength(3)> _
    Public Property DescriptionType() As String
        Get
            Return mstrDescriptionType
        End Get
        Set(ByVal Value As String)
            mstrDescriptionType = Value
            If (Not Loading) Then
                Validate("DescriptionType")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.NotEmpty()> _
    <Business.Rules.Base.Attributes.NotNull()> _
    <Business.Rules.Base.Attributes.DisplayName("Sequence Number")> _
    <Business.Rules.Base.Attributes.MaxLength(2)> _
    Public Property SequenceNumber() As Integer
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintSequenceNumber = Value
            If (Not Loading) Then
                Validate("SequenceNumber")
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Description")> _
    <Business.Rules.Base.Attributes.MaxLength(50)> _
    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal Value As String)
            ' Only a change against the trimmed stored text counts. With stored "abc  " and Value
            ' "abc" the comparison is equal, so neither the field nor validation is touched and
            ' the trailing blanks stay. In Visual Basic, Nothing compares equal to an empty
            ' string, so assigning Nothing to an empty description does nothing.
            If mstrDescription.Trim <> Value Then
                mstrDescription = Value
                If (Not Loading) Then
                    Validate("Description")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Complete Indicator")> _
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Unlike the string and number properties, this setter and the TimeStamp setter never
            ' call Validate.
            mbolCompleteIndicator = Value
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Task ID")> _
    <Business.Rules.Base.Attributes.MaxLength(10)> _
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' Same trimmed comparison as Description. Stored "T1 " with Value "T1" is equal, so
            ' nothing changes. Stored "T1" with Value "T1 " differs, so the padded value is stored
            ' and validated.
            If mstrTaskID.Trim <> Value Then
                mstrTaskID = Value
                If (Not Loading) Then
                    Validate("TaskID")
                End If
            End If
        End Set
    End Property

    <Business.Rules.Base.Attributes.DisplayName("Time Stamp")> _
    Public Property TimeStamp() As DateTime
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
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

End Class
#End Region
