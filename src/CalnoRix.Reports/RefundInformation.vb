Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Typed report on the RefundInformation.rpt layout, which CachedRefundInformation creates.
''' </summary>
Public Class RefundInformation
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "RefundInformation.rpt"
        End Get
        Set(value As String)
        End Set
    End Property

End Class
