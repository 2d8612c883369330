''' <summary>
''' Holds one Boolean per optional grid column, where True means the column is shown.
''' TotalSelectedColumnsCount and ColumnsChanged are set by callers and are never derived from the
''' flags here.
''' </summary>
Public Class DecColumns

#Region " Public Property "

    Private mstrUserID As Boolean
    Private mstrDeclarationType As Boolean
    Private mstrSupplierManufacturerName As Boolean
    Private mstrPermitNumber As Boolean
    Private mstrImporterName As Boolean
    Private mstrInMAWBOUCROBLNumber As Boolean
    Private mstrInHAWBHUCRHBLNumber As Boolean
    Private mstrInVesselFlightNumber As Boolean
    Private mstrExporterName As Boolean
    Private mstrOutMAWBOUCROBLNumber As Boolean
    Private mstrOutHAWBHUCRHBLNumber As Boolean
    Private mstrOutVesselFlightNumber As Boolean
    Private mstrTotalOuterPackValue As Boolean
    Private mstrMessageReference As Boolean
    Private mstrUpdateIndicator As Boolean
    Private mstrCertificateType As Boolean
    ''' <summary>
    ''' Starts at 0. Nothing in this class keeps it in step with the column flags.
    ''' </summary>
    Private mintTotalSelectedColumnsCount As Integer = 0
    Private mstrColumnsChanged As Boolean

#End Region

    Public Property TotalSelectedColumnsCount() As Integer
        Get
            Return mintTotalSelectedColumnsCount
        End Get
        Set(ByVal Value As Integer)
            mintTotalSelectedColumnsCount = Value
        End Set
    End Property

    Public Property ColumnsChanged() As Boolean
        Get
            Return mstrColumnsChanged
        End Get
        Set(ByVal Value As Boolean)
            mstrColumnsChanged = Value
        End Set
    End Property

    Public Property UserID() As Boolean
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As Boolean)
            mstrUserID = Value
        End Set
    End Property

    Public Property UpdateIndicator() As Boolean
        Get
            Return mstrUpdateIndicator
        End Get
        Set(ByVal Value As Boolean)
            mstrUpdateIndicator = Value
        End Set
    End Property

    Public Property DeclarationType() As Boolean
        Get
            Return mstrDeclarationType
        End Get
        Set(ByVal Value As Boolean)
            mstrDeclarationType = Value
        End Set
    End Property

    Public Property SupplierManufacturerName() As Boolean
        Get
            Return mstrSupplierManufacturerName
        End Get
        Set(ByVal Value As Boolean)
            mstrSupplierManufacturerName = Value
        End Set
    End Property

    Public Property PermitNumber() As Boolean
        Get
            Return mstrPermitNumber
        End Get
        Set(ByVal Value As Boolean)
            mstrPermitNumber = Value
        End Set
    End Property

    Public Property ImporterName() As Boolean
        Get
            Return mstrImporterName
        End Get
        Set(ByVal Value As Boolean)
            mstrImporterName = Value
        End Set
    End Property

    Public Property InMAWBOUCROBLNumber() As Boolean
        Get
            Return mstrInMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mstrInMAWBOUCROBLNumber = Value
        End Set
    End Property

    Public Property InHAWBHUCRHBLNumber() As Boolean
        Get
            Return mstrInHAWBHUCRHBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mstrInHAWBHUCRHBLNumber = Value
        End Set
    End Property

    Public Property InVesselFlightNumber() As Boolean
        Get
            Return mstrInVesselFlightNumber
        End Get
        Set(ByVal Value As Boolean)
            mstrInVesselFlightNumber = Value
        End Set
    End Property

    Public Property ExporterName() As Boolean
        Get
            Return mstrExporterName
        End Get
        Set(ByVal Value As Boolean)
            mstrExporterName = Value
        End Set
    End Property

    Public Property OutMAWBOUCROBLNumber() As Boolean
        Get
            Return mstrOutMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mstrOutMAWBOUCROBLNumber = Value
        End Set
    End Property

    Public Property OutHAWBHUCRHBLNumber() As Boolean
        Get
            Return mstrOutHAWBHUCRHBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mstrOutHAWBHUCRHBLNumber = Value
        End Set
    End Property

    Public Property OutVesselFlightNumber() As Boolean
        Get
            Return mstrOutVesselFlightNumber
        End Get
        Set(ByVal Value As Boolean)
            mstrOutVesselFlightNumber = Value
        End Set
    End Property

    Public Property TotalOuterPackValue() As Boolean
        Get
            Return mstrTotalOuterPackValue
        End Get
        Set(ByVal Value As Boolean)
            mstrTotalOuterPackValue = Value
        End Set
    End Property

    Public Property MessageReference() As Boolean
        Get
            Return mstrMessageReference
        End Get
        Set(ByVal Value As Boolean)
            mstrMessageReference = Value
        End Set
    End Property

    ''' <summary>
    ''' The certificate type column of the certificate of origin explorers.
    ''' </summary>
    Public Property CertificateType() As Boolean
        Get
            Return mstrCertificateType
        End Get
        Set(ByVal Value As Boolean)
            mstrCertificateType = Value
        End Set
    End Property

End Class
