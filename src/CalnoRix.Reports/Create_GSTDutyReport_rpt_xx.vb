' Follows the same arrangement as the GST duty report but is bound to a separately embedded
' layout. GSTDutyReport_org11012016 loads its own .rpt resource, and
' CachedGSTDutyReport_org11012016 supplies fresh instances of it to the report engine. The section
' properties use the same nine positions, 0 to 8, as GSTDutyReport, so code written against either
' class reads sections the same way only while both .rpt files keep a matching section order.
' Cache settings are fixed getters whose setters do nothing.
Imports System
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Public Class GSTDutyReport_org11012016
    Inherits ReportClass

    Public Overrides Property ResourceName() As String
        Get
            ' The resource name contains parentheses that the class name lacks, so it cannot be
            ' derived from the class name. It must match the embedded file's name character for
            ' character, and the empty setter keeps it from being changed.
            Return "GSTDutyReport_org(11012016).rpt"
        End Get
        Set(value As String)
            ' Do nothing
        End Set
    End Property

#Region "Section Report Objects"

    ''' <summary>
    ''' Positional lookups against this class's own definition. They share index numbers with
    ''' GSTDutyReport but not the report itself, so a layout change in one .rpt does not carry over
    ''' to the other.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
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
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    ''' <summary>
    ''' GroupHeaderSection1 at index 4 and GroupFooterSection1 at index 6 sit on either side of
    ''' Section3 at index 5 only by position in the loaded definition. Their names are not checked
    ''' against the report.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 8 is the last position read, so the definition must hold at least nine
            ' sections for every getter to find one.
            Return ReportDefinition.Sections(8)
        End Get
    End Property

#End Region

End Class


<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedGSTDutyReport_org11012016
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Always True, and the empty setter leaves caching switched on unless a subclass overrides the
    ''' property.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Always False, and assignments are dropped, so instances of this report never share database
    ''' logon details through this setting.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Uses the same shared DEFAULT_TIMEOUT as the other cached sources, so a change to that
    ''' constant affects this report too.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' Each call creates a separate GSTDutyReport_org11012016, which loads its own embedded
        ' definition independently of GSTDutyReport.
        Dim rptDoc As GSTDutyReport_org11012016 = New GSTDutyReport_org11012016()

        ' Copies this component's Site onto the new report, so it joins the same container
        ' whenever the component is sited.
        rptDoc.Site = Me.Site

        Return rptDoc
    End Function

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
