Imports CalnoRix.Utilities

''' <summary>
''' Criteria of the GST and duty payment report, shared by frmGSTDutyPayment and pnlGSTDutySearch.
''' An empty text drops that filter; CalnoRixConstant.MinDate stands for a date not chosen.
''' </summary>
Public Class ReportSearch
    Private mstrUserID As String = ""
    Private mstrMessageType As String = ""
    Private mstrPermitApprovalCode As String = ""
    Private mstrImporterName As String = ""
    Private mdtePermitApprovalDateFrom As Date = CalnoRixConstant.MinDate
    Private mdtePermitApprovalDateTo As Date = CalnoRixConstant.MinDate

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

    Public Property ImporterName() As String
        Get
            Return mstrImporterName
        End Get
        Set(ByVal Value As String)
            mstrImporterName = Value
        End Set
    End Property

    Public Property PermitApprovalDateFrom() As Date
        Get
            Return mdtePermitApprovalDateFrom
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalDateFrom = Value
        End Set
    End Property

    Public Property PermitApprovalDateTo() As Date
        Get
            Return mdtePermitApprovalDateTo
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalDateTo = Value
        End Set
    End Property
End Class
