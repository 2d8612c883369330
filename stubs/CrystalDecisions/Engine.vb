' Stand-in for CrystalDecisions.CrystalReports.Engine of the Crystal Reports runtime, which can't be
' had here. It is a plain renderer: the .rpt layouts are not recreated. A report keeps the DataSet it
' was given and shows, prints and exports it table by table, each table ordered by the group and sort
' fields the program set. As no layout file is read, the layout's tables, fields, sections, sort and
' group fields are made when the program first asks for them.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        Private mstrFileName As String = ""
        Private mbolLoaded As Boolean
        Private mobjData As DataSet

        Public ReadOnly Property Database As New Database
        Public ReadOnly Property DataDefinition As New DataDefinition
        Public ReadOnly Property ReportDefinition As New ReportDefinition
        Public ReadOnly Property PrintOptions As New PrintOptions
        Public ReadOnly Property ExportOptions As New ExportOptions

        Public ReadOnly Property IsLoaded As Boolean
            Get
                Return mbolLoaded
            End Get
        End Property

        ''' <summary>The layout's name without folder and extension, the title of the rendered report.</summary>
        Friend ReadOnly Property ReportName As String
            Get
                Dim strName As String = mstrFileName.Substring(mstrFileName.LastIndexOfAny({"\"c, "/"c}) + 1)
                Return If(strName.Contains("."), strName.Substring(0, strName.LastIndexOf("."c)), strName)
            End Get
        End Property

        Public Sub Load(ByVal filename As String, Optional ByVal openMethod As OpenReportMethod = OpenReportMethod.OpenReportByDefault)
            mstrFileName = filename
            mbolLoaded = True
        End Sub

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            mobjData = dataSet
        End Sub

        ''' <summary>The data set is held as it was given, so there is nothing to read again.</summary>
        Public Sub Refresh()
        End Sub

        Public Sub Close()
            mobjData = Nothing
            mbolLoaded = False
        End Sub

        ''' <summary>Writes the report to the disk file of ExportOptions as Rich Text.</summary>
        Public Sub Export()
            Dim objDisk As DiskFileDestinationOptions = TryCast(ExportOptions.DestinationOptions, DiskFileDestinationOptions)
            If ExportOptions.ExportDestinationType <> ExportDestinationType.DiskFile OrElse objDisk Is Nothing OrElse String.IsNullOrEmpty(objDisk.DiskFileName) Then
                Throw New InvalidOperationException("Export needs a disk file destination with a file name.")
            End If
            If ExportOptions.ExportFormatType <> ExportFormatType.RichText Then
                Throw New InvalidOperationException("Export format " & ExportOptions.ExportFormatType.ToString & " is not supported.")
            End If
            File.WriteAllText(objDisk.DiskFileName, ToRichText(RenderLines()), Encoding.ASCII)
        End Sub

        ''' <summary>Prints the rendered report on PrintOptions' printer; pages 0 to 0 print all.</summary>
        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            Dim lstLines As List(Of String) = RenderLines()
            Dim intFirst As Integer = Math.Max(1, startPageN)
            Dim intLast As Integer = If(endPageN >= intFirst, endPageN, Integer.MaxValue)
            Dim intPage, intLine As Integer

            Using objDocument As New PrintDocument, objFont As New Font(FontFamily.GenericMonospace, 8)
                With objDocument.PrinterSettings
                    If Not String.IsNullOrEmpty(PrintOptions.PrinterName) Then .PrinterName = PrintOptions.PrinterName
                    .Copies = CShort(Math.Max(1, nCopies))
                    .Collate = collated
                    If PrintOptions.PrinterDuplex <> PrinterDuplex.Default Then .Duplex = CType(PrintOptions.PrinterDuplex, Duplex)
                End With
                With objDocument.DefaultPageSettings
                    .Landscape = (PrintOptions.PaperOrientation = PaperOrientation.Landscape)
                    For Each objSize As System.Drawing.Printing.PaperSize In objDocument.PrinterSettings.PaperSizes
                        If PrintOptions.PaperSize <> 0 AndAlso objSize.RawKind = PrintOptions.PaperSize Then .PaperSize = objSize
                    Next
                    For Each objSource As System.Drawing.Printing.PaperSource In objDocument.PrinterSettings.PaperSources
                        If PrintOptions.PaperSource <> 0 AndAlso objSource.RawKind = PrintOptions.PaperSource Then .PaperSource = objSource
                    Next
                End With
                AddHandler objDocument.BeginPrint, Sub()
                                                       intPage = 0
                                                       intLine = 0
                                                   End Sub
                AddHandler objDocument.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Dim sngHeight As Single = objFont.GetHeight(e.Graphics)
                        Dim intPerPage As Integer = Math.Max(1, CInt(Math.Floor(e.MarginBounds.Height / sngHeight)))
                        intPage += 1
                        Do While intPage < intFirst
                            intLine += intPerPage
                            intPage += 1
                        Loop
                        For intRow As Integer = 0 To intPerPage - 1
                            If intLine + intRow >= lstLines.Count Then Exit For
                            e.Graphics.DrawString(lstLines(intLine + intRow), objFont, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + intRow * sngHeight)
                        Next
                        intLine += intPerPage
                        e.HasMorePages = intLine < lstLines.Count AndAlso intPage < intLast
                    End Sub
                objDocument.Print()
            End Using
        End Sub

        ''' <summary>
        ''' The XML data file each of the program's layouts is bound to, in the layout's folder, where the
        ''' program writes it before loading the layout.
        ''' </summary>
        Private Shared ReadOnly mdicLayoutData As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"CargoClearancePermit", "Data.xml"}, {"CargoClearancePermitPreview", "Data.xml"}, {"CertificateReceipt", "Data.xml"},
            {"DeclarationSummary", "Data.xml"}, {"CargoClearanceAmendmentPermit", "AmendmentData.xml"}, {"RefundInformation", "RefundData.xml"},
            {"crpApprovalMessage", "ApprovalMessageData.xml"}, {"crpRejectionMessage", "RejectionMessageData.xml"},
            {"crpErrorMessage", "ErrorMessageData.xml"}, {"crpFeeMessage", "FeeMessageData.xml"}}

        ''' <summary>
        ''' A report given no data set reads its layout's data file, as the layout's own data connection does.
        ''' </summary>
        Private Function LayoutData() As DataSet
            If Not mdicLayoutData.ContainsKey(ReportName) Then Return Nothing
            Dim strFile As String = mstrFileName.Substring(0, mstrFileName.LastIndexOfAny({"\"c, "/"c}) + 1) & mdicLayoutData(ReportName)
            If Not File.Exists(strFile) Then Return Nothing
            Dim dsLayout As New DataSet
            dsLayout.ReadXml(strFile)
            Return dsLayout
        End Function

        ''' <summary>
        ''' The data set's tables, each ordered by the group fields and then the sort fields that name
        ''' one of its columns.
        ''' </summary>
        Friend Function RenderTables() As List(Of DataTable)
            Dim lstTables As New List(Of DataTable)
            If mobjData Is Nothing Then mobjData = LayoutData()
            If mobjData Is Nothing Then Return lstTables
            For Each dtTable As DataTable In mobjData.Tables
                Dim lstKeys As New List(Of String)
                For Each objGroup As GroupNameFieldDefinition In DataDefinition.GroupItems
                    AddSortKey(lstKeys, objGroup.Group.ConditionField, SortDirection.AscendingOrder, dtTable)
                Next
                For Each objSort As SortField In DataDefinition.SortItems
                    AddSortKey(lstKeys, objSort.Field, objSort.SortDirection, dtTable)
                Next
                Dim dvTable As New DataView(dtTable)
                dvTable.Sort = String.Join(", ", lstKeys)
                lstTables.Add(dvTable.ToTable(dtTable.TableName))
            Next
            Return lstTables
        End Function

        ''' <summary>
        ''' The table a layout field stands for: the data set's table at the field's table index when it
        ''' has that column, else the first table that has it.
        ''' </summary>
        Private Function FieldTable(ByVal objField As FieldDefinition) As DataTable
            If objField Is Nothing Then Return Nothing
            If objField.TableIndex < mobjData.Tables.Count AndAlso mobjData.Tables(objField.TableIndex).Columns.Contains(objField.Name) Then
                Return mobjData.Tables(objField.TableIndex)
            End If
            For Each dtTable As DataTable In mobjData.Tables
                If dtTable.Columns.Contains(objField.Name) Then Return dtTable
            Next
            Return Nothing
        End Function

        Private Sub AddSortKey(ByVal lstKeys As List(Of String), ByVal objField As FieldDefinition, ByVal enmDirection As SortDirection, ByVal dtTable As DataTable)
            If FieldTable(objField) IsNot dtTable Then Return
            Dim strColumn As String = "[" & dtTable.Columns(objField.Name).ColumnName & "]"
            If lstKeys.Exists(Function(k) k.StartsWith(strColumn & " ")) Then Return
            lstKeys.Add(strColumn & If(enmDirection = SortDirection.DescendingOrder, " DESC", " ASC"))
        End Sub

        ''' <summary>
        ''' The report as lines of text: its name, then each table with its column names and rows in
        ''' aligned columns, and a line before each group unless a group header section is suppressed.
        ''' </summary>
        Friend Function RenderLines() As List(Of String)
            Dim lstLines As New List(Of String) From {ReportName, ""}
            Dim bolGroupHeaders As Boolean = Not ReportDefinition.SectionItems.Exists(Function(s) s.Name.StartsWith("GroupHeader") AndAlso s.SectionFormat.EnableSuppress)

            For Each dtTable As DataTable In RenderTables()
                Dim lstGroupColumns As New List(Of String)
                For Each objGroup As GroupNameFieldDefinition In DataDefinition.GroupItems
                    If objGroup.Group.ConditionField IsNot Nothing AndAlso dtTable.Columns.Contains(objGroup.Group.ConditionField.Name) AndAlso
                       FieldTable(objGroup.Group.ConditionField).TableName = dtTable.TableName Then
                        lstGroupColumns.Add(objGroup.Group.ConditionField.Name)
                    End If
                Next
                Dim intWidths(dtTable.Columns.Count - 1) As Integer
                For intColumn As Integer = 0 To dtTable.Columns.Count - 1
                    intWidths(intColumn) = dtTable.Columns(intColumn).ColumnName.Length
                    For Each drRow As DataRow In dtTable.Rows
                        intWidths(intColumn) = Math.Min(40, Math.Max(intWidths(intColumn), CellText(drRow(intColumn)).Length))
                    Next
                Next

                lstLines.Add("[" & dtTable.TableName & "]")
                lstLines.Add(JoinCells(dtTable.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName), intWidths))
                Dim strLastGroup As String = Nothing
                For Each drRow As DataRow In dtTable.Rows
                    If bolGroupHeaders AndAlso lstGroupColumns.Count > 0 Then
                        Dim strGroup As String = String.Join(", ", lstGroupColumns.Select(Function(c) c & ": " & CellText(drRow(c))))
                        If strGroup <> strLastGroup Then lstLines.Add(strGroup)
                        strLastGroup = strGroup
                    End If
                    lstLines.Add(JoinCells(drRow.ItemArray.Select(AddressOf CellText), intWidths))
                Next
                lstLines.Add("")
            Next
            Return lstLines
        End Function

        Private Shared Function CellText(ByVal objValue As Object) As String
            Return Convert.ToString(objValue).Replace(vbCr, " ").Replace(vbLf, " ")
        End Function

        Private Shared Function JoinCells(ByVal cells As IEnumerable(Of String), ByVal intWidths() As Integer) As String
            Return String.Join("  ", cells.Select(Function(c, i) c.PadRight(intWidths(i)))).TrimEnd()
        End Function

        Private Shared Function ToRichText(ByVal lstLines As List(Of String)) As String
            Dim sbRtf As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0\fmodern Courier New;}}\f0\fs16" & vbCrLf)
            For Each strLine As String In lstLines
                For Each chrText As Char In strLine
                    Dim intCode As Integer = AscW(chrText)
                    If chrText = "\"c OrElse chrText = "{"c OrElse chrText = "}"c Then
                        sbRtf.Append("\"c).Append(chrText)
                    ElseIf intCode > 127 Then
                        sbRtf.Append("\u").Append(If(intCode > 32767, intCode - 65536, intCode)).Append("?"c)
                    Else
                        sbRtf.Append(chrText)
                    End If
                Next
                sbRtf.Append("\par").Append(vbCrLf)
            Next
            Return sbRtf.Append("}"c).ToString
        End Function

    End Class

    ''' <summary>A report typed on one layout, which the subclass names.</summary>
    Public Class ReportClass
        Inherits ReportDocument

        Public Overridable Property ResourceName As String = ""

        Public Sub New()
            Load(ResourceName)
        End Sub
    End Class

    ''' <summary>Hands out the item at an index of a layout list, making the missing ones first.</summary>
    Friend Module LayoutItems
        Friend Function ItemAt(Of T)(ByVal lstItems As List(Of T), ByVal index As Integer, ByVal make As Func(Of Integer, T)) As T
            Do While lstItems.Count <= index
                lstItems.Add(make(lstItems.Count))
            Loop
            Return lstItems(index)
        End Function
    End Module

    Public Class Database
        Private ReadOnly mlstTables As New List(Of Table)

        Public ReadOnly Property Tables(ByVal index As Integer) As Table
            Get
                Return ItemAt(mlstTables, index, Function(i) New Table(i))
            End Get
        End Property
    End Class

    Public Class Table
        Private ReadOnly mintIndex As Integer
        Private ReadOnly mdicFields As New Dictionary(Of String, FieldDefinition)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal index As Integer)
            mintIndex = index
        End Sub

        Public ReadOnly Property Fields(ByVal name As String) As FieldDefinition
            Get
                If Not mdicFields.ContainsKey(name) Then mdicFields(name) = New FieldDefinition(name, mintIndex)
                Return mdicFields(name)
            End Get
        End Property
    End Class

    Public Class FieldDefinition
        Public ReadOnly Property Name As String
        Friend ReadOnly Property TableIndex As Integer

        Friend Sub New(ByVal name As String, ByVal tableIndex As Integer)
            Me.Name = name
            Me.TableIndex = tableIndex
        End Sub
    End Class

    Public Class DataDefinition
        Friend ReadOnly SortItems As New List(Of SortField)
        Friend ReadOnly GroupItems As New List(Of GroupNameFieldDefinition)

        Public ReadOnly Property SortFields(ByVal index As Integer) As SortField
            Get
                Return ItemAt(SortItems, index, Function(i) New SortField)
            End Get
        End Property

        Public ReadOnly Property GroupNameFields(ByVal index As Integer) As GroupNameFieldDefinition
            Get
                Return ItemAt(GroupItems, index, Function(i) New GroupNameFieldDefinition)
            End Get
        End Property
    End Class

    Public Class SortField
        Public Property Field As FieldDefinition
        Public Property SortDirection As SortDirection
    End Class

    Public Class GroupNameFieldDefinition
        Public ReadOnly Property Group As New Group
    End Class

    Public Class Group
        Public Property ConditionField As FieldDefinition
    End Class

    Public Class ReportDefinition
        Friend ReadOnly SectionItems As New List(Of Section)

        Public ReadOnly Property Sections(ByVal index As Integer) As Section
            Get
                Return ItemAt(SectionItems, index, Function(i) New Section("Section" & (i + 1)))
            End Get
        End Property

        Public ReadOnly Property Sections(ByVal name As String) As Section
            Get
                Dim objSection As Section = SectionItems.Find(Function(s) s.Name = name)
                If objSection Is Nothing Then
                    objSection = New Section(name)
                    SectionItems.Add(objSection)
                End If
                Return objSection
            End Get
        End Property
    End Class

    Public Class Section
        Public ReadOnly Property Name As String
        Public ReadOnly Property SectionFormat As New SectionFormat

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class SectionFormat
        Public Property EnableSuppress As Boolean
    End Class

End Namespace
