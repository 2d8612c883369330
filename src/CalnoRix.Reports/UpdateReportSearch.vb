Option Explicit On

Imports CalnoRix.Utilities.CalnoRixConstant


''' <summary>
''' Holds values only; no property here validates or trims what it is given.
''' </summary>
Public Class UpdateReportSearch

#Region " Private variables "

    Private mstrUserID As String
    Private mstrMessageType As String
    Private mstrPermitNumber As String
    Private mstrJobNumberReference As String

    Private mdtePermitApprovalTo As Date
    Private mdtePermitApprovalFrom As Date
#End Region

    ' <summary>Create new instance of the report search class.</summary>
    Public Sub New()
        ' Text criteria start empty rather than Nothing, so they can be read without a null
        ' check unless a setter later stores Nothing.
        Me.mstrUserID = ""
        Me.mstrMessageType = ""
        Me.mstrPermitNumber = ""
        Me.mstrJobNumberReference = ""

        ' Both ends of the range start at the same MinDate() value, so an untouched search has
        ' From equal to To.
        Me.mdtePermitApprovalTo = MinDate()
        Me.mdtePermitApprovalFrom = MinDate()
    End Sub

    ' <summary>User ID of the user who is running this report.</summary>
    Public Property UserID() As String
        Get
            Return Me.mstrUserID
        End Get
        Set(ByVal Value As String)
            Me.mstrUserID = Value
        End Set
    End Property

    ' <summary>rr or wa</summary>
    Public Property MessageType() As String
        Get
            Return Me.mstrMessageType
        End Get
        Set(ByVal Value As String)
            ' Any string is kept, not only the two values named above.
            Me.mstrMessageType = Value
        End Set
    End Property

    ' <summary>Permit or notification number.</summary>
    Public Property PermitNumber() As String
        Get
            Return Me.mstrPermitNumber
        End Get
        Set(ByVal Value As String)
            Me.mstrPermitNumber = Value
        End Set
    End Property

    ' <summary>Job number reference for the permit or notification.</summary>
    Public Property JobNumberReference() As String
        Get
            Return Me.mstrJobNumberReference
        End Get
        Set(ByVal Value As String)
            Me.mstrJobNumberReference = Value
        End Set
    End Property

    ' <summary>Last trasaction date and time when the permit was approved.</summary>
    Public Property PermitApprovalDateTo() As Date
        Get
            Return Me.mdtePermitApprovalTo
        End Get
        Set(ByVal Value As Date)
            ' Stored as given; nothing here keeps From on or before To, so callers must order
            ' the range.
            Me.mdtePermitApprovalTo = Value
        End Set
    End Property

    ' <summary>Last trasaction date and time when the permit was approved.</summary>
    Public Property PermitApprovalDateFrom() As Date
        Get
            Return Me.mdtePermitApprovalFrom
        End Get
        Set(ByVal Value As Date)
            Me.mdtePermitApprovalFrom = Value
        End Set
    End Property

End Class
