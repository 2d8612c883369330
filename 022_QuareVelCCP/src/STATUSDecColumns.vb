''' <summary>
''' Purpose:    Adds and Removes data fields for the System SQL_ Select statement
''' </summary>
Public Class STATUSDecColumns
    ''' <summary>
    ''' Each field flag is a Boolean that defaults to False, so a new instance has no fields
    ''' selected until the caller turns them on.
    ''' </summary>
    Private mstrUserID As Boolean
    Private mstrDeclarationType As Boolean
    Private mstrSupplierManufacturerName As Boolean
    Private mstrPermitNumber As Boolean
    Private mstrImporterName As Boolean

    ''' <summary>
    ''' The In and Out references are separate flags. Choosing an inbound field does not choose
    ''' its outbound match.
    ''' </summary>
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

    ''' <summary>
    ''' Kept apart from the flags. Setting a flag never changes this count, so whoever toggles a
    ''' flag must adjust it too. It starts at 0, which matches all fifteen flags starting False.
    ''' </summary>
    Private mintTotalSelectedColumnsCount As Integer = 0
    Private mstrColumnsChanged As Boolean

    ''' <summary>
    ''' Accepts any Integer without checking it against the flags. Nothing here keeps it between
    ''' 0 and 15.
    ''' </summary>
    Public Property TotalSelectedColumnsCount() As Integer
        Get
            Return mintTotalSelectedColumnsCount
        End Get
        Set(ByVal value As Integer)
            mintTotalSelectedColumnsCount = value
        End Set
    End Property

    ''' <summary>
    ''' Only the caller sets or clears this. No flag setter in this class raises it when a flag
    ''' changes, so it stays False until set by hand.
    ''' </summary>
    Public Property ColumnsChanged() As Boolean
        Get
            Return mstrColumnsChanged
        End Get
        Set(ByVal value As Boolean)
            mstrColumnsChanged = value
        End Set
    End Property

    Public Property UserID() As Boolean
        Get
            ' Assigning to the property name sets the getter's return value, the same as
            ' Return. The other flag getters follow the same pattern.
            UserID = mstrUserID
        End Get
        Set(ByVal value As Boolean)
            mstrUserID = value
        End Set
    End Property

    Public Property UpdateIndicator() As Boolean
        Get
            UpdateIndicator = mstrUpdateIndicator
        End Get
        Set(ByVal value As Boolean)
            mstrUpdateIndicator = value
        End Set
    End Property

    Public Property DeclarationType() As Boolean
        Get
            DeclarationType = mstrDeclarationType
        End Get
        Set(ByVal value As Boolean)
            mstrDeclarationType = value
        End Set
    End Property

    Public Property SupplierManufacturerName() As Boolean
        Get
            SupplierManufacturerName = mstrSupplierManufacturerName
        End Get
        Set(ByVal value As Boolean)
            mstrSupplierManufacturerName = value
        End Set
    End Property

    Public Property PermitNumber() As Boolean
        Get
            PermitNumber = mstrPermitNumber
        End Get
        Set(ByVal value As Boolean)
            mstrPermitNumber = value
        End Set
    End Property

    Public Property ImporterName() As Boolean
        Get
            ImporterName = mstrImporterName
        End Get
        Set(ByVal value As Boolean)
            mstrImporterName = value
        End Set
    End Property

    Public Property InMAWBOUCROBLNumber() As Boolean
        Get
            InMAWBOUCROBLNumber = mstrInMAWBOUCROBLNumber
        End Get
        Set(ByVal value As Boolean)
            mstrInMAWBOUCROBLNumber = value
        End Set
    End Property

    Public Property InHAWBHUCRHBLNumber() As Boolean
        Get
            InHAWBHUCRHBLNumber = mstrInHAWBHUCRHBLNumber
        End Get
        Set(ByVal value As Boolean)
            mstrInHAWBHUCRHBLNumber = value
        End Set
    End Property

    Public Property InVesselFlightNumber() As Boolean
        Get
            InVesselFlightNumber = mstrInVesselFlightNumber
        End Get
        Set(ByVal value As Boolean)
            mstrInVesselFlightNumber = value
        End Set
    End Property

    Public Property ExporterName() As Boolean
        Get
            ExporterName = mstrExporterName
        End Get
        Set(ByVal value As Boolean)
            mstrExporterName = value
        End Set
    End Property

    Public Property OutMAWBOUCROBLNumber() As Boolean
        Get
            OutMAWBOUCROBLNumber = mstrOutMAWBOUCROBLNumber
        End Get
        Set(ByVal value As Boolean)
            mstrOutMAWBOUCROBLNumber = value
        End Set
    End Property


    Public Property OutHAWBHUCRHBLNumber() As Boolean
        Get
            OutHAWBHUCRHBLNumber = mstrOutHAWBHUCRHBLNumber
        End Get
        Set(ByVal value As Boolean)
            mstrOutHAWBHUCRHBLNumber = value
        End Set
    End Property

    Public Property OutVesselFlightNumber() As Boolean
        Get
            OutVesselFlightNumber = mstrOutVesselFlightNumber
        End Get
        Set(ByVal value As Boolean)
            mstrOutVesselFlightNumber = value
        End Set
    End Property

    Public Property TotalOuterPackValue() As Boolean
        Get
            TotalOuterPackValue = mstrTotalOuterPackValue
        End Get
        Set(ByVal value As Boolean)
            mstrTotalOuterPackValue = value
        End Set
    End Property

    Public Property MessageReference() As Boolean
        Get
            MessageReference = mstrMessageReference
        End Get
        Set(ByVal value As Boolean)
            mstrMessageReference = value
        End Set
    End Property

End Class
