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
    Private mstrUserID As Boolean
    Private mstrDeclarationType As Boolean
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

    Private mintTotalSelectedColumnsCount As Integer = 0
    Private mstrColumnsChanged As Boolean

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

    #End Region
End Class
