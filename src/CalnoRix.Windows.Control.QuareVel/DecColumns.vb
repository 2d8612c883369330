''' <summary>
''' Holds one Boolean per optional grid column, where True means the column is shown.
''' TotalSelectedColumnsCount and ColumnsChanged are set by callers and are never derived from the
''' flags here.
''' </summary>
Public Class DecColumns

#Region " Public Property "

    Private mbolUserID As Boolean
    Private mbolDeclarationType As Boolean
    Private mbolSupplierManufacturerName As Boolean
    Private mbolPermitNumber As Boolean
    Private mbolImporterName As Boolean
    Private mbolInMAWBOUCROBLNumber As Boolean
    Private mbolInHAWBHUCRHBLNumber As Boolean
    Private mbolInVesselFlightNumber As Boolean
    Private mbolExporterName As Boolean
    Private mbolOutMAWBOUCROBLNumber As Boolean
    Private mbolOutHAWBHUCRHBLNumber As Boolean
    Private mbolOutVesselFlightNumber As Boolean
    Private mbolTotalOuterPackValue As Boolean
    Private mbolMessageReference As Boolean
    Private mbolUpdateIndicator As Boolean
    Private mbolCertificateType As Boolean
    ''' <summary>
    ''' Starts at 0. Nothing in this class keeps it in step with the column flags.
    ''' </summary>
    Private mintTotalSelectedColumnsCount As Integer = 0
    Private mbolColumnsChanged As Boolean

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
            Return mbolColumnsChanged
        End Get
        Set(ByVal Value As Boolean)
            mbolColumnsChanged = Value
        End Set
    End Property

    Public Property UserID() As Boolean
        Get
            Return mbolUserID
        End Get
        Set(ByVal Value As Boolean)
            mbolUserID = Value
        End Set
    End Property

    Public Property UpdateIndicator() As Boolean
        Get
            Return mbolUpdateIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolUpdateIndicator = Value
        End Set
    End Property

    Public Property DeclarationType() As Boolean
        Get
            Return mbolDeclarationType
        End Get
        Set(ByVal Value As Boolean)
            mbolDeclarationType = Value
        End Set
    End Property

    Public Property SupplierManufacturerName() As Boolean
        Get
            Return mbolSupplierManufacturerName
        End Get
        Set(ByVal Value As Boolean)
            mbolSupplierManufacturerName = Value
        End Set
    End Property

    Public Property PermitNumber() As Boolean
        Get
            Return mbolPermitNumber
        End Get
        Set(ByVal Value As Boolean)
            mbolPermitNumber = Value
        End Set
    End Property

    Public Property ImporterName() As Boolean
        Get
            Return mbolImporterName
        End Get
        Set(ByVal Value As Boolean)
            mbolImporterName = Value
        End Set
    End Property

    Public Property InMAWBOUCROBLNumber() As Boolean
        Get
            Return mbolInMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mbolInMAWBOUCROBLNumber = Value
        End Set
    End Property

    Public Property InHAWBHUCRHBLNumber() As Boolean
        Get
            Return mbolInHAWBHUCRHBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mbolInHAWBHUCRHBLNumber = Value
        End Set
    End Property

    Public Property InVesselFlightNumber() As Boolean
        Get
            Return mbolInVesselFlightNumber
        End Get
        Set(ByVal Value As Boolean)
            mbolInVesselFlightNumber = Value
        End Set
    End Property

    Public Property ExporterName() As Boolean
        Get
            Return mbolExporterName
        End Get
        Set(ByVal Value As Boolean)
            mbolExporterName = Value
        End Set
    End Property

    Public Property OutMAWBOUCROBLNumber() As Boolean
        Get
            Return mbolOutMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mbolOutMAWBOUCROBLNumber = Value
        End Set
    End Property

    Public Property OutHAWBHUCRHBLNumber() As Boolean
        Get
            Return mbolOutHAWBHUCRHBLNumber
        End Get
        Set(ByVal Value As Boolean)
            mbolOutHAWBHUCRHBLNumber = Value
        End Set
    End Property

    Public Property OutVesselFlightNumber() As Boolean
        Get
            Return mbolOutVesselFlightNumber
        End Get
        Set(ByVal Value As Boolean)
            mbolOutVesselFlightNumber = Value
        End Set
    End Property

    Public Property TotalOuterPackValue() As Boolean
        Get
            Return mbolTotalOuterPackValue
        End Get
        Set(ByVal Value As Boolean)
            mbolTotalOuterPackValue = Value
        End Set
    End Property

    Public Property MessageReference() As Boolean
        Get
            Return mbolMessageReference
        End Get
        Set(ByVal Value As Boolean)
            mbolMessageReference = Value
        End Set
    End Property

    ''' <summary>
    ''' The certificate type column of the certificate of origin explorers.
    ''' </summary>
    Public Property CertificateType() As Boolean
        Get
            Return mbolCertificateType
        End Get
        Set(ByVal Value As Boolean)
            mbolCertificateType = Value
        End Set
    End Property

End Class
