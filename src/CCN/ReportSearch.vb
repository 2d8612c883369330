' Holds a report search's date range in two read-write properties that store values unchanged and
' never check that From precedes To.
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports CalnoRix.Utilities

Public Class ReportSearch
    ''' <summary>
    ''' Both dates start at CalnoRixConstant.MinDate until assigned.
    ''' </summary>
    Private mdteTo As Date = CalnoRixConstant.MinDate
    Private mdteFrom As Date = CalnoRixConstant.MinDate
 
    Public Property DateTo() As Date
        Get
            ' Still equals CalnoRixConstant.MinDate if never set, so comparing against it detects
            ' an unset bound.
            Return mdteTo
        End Get
        Set(ByVal Value As Date)
            mdteTo = Value
        End Set
    End Property

    Public Property DateFrom() As Date
        Get
            Return mdteFrom
        End Get
        Set(ByVal Value As Date)
            mdteFrom = Value
        End Set
    End Property
End Class
