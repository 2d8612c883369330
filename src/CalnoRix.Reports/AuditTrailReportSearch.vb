Imports CalnoRix.Utilities

''' <summary>
''' Criteria of the audit trail report, shared by frmAuditTrail and pnlAuditTrailSearch. "ALL" in
''' UserID or AuditFunction drops that filter; CalnoRixConstant.MinDate stands for a date not chosen.
''' </summary>
Public Class AuditTrailReportSearch
    Private mstrUserID As String = ""
    Private mstrAuditFunction As String = ""
    Private mdteStartDate As Date = CalnoRixConstant.MinDate
    Private mdteEndDate As Date = CalnoRixConstant.MinDate

    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public Property AuditFunction() As String
        Get
            Return mstrAuditFunction
        End Get
        Set(ByVal Value As String)
            mstrAuditFunction = Value
        End Set
    End Property

    Public Property StartDate() As Date
        Get
            Return mdteStartDate
        End Get
        Set(ByVal Value As Date)
            mdteStartDate = Value
        End Set
    End Property

    Public Property EndDate() As Date
        Get
            Return mdteEndDate
        End Get
        Set(ByVal Value As Date)
            mdteEndDate = Value
        End Set
    End Property
End Class
