' Stand-in for CrystalDecisions.Windows.Forms.CrystalReportViewer of the Crystal Reports runtime,
' which can't be had here. It shows a report's tables plainly, one at a time in a grid, under a tool
' strip with the Export, Print Report and Refresh buttons; the .rpt layouts are not drawn.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits System.Windows.Forms.UserControl

        Private ReadOnly tsViewer As New System.Windows.Forms.ToolStrip
        Private ReadOnly tsbExport As New System.Windows.Forms.ToolStripButton("Export") With {.ToolTipText = "Export Report"}
        Private ReadOnly tsbPrint As New System.Windows.Forms.ToolStripButton("Print") With {.ToolTipText = "Print Report"}
        Private ReadOnly tsbRefresh As New System.Windows.Forms.ToolStripButton("Refresh") With {.ToolTipText = "Refresh"}
        Private ReadOnly tscTables As New System.Windows.Forms.ToolStripComboBox With {.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Private ReadOnly dgvReport As New System.Windows.Forms.DataGridView With {
            .Dock = System.Windows.Forms.DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .BackgroundColor = System.Drawing.SystemColors.Window}
        Private mobjSource As Object
        Private mobjReport As ReportDocument
        Private mlstTables As New List(Of DataTable)

        Public Property ActiveViewIndex As Integer
        Public Property DisplayGroupTree As Boolean
        Public Property DisplayBackgroundEdge As Boolean = True
        Public Property EnableToolTips As Boolean = True
        Public Property SelectionFormula As String = ""
        Public Property ViewTimeSelectionFormula As String = ""
        Public Property ShowCloseButton As Boolean = True
        Public Property ShowGroupTreeButton As Boolean = True

        Public Sub New()
            tsViewer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {tsbExport, tsbPrint, tsbRefresh, tscTables})
            Controls.Add(dgvReport)
            Controls.Add(tsViewer)
            AddHandler tsbExport.Click, AddressOf tsbExport_Click
            AddHandler tsbPrint.Click, AddressOf tsbPrint_Click
            AddHandler tsbRefresh.Click, Sub() ShowReport()
            AddHandler tscTables.SelectedIndexChanged, Sub() dgvReport.DataSource = If(tscTables.SelectedIndex < 0, Nothing, mlstTables(tscTables.SelectedIndex))
        End Sub

        Public Property ShowExportButton As Boolean
            Get
                Return tsbExport.Visible
            End Get
            Set(ByVal value As Boolean)
                tsbExport.Visible = value
            End Set
        End Property

        Public Property ShowRefreshButton As Boolean
            Get
                Return tsbRefresh.Visible
            End Get
            Set(ByVal value As Boolean)
                tsbRefresh.Visible = value
            End Set
        End Property

        ''' <summary>A ReportDocument, the path of a layout, or a cached report source.</summary>
        Public Property ReportSource As Object
            Get
                Return mobjSource
            End Get
            Set(ByVal value As Object)
                mobjSource = value
                If TypeOf value Is ReportDocument Then
                    mobjReport = DirectCast(value, ReportDocument)
                ElseIf TypeOf value Is CrystalDecisions.ReportSource.ICachedReport Then
                    mobjReport = DirectCast(value, CrystalDecisions.ReportSource.ICachedReport).CreateReport()
                ElseIf TypeOf value Is String AndAlso CStr(value) <> "" Then
                    mobjReport = New ReportDocument
                    mobjReport.Load(CStr(value))
                Else
                    mobjReport = Nothing
                End If
                ShowReport()
            End Set
        End Property

        ''' <summary>1 fits the columns to the width, 2 the whole grid; other levels are percentages.</summary>
        Public Sub Zoom(ByVal ZoomLevel As Integer)
            If ZoomLevel = 1 OrElse ZoomLevel = 2 Then
                dgvReport.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
            ElseIf ZoomLevel > 0 Then
                dgvReport.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.None
                dgvReport.Font = New System.Drawing.Font(Font.FontFamily, Font.Size * ZoomLevel / 100)
            End If
        End Sub

        Private Sub ShowReport()
            mlstTables = If(mobjReport Is Nothing, New List(Of DataTable), mobjReport.RenderTables())
            tscTables.Items.Clear()
            dgvReport.DataSource = Nothing
            For Each dtTable As DataTable In mlstTables
                tscTables.Items.Add(dtTable.TableName)
            Next
            If mlstTables.Count > 0 Then tscTables.SelectedIndex = 0
        End Sub

        Private Sub tsbPrint_Click(ByVal sender As Object, ByVal e As EventArgs)
            If mobjReport Is Nothing Then Return
            Using dlgPrint As New System.Windows.Forms.PrintDialog With {.AllowSomePages = True}
                If dlgPrint.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Return
                mobjReport.PrintOptions.PrinterName = dlgPrint.PrinterSettings.PrinterName
                Try
                    With dlgPrint.PrinterSettings
                        mobjReport.PrintToPrinter(.Copies, .Collate, .FromPage, .ToPage)
                    End With
                Catch ex As System.Drawing.Printing.InvalidPrinterException
                    System.Windows.Forms.MessageBox.Show(ex.Message, "Print Report", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                End Try
            End Using
        End Sub

        Private Sub tsbExport_Click(ByVal sender As Object, ByVal e As EventArgs)
            If mobjReport Is Nothing Then Return
            Using dlgSave As New System.Windows.Forms.SaveFileDialog With {.Filter = "Rich Text Format (*.rtf)|*.rtf", .FileName = mobjReport.ReportName}
                If dlgSave.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Return
                With mobjReport.ExportOptions
                    .ExportDestinationType = ExportDestinationType.DiskFile
                    .ExportFormatType = ExportFormatType.RichText
                    .DestinationOptions = New DiskFileDestinationOptions With {.DiskFileName = dlgSave.FileName}
                End With
                mobjReport.Export()
            End Using
        End Sub

    End Class

End Namespace
