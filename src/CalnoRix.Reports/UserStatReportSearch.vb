' Holds the criteria for a user statistics report search: a user ID, a message type and a From/To
' date range, exposed as plain read/write properties with no validation.
Imports CalnoRix.Utilities.CalnoRixConstant
Public Class UserStatReportSearch
    ''' <summary>
    ''' Both strings start as empty strings rather than Nothing.
    ''' </summary>
    Private mstrUserID As String = ""
    Private mstrMessageType As String = ""
    ''' <summary>
    ''' Both dates start at MinDate(), and nothing here checks that DateFrom precedes DateTo.
    ''' </summary>
    Private mdteTo As Date = MinDate()
    Private mdteFrom As Date = MinDate()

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

    Public Property DateTo() As Date
        Get
            Return mdteTo
        End Get
        Set(ByVal Value As Date)
            mdteTo = Value
        End Set
    End Property

    Public Property DateFrom() As Date
        Get
            Return mdteFrom
        End Get
        Set(ByVal Value As Date)
            mdteFrom = Value
        End Set
    End Property

End Class
