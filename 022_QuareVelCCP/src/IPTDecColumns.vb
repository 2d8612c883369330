Option Strict On
''' <summary>
''' Plain holder with no logic. Setting a column flag never updates TotalSelectedColumnsCount or
''' ColumnsChanged, so callers must keep all three consistent themselves.
''' </summary>
Public Class IPTDecColumns

    ''' <summary>
    ''' Total number of columns selected. By default it is zero, and will be incremented 
    ''' in UC.
    ''' </summary>
    Private mintTotalSelectedColumnsCount As Integer = 0
    ''' <summary>
    ''' If column set/unset, this property will be set
    ''' </summary>
    Private mstrColumnsChanged As Boolean

    ''' <summary>
    ''' Gets set for total number of selected columns.
    ''' </summary>
    Public Property TotalSelectedColumnsCount() As Integer
        Get
            ' Assigning to the property name returns the field, the same as Return in the other
            ' getters.
            TotalSelectedColumnsCount = mintTotalSelectedColumnsCount
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored as given, even if it is negative or does not match the number of
            ' column flags set to True.
            mintTotalSelectedColumnsCount = Value
        End Set
    End Property

    Public Property ColumnsChanged() As Boolean
        Get
            ColumnsChanged = mstrColumnsChanged
        End Get
        Set(ByVal Value As Boolean)
            ' Nothing in this class sets or clears this flag. It stays False until a caller
            ' assigns it, and reading it does not reset it.
            mstrColumnsChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Every column flag starts False, so a new instance selects no columns until flags are set.
    ''' </summary>
    Private mstrUserID As Boolean
    Private mstrUpdateIndicator As Boolean
    Private mstrDeclarationType As Boolean
    Private mstrSupplierManufacturerName As Boolean
    Private mstrPermitNumber As Boolean
    Private mstrImporterName As Boolean
    Private mstrInMAWBOUCROBLNumber As Boolean
    Private mstrInHAWBHUCRHBLNumber As Boolean
    Private mstrInVesselFlightNumber As Boolean
    Private mstrTotalOuterPackValue As Boolean
    Private mstrMessageReference As Boolean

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


End Class
