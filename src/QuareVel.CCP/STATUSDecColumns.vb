''' <summary>
''' Purpose:    Adds and Removes data fields for the System SQL_ Select statement
''' </summary>
Public Class STATUSDecColumns
    ''' <summary>
    ''' Each Boolean field records whether one column is selected. None is given an initial value,
    ''' so each starts False and a new instance selects no column until a caller sets the matching
    ''' property.
    ''' </summary>
    Private mbolUserID As Boolean
    Private mbolDeclarationType As Boolean
    Private mbolSupplierManufacturerName As Boolean
    Private mbolPermitNumber As Boolean
    Private mbolImporterName As Boolean

    ''' <summary>
    ''' The In-prefixed flags here and the Out-prefixed flags below are stored separately, so
    ''' setting one flag of a matching pair leaves the other unchanged.
    ''' </summary>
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

    ''' <summary>
    ''' The count starts at zero and is kept apart from the fifteen flags. Nothing in this class
    ''' recounts it when a flag changes. For example, setting UserID and PermitNumber to True leaves
    ''' it at 0 unless the caller also sets it to 2.
    ''' </summary>
    Private mintTotalSelectedColumnsCount As Integer = 0
    ''' <summary>
    ''' Defaults to False, and no flag setter in this class ever sets it, so callers that change
    ''' flags must set it themselves if later code relies on it.
    ''' </summary>
    Private mbolColumnsChanged As Boolean

    ''' <summary>
    ''' Stores and returns the count as given, with no range check, so it can hold a negative value
    ''' or one above fifteen.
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
    ''' This is a plain flag with no link to the column properties. Reading it tells only what a
    ''' caller last assigned.
    ''' </summary>
    Public Property ColumnsChanged() As Boolean
        Get
            Return mbolColumnsChanged
        End Get
        Set(ByVal value As Boolean)
            mbolColumnsChanged = value
        End Set
    End Property

    ''' <summary>
    ''' The Get assigns to the property name, which in Visual Basic sets the value returned when the
    ''' Get block ends. Every flag property below uses the same pattern.
    ''' </summary>
    Public Property UserID() As Boolean
        Get
            UserID = mbolUserID
        End Get
        Set(ByVal value As Boolean)
            mbolUserID = value
        End Set
    End Property

    ''' <summary>
    ''' Declared here, out of step with the field order, but it works like the other flags: its
    ''' setter stores the value and touches nothing else.
    ''' </summary>
    Public Property UpdateIndicator() As Boolean
        Get
            UpdateIndicator = mbolUpdateIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolUpdateIndicator = value
        End Set
    End Property

    Public Property DeclarationType() As Boolean
        Get
            DeclarationType = mbolDeclarationType
        End Get
        Set(ByVal value As Boolean)
            mbolDeclarationType = value
        End Set
    End Property

    Public Property SupplierManufacturerName() As Boolean
        Get
            SupplierManufacturerName = mbolSupplierManufacturerName
        End Get
        Set(ByVal value As Boolean)
            mbolSupplierManufacturerName = value
        End Set
    End Property

    Public Property PermitNumber() As Boolean
        Get
            PermitNumber = mbolPermitNumber
        End Get
        Set(ByVal value As Boolean)
            mbolPermitNumber = value
        End Set
    End Property

    Public Property ImporterName() As Boolean
        Get
            ImporterName = mbolImporterName
        End Get
        Set(ByVal value As Boolean)
            mbolImporterName = value
        End Set
    End Property

    Public Property InMAWBOUCROBLNumber() As Boolean
        Get
            InMAWBOUCROBLNumber = mbolInMAWBOUCROBLNumber
        End Get
        Set(ByVal value As Boolean)
            mbolInMAWBOUCROBLNumber = value
        End Set
    End Property

    Public Property InHAWBHUCRHBLNumber() As Boolean
        Get
            InHAWBHUCRHBLNumber = mbolInHAWBHUCRHBLNumber
        End Get
        Set(ByVal value As Boolean)
            mbolInHAWBHUCRHBLNumber = value
        End Set
    End Property

    Public Property InVesselFlightNumber() As Boolean
        Get
            InVesselFlightNumber = mbolInVesselFlightNumber
        End Get
        Set(ByVal value As Boolean)
            mbolInVesselFlightNumber = value
        End Set
    End Property

    Public Property ExporterName() As Boolean
        Get
            ExporterName = mbolExporterName
        End Get
        Set(ByVal value As Boolean)
            mbolExporterName = value
        End Set
    End Property

    Public Property OutMAWBOUCROBLNumber() As Boolean
        Get
            OutMAWBOUCROBLNumber = mbolOutMAWBOUCROBLNumber
        End Get
        Set(ByVal value As Boolean)
            mbolOutMAWBOUCROBLNumber = value
        End Set
    End Property


    Public Property OutHAWBHUCRHBLNumber() As Boolean
        Get
            OutHAWBHUCRHBLNumber = mbolOutHAWBHUCRHBLNumber
        End Get
        Set(ByVal value As Boolean)
            mbolOutHAWBHUCRHBLNumber = value
        End Set
    End Property

    Public Property OutVesselFlightNumber() As Boolean
        Get
            OutVesselFlightNumber = mbolOutVesselFlightNumber
        End Get
        Set(ByVal value As Boolean)
            mbolOutVesselFlightNumber = value
        End Set
    End Property

    Public Property TotalOuterPackValue() As Boolean
        Get
            TotalOuterPackValue = mbolTotalOuterPackValue
        End Get
        Set(ByVal value As Boolean)
            mbolTotalOuterPackValue = value
        End Set
    End Property

    ''' <summary>
    ''' Like every other flag setter, this one neither changes TotalSelectedColumnsCount nor sets
    ''' ColumnsChanged. It only overwrites its own field.
    ''' </summary>
    Public Property MessageReference() As Boolean
        Get
            MessageReference = mbolMessageReference
        End Get
        Set(ByVal value As Boolean)
            mbolMessageReference = value
        End Set
    End Property

End Class
