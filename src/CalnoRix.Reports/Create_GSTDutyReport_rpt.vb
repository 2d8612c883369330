' Defines GSTDutyReport, a strongly typed wrapper that loads the embedded GSTDutyReport.rpt, and
' CachedGSTDutyReport, the component the report engine asks for new GSTDutyReport instances.
' CreateReport is the path from the cache component to the report. ResourceName then fixes which
' embedded definition ReportClass loads, and the nine section properties index into that loaded
' definition by position. Cache behaviour is hard-coded in getters whose setters drop their
' values.
Imports System
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Public Class GSTDutyReport
    Inherits ReportClass

    ''' <summary>
    ''' ReportClass looks up the embedded resource by this exact name. If the .rpt file is renamed
    ''' without changing this string, the lookup no longer finds it. The empty setter keeps the name
    ''' from being replaced.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "GSTDutyReport.rpt"
        End Get
        Set(value As String)
            ' Do nothing
        End Set
    End Property

#Region "Section Report Objects"

    ''' <summary>
    ''' Sections are bound by index, from 0 to 8 without gaps, so the .rpt must keep at least nine
    ''' sections in this order. The attributes hide these derived values from the property grid and
    ''' from designer-generated code.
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
            ' The names PageHeaderSection1 and PageHeaderSection2 follow only positions 2 and 3.
            ' Moving either section in the designer changes which one each property returns, and
            ' no error is raised.
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PageHeaderSection2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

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
            ' Index 8 is the highest position read. A section added after it needs its own
            ' property at index 9.
            Return ReportDefinition.Sections(8)
        End Get
    End Property

#End Region

End Class


<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedGSTDutyReport
    Inherits Component
    Implements ICachedReport

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Always True, with a setter that ignores its input, so caching can only be changed by
    ''' overriding this property in a subclass.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Reads the shared DEFAULT_TIMEOUT, so this report's cache lifetime follows whatever
    ''' CachedReportConstants defines for every report source that uses it.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
        End Set
    End Property

    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        ' A new GSTDutyReport is created on each call, so no document state is carried between
        ' calls through this method.
        Dim rptDoc As GSTDutyReport = New GSTDutyReport()

        ' Hands the component's Site to the report so that both sit in the same container when
        ' used at design time.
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
