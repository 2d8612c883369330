'********************************************************************************
'CLASS:  class files for other columns
'         
'VERSION     DATE        DESCRIPTION 
'1.8         20/07/2010  Cargo Pre Notification ClassFile Creation 
'********************************************************************************

''' <summary>
''' One on/off flag per column of the declaration list, plus a selected-column count and a changed
''' flag. A new instance has every column off, a count of 0 and ColumnsChanged False.
''' </summary>
Public Class TNPDecColumns

    ''' <summary>
    ''' Fourteen column flags follow. Each is Boolean and starts False, so a column counts as shown
    ''' only after it is set True.
    ''' </summary>
    Private mbolUserID As Boolean
    Private mbolDeclarationType As Boolean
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

    Private mintTotalSelectedColumnsCount As Integer = 0
    Private mbolColumnsChanged As Boolean

    #Region "Property Declaration"
    ''' <summary>
    ''' Holds whatever value is assigned. Nothing here keeps it in step with the column flags.
    ''' Setting UserID and PermitNumber to True still leaves it at 0 until it is assigned 2. It is
    ''' not checked against the fourteen columns or for negative values.
    ''' </summary>
    Public Property TotalSelectedColumnsCount() As Integer
        Get
            Return mintTotalSelectedColumnsCount
        End Get
        Set(ByVal Value As Integer)
            mintTotalSelectedColumnsCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Column setters never raise this flag. It changes only when assigned, and it stays True until
    ''' set back to False.
    ''' </summary>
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

    #End Region
End Class
