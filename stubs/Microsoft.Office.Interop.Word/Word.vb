' Stand-in for Microsoft Word's automation interface (Microsoft.Office.Interop.Word), which can't be
' had here; Word itself is not rebuilt. A Document holds the text of the file it was opened from
' (Rich Text is read for its text, any other file as plain text), and ExportAsFixedFormat writes that
' text as an XPS document: A4 pages, a line of text per path, its letters drawn as outlines and its
' text kept as the path's name.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Xml.Linq

Namespace Microsoft.Office.Interop.Word

    Public Enum WdExportFormat
        wdExportFormatXPS = 18
    End Enum

    Public Enum WdExportOptimizeFor
        wdExportOptimizeForPrint = 0
    End Enum

    Public Enum WdExportRange
        wdExportAllDocument = 0
    End Enum

    Public Enum WdExportItem
        wdExportDocumentContent = 0
    End Enum

    Public Enum WdExportCreateBookmarks
        wdExportCreateNoBookmarks = 0
    End Enum

    Public Class Application
        Public ReadOnly Property Documents As New Documents

        Public Sub Quit()
            For Each objDocument As Document In Documents.Items
                objDocument.Close()
            Next
            Documents.Items.Clear()
        End Sub
    End Class

    Public Class Documents
        Friend ReadOnly Items As New List(Of Document)

        Public Function Open(ByVal FileName As Object, Optional ByVal ConfirmConversions As Object = Nothing,
                             Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal AddToRecentFiles As Object = Nothing) As Document
            Dim objDocument As New Document(File.ReadAllText(CStr(FileName), Encoding.Default))
            Items.Add(objDocument)
            Return objDocument
        End Function
    End Class

    Public Class Document
        Private Shared ReadOnly XpsNamespace As XNamespace = "http://schemas.microsoft.com/xps/2005/06"
        Private Const PageWidth As Single = 793.7F, PageHeight As Single = 1122.5F, Margin As Single = 72, LineHeight As Single = 14
        Private mlstLines As List(Of String)

        ''' <summary>A new, empty document.</summary>
        Public Sub New()
            mlstLines = New List(Of String)
        End Sub

        Friend Sub New(ByVal strContent As String)
            mlstLines = If(strContent.StartsWith("{\rtf"), RichTextLines(strContent), New List(Of String)(strContent.Replace(vbCrLf, vbLf).Split(ChrW(10))))
        End Sub

        Public Sub Close()
            mlstLines = Nothing
        End Sub

        ''' <summary>Writes the document as XPS; the remaining options are Word's and change nothing here.</summary>
        Public Sub ExportAsFixedFormat(ByVal OutputFileName As String, ByVal ExportFormat As WdExportFormat,
                                       Optional ByVal OpenAfterExport As Boolean = False,
                                       Optional ByVal OptimizeFor As WdExportOptimizeFor = WdExportOptimizeFor.wdExportOptimizeForPrint,
                                       Optional ByVal Range As WdExportRange = WdExportRange.wdExportAllDocument,
                                       Optional ByVal From As Integer = 1, Optional ByVal [To] As Integer = 1,
                                       Optional ByVal Item As WdExportItem = WdExportItem.wdExportDocumentContent,
                                       Optional ByVal IncludeDocProps As Boolean = False, Optional ByVal KeepIRM As Boolean = True,
                                       Optional ByVal CreateBookmarks As WdExportCreateBookmarks = WdExportCreateBookmarks.wdExportCreateNoBookmarks,
                                       Optional ByVal DocStructureTags As Boolean = True, Optional ByVal BitmapMissingFonts As Boolean = True,
                                       Optional ByVal UseISO19005_1 As Boolean = False)
            If mlstLines Is Nothing Then Throw New InvalidOperationException("The document is closed.")
            If ExportFormat <> WdExportFormat.wdExportFormatXPS Then Throw New ArgumentException("Only XPS export is supported.", "ExportFormat")
            Dim intPerPage As Integer = CInt(Math.Floor((PageHeight - 2 * Margin) / LineHeight))
            Dim intPages As Integer = Math.Max(1, CInt(Math.Ceiling(mlstLines.Count / intPerPage)))

            If File.Exists(OutputFileName) Then File.Delete(OutputFileName)
            Using objPackage As ZipArchive = ZipFile.Open(OutputFileName, ZipArchiveMode.Create)
                Dim strType As String = "application/vnd.ms-package.xps-fixed"
                AddPart(objPackage, "[Content_Types].xml", New XElement(XName.Get("Types", "http://schemas.openxmlformats.org/package/2006/content-types"),
                    From t In {"rels|application/vnd.openxmlformats-package.relationships+xml", "fdseq|" & strType & "documentsequence+xml",
                               "fdoc|" & strType & "document+xml", "fpage|" & strType & "page+xml"}
                    Select New XElement(XName.Get("Default", "http://schemas.openxmlformats.org/package/2006/content-types"),
                                        New XAttribute("Extension", t.Split("|"c)(0)), New XAttribute("ContentType", t.Split("|"c)(1)))))
                AddPart(objPackage, "_rels/.rels", New XElement(XName.Get("Relationships", "http://schemas.openxmlformats.org/package/2006/relationships"),
                    New XElement(XName.Get("Relationship", "http://schemas.openxmlformats.org/package/2006/relationships"), New XAttribute("Id", "R0"),
                                 New XAttribute("Type", "http://schemas.microsoft.com/xps/2005/06/fixedrepresentation"), New XAttribute("Target", "/FixedDocSeq.fdseq"))))
                AddPart(objPackage, "FixedDocSeq.fdseq", New XElement(XpsNamespace + "FixedDocumentSequence",
                    New XElement(XpsNamespace + "DocumentReference", New XAttribute("Source", "/Documents/1/FixedDoc.fdoc"))))
                AddPart(objPackage, "Documents/1/FixedDoc.fdoc", New XElement(XpsNamespace + "FixedDocument",
                    From p In Enumerable.Range(1, intPages) Select New XElement(XpsNamespace + "PageContent", New XAttribute("Source", "/Documents/1/Pages/" & p & ".fpage"))))
                For intPage As Integer = 0 To intPages - 1
                    Dim xePage As New XElement(XpsNamespace + "FixedPage", New XAttribute("Width", PageWidth), New XAttribute("Height", PageHeight),
                                               New XAttribute(XNamespace.Xml + "lang", "und"))
                    For intRow As Integer = 0 To intPerPage - 1
                        Dim intLine As Integer = intPage * intPerPage + intRow
                        If intLine >= mlstLines.Count Then Exit For
                        Dim strData As String = OutlineData(mlstLines(intLine), Margin, Margin + intRow * LineHeight)
                        If strData <> "" Then
                            xePage.Add(New XElement(XpsNamespace + "Path", New XAttribute("Data", strData), New XAttribute("Fill", "#FF000000"),
                                                    New XAttribute("AutomationProperties.Name", mlstLines(intLine))))
                        End If
                    Next
                    AddPart(objPackage, "Documents/1/Pages/" & (intPage + 1) & ".fpage", xePage)
                Next
            End Using
        End Sub

        Private Shared Sub AddPart(ByVal objPackage As ZipArchive, ByVal strName As String, ByVal xeRoot As XElement)
            Using objWriter As New StreamWriter(objPackage.CreateEntry(strName).Open(), New UTF8Encoding(False))
                Call New XDocument(New XDeclaration("1.0", "utf-8", Nothing), xeRoot).Save(objWriter)
            End Using
        End Sub

        ''' <summary>The outlines of the line's letters in the XPS path syntax, empty for a blank line.</summary>
        Private Shared Function OutlineData(ByVal strText As String, ByVal sngLeft As Single, ByVal sngTop As Single) As String
            Dim sbData As New StringBuilder("F1")
            Using objPath As New GraphicsPath
                objPath.AddString(strText.Replace(vbTab, "    "), FontFamily.GenericMonospace, FontStyle.Regular, 11, New PointF(sngLeft, sngTop), StringFormat.GenericTypographic)
                If objPath.PointCount = 0 Then Return ""
                Dim ptPoints() As PointF = objPath.PathPoints
                Dim bytTypes() As Byte = objPath.PathTypes
                Dim intPoint As Integer = 0
                Do While intPoint < ptPoints.Length
                    Select Case bytTypes(intPoint) And 7
                        Case 0 : sbData.Append(" M").Append(PointText(ptPoints(intPoint)))
                        Case 1 : sbData.Append(" L").Append(PointText(ptPoints(intPoint)))
                        Case Else
                            sbData.Append(" C").Append(PointText(ptPoints(intPoint))).Append(" ").Append(PointText(ptPoints(intPoint + 1))).Append(" ").Append(PointText(ptPoints(intPoint + 2)))
                            intPoint += 2
                    End Select
                    If (bytTypes(intPoint) And &H80) <> 0 Then sbData.Append(" Z")
                    intPoint += 1
                Loop
            End Using
            Return sbData.ToString
        End Function

        Private Shared Function PointText(ByVal ptPoint As PointF) As String
            Return ptPoint.X.ToString("0.##", CultureInfo.InvariantCulture) & "," & ptPoint.Y.ToString("0.##", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' The text of a Rich Text document by lines: paragraph and line breaks end a line, tabs,
        ''' escaped and Unicode characters are kept, and the font, colour, style, information and
        ''' other destinations are left out.
        ''' </summary>
        Private Shared Function RichTextLines(ByVal strRtf As String) As List(Of String)
            Dim lstLines As New List(Of String)
            Dim sbLine As New StringBuilder
            Dim stkSkip As New Stack(Of Boolean)
            Dim bolSkip As Boolean
            Dim intPos As Integer = 0
            Dim objAnsi As Encoding = Encoding.GetEncoding(1252)
            Dim strDestinations() As String = {"fonttbl", "colortbl", "stylesheet", "info", "pict", "header", "footer", "footnote", "object", "fldinst", "themedata", "datastore"}

            Do While intPos < strRtf.Length
                Dim chrNext As Char = strRtf(intPos)
                intPos += 1
                If chrNext = "{"c Then
                    stkSkip.Push(bolSkip)
                ElseIf chrNext = "}"c Then
                    bolSkip = stkSkip.Count > 0 AndAlso stkSkip.Pop()
                ElseIf chrNext = vbCr OrElse chrNext = vbLf Then
                ElseIf chrNext <> "\"c Then
                    If Not bolSkip Then sbLine.Append(chrNext)
                ElseIf intPos < strRtf.Length AndAlso Char.IsLetter(strRtf(intPos)) Then
                    Dim intStart As Integer = intPos
                    Do While intPos < strRtf.Length AndAlso Char.IsLetter(strRtf(intPos))
                        intPos += 1
                    Loop
                    Dim strWord As String = strRtf.Substring(intStart, intPos - intStart)
                    intStart = intPos
                    If intPos < strRtf.Length AndAlso strRtf(intPos) = "-"c Then intPos += 1
                    Do While intPos < strRtf.Length AndAlso Char.IsDigit(strRtf(intPos))
                        intPos += 1
                    Loop
                    Dim strParameter As String = strRtf.Substring(intStart, intPos - intStart)
                    If intPos < strRtf.Length AndAlso strRtf(intPos) = " "c Then intPos += 1
                    If Array.IndexOf(strDestinations, strWord) >= 0 Then bolSkip = True
                    If bolSkip Then Continue Do
                    Select Case strWord
                        Case "par", "line"
                            lstLines.Add(sbLine.ToString)
                            sbLine.Clear()
                        Case "tab"
                            sbLine.Append(vbTab)
                        Case "u"
                            sbLine.Append(ChrW(CInt(strParameter) And &HFFFF))
                            If intPos < strRtf.Length AndAlso strRtf(intPos) <> "\"c AndAlso strRtf(intPos) <> "{"c AndAlso strRtf(intPos) <> "}"c Then intPos += 1
                    End Select
                ElseIf intPos < strRtf.Length Then
                    Dim chrSymbol As Char = strRtf(intPos)
                    intPos += 1
                    If chrSymbol = "*"c Then
                        bolSkip = True
                    ElseIf bolSkip Then
                    ElseIf chrSymbol = "'"c AndAlso intPos + 2 <= strRtf.Length Then
                        sbLine.Append(objAnsi.GetString({Convert.ToByte(strRtf.Substring(intPos, 2), 16)}))
                        intPos += 2
                    ElseIf chrSymbol = "~"c Then
                        sbLine.Append(" "c)
                    ElseIf chrSymbol = "\"c OrElse chrSymbol = "{"c OrElse chrSymbol = "}"c Then
                        sbLine.Append(chrSymbol)
                    End If
                End If
            Loop
            If sbLine.Length > 0 Then lstLines.Add(sbLine.ToString)
            Return lstLines
        End Function
    End Class

End Namespace
