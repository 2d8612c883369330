' Holds the search criteria for a report of submitted declarations as a plain set of values that
' callers fill in. String criteria start as empty strings, and both permit approval dates start at
' the value returned by MinDate(). Nothing checks one field against another, and the properties
' can be assigned in any order.
Imports CalnoRix.Utilities
Public Class SubmittedDeclarationReportSearch

    ''' <summary>
    ''' Each string field starts as an empty string rather than Nothing, so reading a property that
    ''' was never assigned returns an empty string. A setter still stores Nothing if it is given
    ''' Nothing.
    ''' </summary>
    Private mstrUserID As String = ""
    Private mstrMessageType As String = ""
    Private mstrDeclarationType As String = ""
    Private mstrImporterName As String = ""
    Private mstrExporterName As String = ""
    Private mstrInCarrierAgent As String = ""
    Private mstrOutCarrierAgent As String = ""
    Private mstrInVesselName As String = ""
    Private mstrOutVesselName As String = ""
    Private mstrInFlightNumber As String = ""
    Private mstrOutFlightNumber As String = ""
    ''' <summary>
    ''' Both date bounds start at MinDate() rather than at Date's own default value. Nothing checks
    ''' that From falls on or before To, so a reversed range is stored as given.
    ''' </summary>
    Private mdtePermitApprovalTo As Date = MinDate()
    Private mdtePermitApprovalFrom As Date = MinDate()

    ''' <summary>
    ''' Each property passes straight through: the getter returns its field and the setter
    ''' overwrites it, with no trimming, case change or validation.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public Property MessageType() As String
        Get
            Return mstrMessageType
        End Get
        Set(ByVal value As String)
            mstrMessageType = value
        End Set
    End Property

    Public Property DeclarationType() As String
        Get
            Return mstrDeclarationType
        End Get
        Set(ByVal value As String)
            mstrDeclarationType = value
        End Set
    End Property

    Public Property ImporterName() As String
        Get
            Return mstrImporterName
        End Get
        Set(ByVal value As String)
            mstrImporterName = value
        End Set
    End Property

    Public Property ExporterName() As String
        Get
            Return mstrExporterName
        End Get
        Set(ByVal value As String)
            mstrExporterName = value
        End Set
    End Property
    ''' <summary>
    ''' The In and Out criteria for carrier agent, vessel name and flight number are stored
    ''' separately, so setting one side never changes the other.
    ''' </summary>
    Public Property InCarrierAgent() As String
        Get
            Return mstrInCarrierAgent
        End Get
        Set(ByVal value As String)
            mstrInCarrierAgent = value
        End Set
    End Property
    Public Property OutCarrierAgent() As String
        Get
            Return mstrOutCarrierAgent
        End Get
        Set(ByVal value As String)
            mstrOutCarrierAgent = value
        End Set
    End Property
    Public Property InVesselName() As String
        Get
            Return mstrInVesselName
        End Get
        Set(ByVal value As String)
            mstrInVesselName = value
        End Set
    End Property
    Public Property OutVesselName() As String
        Get
            Return mstrOutVesselName
        End Get
        Set(ByVal value As String)
            mstrOutVesselName = value
        End Set
    End Property
    Public Property InFlightNumber() As String
        Get
            Return mstrInFlightNumber
        End Get
        Set(ByVal value As String)
            mstrInFlightNumber = value
        End Set
    End Property
    Public Property OutFlightNumber() As String
        Get
            Return mstrOutFlightNumber
        End Get
        Set(ByVal value As String)
            mstrOutFlightNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning only one of the two date bounds leaves the other at MinDate(), which gives a range
    ''' that is bounded on one side only.
    ''' </summary>
    Public Property PermitApprovalDateTo() As Date
        Get
            Return mdtePermitApprovalTo
        End Get
        Set(ByVal value As Date)
            mdtePermitApprovalTo = value
        End Set
    End Property

    Public Property PermitApprovalDateFrom() As Date
        Get
            Return mdtePermitApprovalFrom
        End Get
        Set(ByVal value As Date)
            mdtePermitApprovalFrom = value
        End Set
    End Property

End Class
