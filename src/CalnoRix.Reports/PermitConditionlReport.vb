Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Typed report on the PermitConditionlReport.rpt layout, which CachedPermitConditionlReport creates.
''' </summary>
Public Class PermitConditionlReport
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            Return "PermitConditionlReport.rpt"
        End Get
        Set(value As String)
        End Set
    End Property

End Class
