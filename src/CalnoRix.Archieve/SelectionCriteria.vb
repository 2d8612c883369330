''' <summary>
''' Carries the filters for a search (user ID, date range, message type) as read-write properties
''' whose setters store each value exactly as given.
''' </summary>
Public Class SelectionCriteria
    Private mstrUserID As String = ""
    ''' <summary>
    ''' Unset dates both hold CalnoRixConstant.MinDate, and unset text holds an empty string rather
    ''' than Nothing.
    ''' </summary>
    Private mdteDateFrom As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mdteDateTo As Date = CalnoRix.Utilities.CalnoRixConstant.MinDate
    Private mstrMessageType As String = ""
    Property SearchUserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' Nothing can be assigned here, so the empty-string default holds only until the first
            ' set.
            mstrUserID = Value
        End Set
    End Property
    Property SearchDateFrom() As Date
        Get
            Return mdteDateFrom
        End Get
        Set(ByVal Value As Date)
            ' Each range end is stored independently, so nothing here checks that SearchDateFrom
            ' falls on or before SearchDateTo.
            mdteDateFrom = Value
        End Set
    End Property
    Property SearchDateTo() As Date
        Get
            Return mdteDateTo
        End Get
        Set(ByVal Value As Date)
            mdteDateTo = Value
        End Set
    End Property
    Property SearchMessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal Value As String)
            mstrMessageType = Value
        End Set
    End Property
End Class
