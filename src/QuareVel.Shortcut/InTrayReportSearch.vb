''' <summary>
''' Holds nine independent text values, each exposed through a read-write property that stores and
''' returns its own private field unchanged, with no validation, trimming or links between
''' properties.
''' </summary>
Public Class InTrayReportSearch
    ''' <summary>
    ''' Every backing field starts as Nothing, so reading a property before its setter has run
    ''' returns Nothing rather than an empty string.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrPermitNumber As String
    Private mstrImporterName As String
    Private mstrExporterName As String
    Private mstrSupplierManufacturerName As String
    Private mstrInVesselName As String
    Private mstrOutVesselName As String
    Private mstrInFlightNumber As String
    Private mstrOutFlightNumber As String

    ''' <summary>
    ''' The setter stores whatever it is given, including Nothing, empty or untrimmed text, so any
    ''' normalising is left to the caller.
    ''' </summary>
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            mstrJobNumber = value
        End Set
    End Property

    Public Property PermitNumber() As String
        Get
            Return mstrPermitNumber
        End Get
        Set(ByVal value As String)
            mstrPermitNumber = value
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

    Public Property SupplierManufacturerName() As String
        Get
            Return mstrSupplierManufacturerName
        End Get
        Set(ByVal value As String)
            mstrSupplierManufacturerName = value
        End Set
    End Property

    ''' <summary>
    ''' The inbound and outbound vessel values sit in separate fields, so setting one never changes
    ''' the other.
    ''' </summary>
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

    ''' <summary>
    ''' The inbound and outbound flight numbers are likewise independent, and neither is checked
    ''' against the vessel names.
    ''' </summary>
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
End Class
