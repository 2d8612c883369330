''' <summary>
''' Holds delete-report search criteria: a user, a message type and a permit approval date range,
''' each exposed as a plain read/write property that stores and returns its value unchanged.
''' </summary>
Public Class DeleteReportSearch
    Private mstrUserID As String
    Private mstrMessageType As String
    Private mstrJobNumberReference As String
    ''' <summary>
    ''' Both approval dates start at CalnoRixConstant.MinDate(), so a date that is never set
    ''' still reads as that value.
    ''' </summary>
    Private mdtePermitApprovalTo As Date = Utilities.CalnoRixConstant.MinDate()
    Private mdtePermitApprovalFrom As Date = Utilities.CalnoRixConstant.MinDate()

    ''' <summary>
    ''' Unlike the dates, UserID and MessageType have no initializer, so they read as Nothing until
    ''' assigned.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property
    Public Property MessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal Value As String)
            mstrMessageType = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores any Date as given, without comparing it to PermitApprovalDateFrom.
    ''' </summary>
    Public Property PermitApprovalDateTo() As Date
        Get
            Return mdtePermitApprovalTo
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalTo = Value
        End Set
    End Property
    Public Property PermitApprovalDateFrom() As Date
        Get
            Return mdtePermitApprovalFrom
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalFrom = Value
        End Set
    End Property
End Class 'DeleteReportSearch
