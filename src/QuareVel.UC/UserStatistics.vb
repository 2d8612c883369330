' Holds one user's ID together with thirteen integer counters, each exposed through a read-write
' property that stores and returns its field with no checks. Instances are gathered by the
' UserStatisticsS list, whose DoSort orders them by UserID and then reverses that order, so the ID
' is the only member that affects sorting.
Imports Business.Rules.Base
Imports Business.Rules.Base.IBR_Base
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports Connect.Components
Imports QuareVel.Shared.Interfaces

Public Class UserStatistics
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so a new instance can be sorted by
    ''' UserStatisticsS without a null UserID.
    ''' </summary>
    Private mstrUserID As String = ""
    ''' <summary>
    ''' Every counter starts at zero, so a counter that is never set reads as 0.
    ''' </summary>
    Private mintIPTPMT As Integer = 0
    Private mintIPTUPT As Integer = 0
    Private mintINPPMT As Integer = 0
    Private mintINPUPT As Integer = 0
    Private mintOUTPMT As Integer = 0
    Private mintOUTUPT As Integer = 0
    Private mintTNPPMT As Integer = 0
    Private mintTNPUPT As Integer = 0
    Private mintCOODCI As Integer = 0
    Private mintERRORM As Integer = 0
    Private mintSTATUSR As Integer = 0
    Private mintSTATUSA As Integer = 0
    Private mintFEEMSG As Integer = 0
    
    ''' <summary>
    ''' Any value is accepted, including Nothing. When an item whose UserID is Nothing is the first
    ''' of a pair compared, the CompareTo call in UserStatisticsS.SortUserStatistics throws
    ''' NullReferenceException.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property
    ''' <summary>
    ''' Counter setters take any Integer, negatives included, and nothing here updates one counter
    ''' from another or totals them.
    ''' </summary>
    Public Property CountIPTPMT() As Integer
        Get
            Return mintIPTPMT
        End Get
        Set(ByVal Value As Integer)
            mintIPTPMT = Value
        End Set
    End Property
    Public Property CountIPTUPT() As Integer
        Get
            Return mintIPTUPT
        End Get
        Set(ByVal Value As Integer)
            mintIPTUPT = Value
        End Set
    End Property
    Public Property CountINPPMT() As Integer
        Get
            Return mintINPPMT
        End Get
        Set(ByVal Value As Integer)
            mintINPPMT = Value
        End Set
    End Property
    Public Property CountINPUPT() As Integer
        Get
            Return mintINPUPT
        End Get
        Set(ByVal Value As Integer)
            mintINPUPT = Value
        End Set
    End Property
    Public Property CountOUTPMT() As Integer
        Get
            Return mintOUTPMT
        End Get
        Set(ByVal Value As Integer)
            mintOUTPMT = Value
        End Set
    End Property
    Public Property CountOUTUPT() As Integer
        Get
            Return mintOUTUPT
        End Get
        Set(ByVal Value As Integer)
            mintOUTUPT = Value
        End Set
    End Property
    Public Property CountTNPPMT() As Integer
        Get
            Return mintTNPPMT
        End Get
        Set(ByVal Value As Integer)
            mintTNPPMT = Value
        End Set
    End Property
    Public Property CountTNPUPT() As Integer
        Get
            Return mintTNPUPT
        End Get
        Set(ByVal Value As Integer)
            mintTNPUPT = Value
        End Set
    End Property
    Public Property CountCOODCI() As Integer
        Get
            Return mintCOODCI
        End Get
        Set(ByVal Value As Integer)
            mintCOODCI = Value
        End Set
    End Property
    Public Property CountERRORM() As Integer
        Get
            Return mintERRORM
        End Get
        Set(ByVal Value As Integer)
            mintERRORM = Value
        End Set
    End Property
    Public Property CountSTATUSR() As Integer
        Get
            Return mintSTATUSR
        End Get
        Set(ByVal Value As Integer)
            mintSTATUSR = Value
        End Set
    End Property
    Public Property CountSTATUSA() As Integer
        Get
            Return mintSTATUSA
        End Get
        Set(ByVal Value As Integer)
            mintSTATUSA = Value
        End Set
    End Property
    Public Property CountFEEMSG() As Integer
        Get
            Return mintFEEMSG
        End Get
        Set(ByVal Value As Integer)
            mintFEEMSG = Value
        End Set
    End Property
End Class
