''' <summary>
''' Carries five permit approval search criteria as plain read/write properties, with each getter
''' returning exactly what its setter last stored, without validation or conversion.
''' </summary>
Public Class PermitApprovalSearch
    ''' <summary>
    ''' The three string criteria start as empty strings rather than Nothing, so a caller that never
    ''' sets them reads back an empty string.
    ''' </summary>
    Private mstrUserID As String = ""
    Private mstrMessageType As String = ""
    Private mstrPermitApprovalCode As String = ""
    ''' <summary>
    ''' Both dates start at CalnoRixConstant.MinDate() rather than being left unset, and the setters
    ''' accept any value without checking that DateFrom precedes DateTo.
    ''' </summary>
    Private mdteDateFrom As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate()
    Private mdteDateTo As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate()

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
    Public Property PermitApprovalCode() As String
        Get
            Return mstrPermitApprovalCode
        End Get
        Set(ByVal Value As String)
            mstrPermitApprovalCode = Value
        End Set
    End Property
    Public Property DateFrom() As Date
        Get
            Return mdteDateFrom
        End Get
        Set(ByVal Value As Date)
            mdteDateFrom = Value
        End Set
    End Property
    Public Property DateTo() As Date
        Get
            Return mdteDateTo
        End Get
        Set(ByVal Value As Date)
            mdteDateTo = Value
        End Set
    End Property
End Class
