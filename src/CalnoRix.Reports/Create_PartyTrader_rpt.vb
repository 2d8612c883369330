Imports System
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

''' <summary>
''' Typed wrapper around PartyTrader.rpt with six sections, indices 0 to 5.
''' </summary>
Public Class PartyTrader
    Inherits ReportClass

    ''' <summary>
    ''' Must match the embedded resource exactly. The setter discards its value.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "PartyTrader.rpt"
        End Get
        Set(value As String)
            ' Do nothing
        End Set
    End Property

#Region "Section Report Objects"
    ''' <summary>
    ''' Kept out of the designer's property grid and its serialized code.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Lookup is positional, so these indices must follow the layout's section order.
            ' Adding or moving a section shifts every later property.
            Return ReportDefinition.Sections(0)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(1)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    ''' <summary>
    ''' The names skip Section4: ReportFooterSection1 holds index 4, and Section5 follows at index
    ''' 5.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The highest index here is 5, so the layout needs at least six sections.
            Return ReportDefinition.Sections(5)
        End Get
    End Property

#End Region

End Class


''' <summary>
''' Report source component that creates new PartyTrader reports.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedPartyTrader
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Always True. The setter is a no-op.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Always False: logon information stays with each report instance.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            ' Fixed to the library default regardless of assignment.
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptDoc As PartyTrader = New PartyTrader()

        ' The new report inherits this component's site.
        rptDoc.Site = Me.Site

        Return rptDoc
    End Function

    ''' <summary>
    ''' The request is never consulted, so the key is the same for every call.
    ''' </summary>
    Public Overridable Function GetCustomizedCacheKey(ByVal request As CrystalDecisions.Shared.RequestContext) As String Implements CrystalDecisions.ReportSource.ICachedReport.GetCustomizedCacheKey
        ''
        '' The key returned by this method determines if an instance
        '' of a previously cached report can be used to satisfy the 
        '' current request. 
        ''
        '' If the ReportSource object can generate a key that uniquely
        '' identifies the report that it generates, and the same key
        '' is generated for a request, then the request can be satisifed,
        '' by using a cached report.
        ''
        '' If this method returns a null or empty key, then this  
        '' particular request cannot be satisifed by the previously 
        '' cached reports.
        ''

        Dim key As String = Nothing

        '' If you return null here, the report is never cached.
        Return key
    End Function

End Class
