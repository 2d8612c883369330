' Stand-in for CrystalDecisions.Shared of the Crystal Reports runtime, which can't be had here:
' the option objects and enumerations that the program sets on a report, with the members it uses.
Namespace CrystalDecisions.Shared

    Public Enum OpenReportMethod
        OpenReportByDefault = 0
    End Enum

    Public Enum SortDirection
        AscendingOrder = 0
        DescendingOrder = 1
    End Enum

    ''' <summary>The printer's numeric paper code (PaperSize.RawKind); 0 keeps the printer's own.</summary>
    Public Enum PaperSize
        DefaultPaperSize = 0
    End Enum

    ''' <summary>The printer's numeric tray code (PaperSource.RawKind); 0 keeps the printer's own.</summary>
    Public Enum PaperSource
        DefaultPaperSource = 0
    End Enum

    Public Enum PaperOrientation
        DefaultPaperOrientation = 0
        Portrait = 1
        Landscape = 2
    End Enum

    ''' <summary>Values follow System.Drawing.Printing.Duplex, which the callers assign.</summary>
    Public Enum PrinterDuplex
        [Default] = -1
        Simplex = 1
        Vertical = 2
        Horizontal = 3
    End Enum

    Public Enum ExportDestinationType
        NoDestination = 0
        DiskFile = 1
    End Enum

    Public Enum ExportFormatType
        NoFormat = 0
        RichText = 1
    End Enum

    Public Class PrintOptions
        Public Property PrinterName As String = ""
        Public Property PaperSize As PaperSize
        Public Property PaperSource As PaperSource
        Public Property PaperOrientation As PaperOrientation
        Public Property PrinterDuplex As PrinterDuplex = PrinterDuplex.Default
    End Class

    Public Class DiskFileDestinationOptions
        Public Property DiskFileName As String = ""
    End Class

    Public Class ExportOptions
        Public Property ExportDestinationType As ExportDestinationType
        Public Property ExportFormatType As ExportFormatType
        Public Property DestinationOptions As Object
    End Class

    ''' <summary>The request a cached report source is asked to serve.</summary>
    Public Class RequestContext
    End Class

End Namespace
