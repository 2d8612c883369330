' Wraps the embedded DeclarationSummary.rpt layout in a strongly typed report class and pairs it
' with a component that the report engine can use as a cached report source. The engine calls
' CreateReport on CachedDeclarationSummary to get a fresh DeclarationSummary, whose ResourceName
' tells ReportClass which embedded definition to load. The section properties then expose the
' loaded definition's sections purely by position, so each one is only meaningful once the report
' is loaded and only while the .rpt keeps the same section order. The cache settings are fixed by
' getters whose setters throw away any assigned value.
Imports System
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

''' <summary>
''' Strongly typed report over one embedded layout; beyond naming the resource and looking up
''' sections, all of its behaviour comes from ReportClass.
''' </summary>
Public Class DeclarationSummary
    Inherits ReportClass

    ''' <summary>
    ''' ReportClass uses this name to find the report definition among the assembly's embedded
    ''' resources, so it must match the .rpt resource name exactly. The setter discards whatever is
    ''' assigned, which keeps the lookup pinned to this one file even if designer code or a caller
    ''' tries to change it.
    ''' </summary>
    Public Overrides Property ResourceName() As String
        Get
            Return "DeclarationSummary.rpt"
        End Get
        Set(value As String)
            ' Do nothing
        End Set
    End Property

#Region "Section Report Objects"
    ''' <summary>
    ''' Each section property is a positional lookup: Sections(0) is simply the first section in the
    ''' loaded definition, whatever it is called in the designer. Browsable(False) keeps these out
    ''' of the property grid, and Hidden stops the designer from writing them into generated code,
    ''' because they are read from the report rather than stored on this object.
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
    Public ReadOnly Property Header() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' The property name is only a label for index 2. If sections are inserted, removed or
            ' reordered in DeclarationSummary.rpt, this index and every later one must be shifted
            ' to match, or the property quietly returns a different section.
            Return ReportDefinition.Sections(2)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupHeaderSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(3)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Certificate() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(4)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Cargo() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(5)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Transport() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(6)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyDeclarant() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(7)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyDeclarantAgent() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(8)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyFreightForwarder() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(9)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyInwardCarrierAgent() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(10)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyImporter2() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(11)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyOutwardCarrierAgent() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(12)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyExporter() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(13)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyConsignee() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(14)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyClaimant() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(15)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyEndUser() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(16)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyManufacturer() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(17)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PartyHandlingAgent() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(18)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Licence() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Indices run without gaps from 0 to 27, one property per position, so the definition
            ' must hold at least 28 sections for every getter here to find one.
            Return ReportDefinition.Sections(19)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SupportingDocRef() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(20)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Invoice() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(21)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Item() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(22)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Summary() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(23)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section3() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(24)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GroupFooterSection1() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(25)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section4() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            Return ReportDefinition.Sections(26)
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Section5() As CrystalDecisions.CrystalReports.Engine.Section
        Get
            ' Index 27 is the highest position read. A section added at the end of the .rpt needs
            ' a new property at index 28, while the existing ones keep their positions.
            Return ReportDefinition.Sections(27)
        End Get
    End Property

#End Region

End Class


''' <summary>
''' Report source component that hands DeclarationSummary instances to the report engine. Its
''' toolbox image is loaded from the assembly that defines ExportOptions.
''' </summary>
<ToolboxBitmapAttribute(GetType(ExportOptions), "report.bmp")> _
Public Class CachedDeclarationSummary
    Inherits Component
    Implements ICachedReport

    ''' <summary>
    ''' The parameterless constructor lets designers and the report framework create the component.
    ''' No state is set up here, because every property returns a fixed value.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Always returns True, so the engine may keep generated instances. The empty setter means
    ''' neither a designer nor a caller can switch caching off through this property; only an
    ''' override in a subclass can.
    ''' </summary>
    Public Overridable Property IsCacheable() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.IsCacheable
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Fixed at False, so database logon details are not shared between cached instances. Any value
    ''' assigned here is silently dropped.
    ''' </summary>
    Public Overridable Property ShareDBLogonInfo() As Boolean Implements CrystalDecisions.ReportSource.ICachedReport.ShareDBLogonInfo
        Get
            Return False
        End Get
        Set(value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' The timeout comes from the shared CachedReportConstants.DEFAULT_TIMEOUT, so it changes
    ''' together with every other report source that reads that constant. Setting a value here has
    ''' no effect.
    ''' </summary>
    Public Overridable Property CacheTimeOut() As TimeSpan Implements CrystalDecisions.ReportSource.ICachedReport.CacheTimeOut
        Get
            Return CachedReportConstants.DEFAULT_TIMEOUT
        End Get
        Set(value As TimeSpan)
        End Set
    End Property

    ''' <summary>
    ''' Builds a brand-new DeclarationSummary on every call rather than reusing one, so each call
    ''' yields its own document instance.
    ''' </summary>
    Public Overridable Function CreateReport() As ReportDocument Implements CrystalDecisions.ReportSource.ICachedReport.CreateReport
        Dim rptDoc As DeclarationSummary = New DeclarationSummary()

        ' Passing this component's Site on to the report places both in the same design-time
        ' container and gives them the same services. When Site is Nothing, the report receives
        ' Nothing as well.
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
