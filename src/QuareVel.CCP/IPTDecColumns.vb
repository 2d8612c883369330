' Holds one Boolean per report column, marking whether that column is selected, alongside a
' running count of selected columns and a flag recording that the selection changed. The eleven
' column properties, the count and the change flag are all independent stored values: no setter
' updates any other member. Callers that toggle a column must therefore adjust
' TotalSelectedColumnsCount and set ColumnsChanged themselves to keep the three in step.
Option Strict On
Public Class IPTDecColumns

    ''' <summary>
    ''' Total number of columns selected. By default it is zero, and will be incremented 
    ''' in UC.
    ''' </summary>
    Private mintTotalSelectedColumnsCount As Integer = 0
    ''' <summary>
    ''' If column set/unset, this property will be set
    ''' </summary>
    Private mbolColumnsChanged As Boolean

    ''' <summary>
    ''' Gets set for total number of selected columns.
    ''' </summary>
    Public Property TotalSelectedColumnsCount() As Integer
        Get
            ' Assigning to the property name sets the Get's return value, the same as Return.
            TotalSelectedColumnsCount = mintTotalSelectedColumnsCount
        End Get
        Set(ByVal Value As Integer)
            ' No range check is applied, so a negative value or one above the eleven column flags
            ' is stored as given.
            mintTotalSelectedColumnsCount = Value
        End Set
    End Property

    ''' <summary>
    ''' No setter in this class raises this flag, so it stays False until a caller sets it, and
    ''' remains True until a caller clears it.
    ''' </summary>
    Public Property ColumnsChanged() As Boolean
        Get
            ColumnsChanged = mbolColumnsChanged
        End Get
        Set(ByVal Value As Boolean)
            mbolColumnsChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' These fields start as False, so every column begins unselected. For example, setting UserID
    ''' and PermitNumber to True leaves TotalSelectedColumnsCount at 0 unless the caller also sets
    ''' it to 2.
    ''' </summary>
    Private mbolUserID As Boolean
    Private mbolUpdateIndicator As Boolean
    Private mbolDeclarationType As Boolean
    Private mbolSupplierManufacturerName As Boolean
    Private mbolPermitNumber As Boolean
    Private mbolImporterName As Boolean
    Private mbolInMAWBOUCROBLNumber As Boolean
    Private mbolInHAWBHUCRHBLNumber As Boolean
    Private mbolInVesselFlightNumber As Boolean
    Private mbolTotalOuterPackValue As Boolean
    Private mbolMessageReference As Boolean

    ''' <summary>
    ''' Each column property is a plain read and write of its backing field, with no validation or
    ''' side effects.
    ''' </summary>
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

    Public Property TotalOuterPackValue() As Boolean
        Get
            Return mbolTotalOuterPackValue
        End Get
        Set(ByVal Value As Boolean)
            mbolTotalOuterPackValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other column setters, this leaves ColumnsChanged and TotalSelectedColumnsCount
    ''' untouched.
    ''' </summary>
    Public Property MessageReference() As Boolean
        Get
            Return mbolMessageReference
        End Get
        Set(ByVal Value As Boolean)
            mbolMessageReference = Value
        End Set
    End Property


End Class
